' Holds rules that inspect a managing unit (UnidadeGestoraDTO) handed in through Construtor.
' Construtor must run before Valida, because each check reads the stored DTO. The checks compare
' the unit's movement date with the global expiry date, require centralized accounting when the
' institution type is 1, and limit the unit code range. Each Valida reports a rejection only
' through parMensagem and returns True whenever it completes.
Imports GARMETIX.Financeira.Dominio
Public Class ValidacaoUGExpiracao
    Implements IValidacaoUG
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfUnidadeGestora As UnidadeGestoraDTO

    Public Property UnidadeGestora() As UnidadeGestoraDTO
        Get
            Return glfUnidadeGestora
        End Get
        Set(ByVal value As UnidadeGestoraDTO)
            glfUnidadeGestora = value
        End Set
    End Property
#End Region
    Public Sub Construtor(ByRef parUnidadeGestora As UnidadeGestoraDTO) Implements IValidacaoUG.Construtor
        Me.UnidadeGestora = parUnidadeGestora
    End Sub

    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoUG.Valida
        ' funBuscaDataMovtoGrupoUG is called with the unit code, 5 and False. Its result is
        ' formatted as day/month/year, and an empty string skips the test.
        Dim vlDataMvto As String = VBLibrary.VB6Methods.Format6(modFuncoesGerais.funBuscaDataMovtoGrupoUG(UnidadeGestora.cdUnidadeGestora, 5, False), "dd/mm/yyyy", 0, 0)
        If vlDataMvto <> "" Then
            ' Both sides are turned into year/month/day text so that comparing the strings orders
            ' them like dates, which the day-first form would not.
            If VBLibrary.VB6Methods.Format6(vlDataMvto, "yyyy/mm/dd", 0, 0) >
               VBLibrary.VB6Methods.Format6(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDataExpiracao, "yyyy/mm/dd", 0, 0) Then

                parMensagem = "Data do Movimento maior Data Expiração."
            End If
        End If
        Return True
    End Function

End Class


Public Class ValidacaoUGFormaContabilizacao
    Implements IValidacaoUG
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfUnidadeGestora As UnidadeGestoraDTO

    Public Property UnidadeGestora() As UnidadeGestoraDTO
        Get
            Return glfUnidadeGestora
        End Get
        Set(ByVal value As UnidadeGestoraDTO)
            glfUnidadeGestora = value
        End Set
    End Property
#End Region
    Public Sub Construtor(ByRef parUnidadeGestora As UnidadeGestoraDTO) Implements IValidacaoUG.Construtor
        Me.UnidadeGestora = parUnidadeGestora
    End Sub
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoUG.Valida
        ' Only when glbTipoInstituicao is 1 must the unit use centralized accounting; other
        ' institution types skip the test.
        If glbTipoInstituicao = 1 Then
            If Me.UnidadeGestora.idFormaContabilizacao <> enuTipoBaseDados.Centralizada Then
                parMensagem = "Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada."
            End If
        End If

        Return True
    End Function
End Class

Public Class ValidacaoUGGrupo
    Implements IValidacaoUG
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfUnidadeGestora As UnidadeGestoraDTO

    Public Property UnidadeGestora() As UnidadeGestoraDTO
        Get
            Return glfUnidadeGestora
        End Get
        Set(ByVal value As UnidadeGestoraDTO)
            glfUnidadeGestora = value
        End Set
    End Property
#End Region
    Public Sub Construtor(ByRef parUnidadeGestora As UnidadeGestoraDTO) Implements IValidacaoUG.Construtor
        Me.UnidadeGestora = parUnidadeGestora
    End Sub
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoUG.Valida

        ' Codes above 8000 are refused; 8000 itself passes.
        If Me.UnidadeGestora.cdUnidadeGestora > 8000 Then
            parMensagem = "Unidade Gestora Inválida."
        End If

        Return True
    End Function
End Class
