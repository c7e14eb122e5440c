' Builds ChaveS1020 keys from the global employer settings plus a generation type and lotação
' code, and passes them to an Operacoes_S1020 instance to load, include, change or delete S1020
' events. The generation type decides which of three caller-supplied codes becomes codLotacao. An
' optional end-of-validity date is copied only when it differs from #12/30/1899#. Every operation
' is guarded by modeSocial.GPPreparadoParaGerarEventos, and its criticism list then goes through
' Mensagens_eSocial_FalhaEnvio before it is returned.
Option Explicit On

Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S1020
Imports GARMETIX.eSocial.Model
Imports VBLibrary.VB6Methods

Public Class clseSocialLayoutS1020

#Region "Variaveis"

    Private glfOperacoes_S1020 As Operacoes_S1020
    Private listaCriticas_lazy As List(Of CamposCritica)

#End Region
#Region "Propriedades"

    Public Event Notifica(ByVal parStatus As String)

    ''' <summary>
    ''' The getter creates an empty list whenever the backing field is Nothing, so callers always
    ''' get a list.
    ''' </summary>
    Public Property listaCriticas As List(Of CamposCritica)
        Get
            If listaCriticas_lazy Is Nothing Then
                listaCriticas_lazy = New List(Of CamposCritica)
            End If
            Return listaCriticas_lazy
        End Get
        Set(value As List(Of CamposCritica))
            listaCriticas_lazy = value
        End Set
    End Property

#End Region

#Region "Construtores"

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

#Region "Inicializadores e Finalizadores"

    Private Sub Class_Initialize_VB6()
        Try
            ' Exceptions are dropped here, and glfOperacoes_S1020 remains Nothing if construction
            ' fails.
            glfOperacoes_S1020 = New GARMETIX.eSocial.eSocialFila.Operacoes.S1020.Operacoes_S1020
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region
    Function ObterChave(tipoGeracao As TipoGeracao, parcdFilial As String, parCdEntidade As String, parcodLotacao As String, Optional DataDesativacao As Date = #12/30/1899#) As ChaveS1020

        ObterChave = New ChaveS1020
        ObterChave.CdEmpresa = modComum.glbCdEmpresa
        ObterChave.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        ObterChave.TpInsc = modeSocial.glbTpInscricao
        ObterChave.NrInsc = Format6(modeSocial.glbNrInscricao, "00000000000000", 0, 0)

        ObterChave.tpGeracao = tipoGeracao
        ' Only one of the three code arguments is used, chosen by tipoGeracao. For example,
        ' PorTpEntidade with parCdEntidade "12" gives codLotacao "12" whatever the other two hold.
        ' Nenhum or any unlisted value leaves codLotacao unset.
        Select Case tipoGeracao
            Case TipoGeracao.PorFilial
                ObterChave.codLotacao = parcdFilial
            Case TipoGeracao.PorTpEntidade
                ObterChave.codLotacao = parCdEntidade
            Case TipoGeracao.PorCodLotacao
                ObterChave.codLotacao = parcodLotacao
        End Select

        ' The #12/30/1899# default means "no end date", so DataFimValidade is assigned only for
        ' another date.
        If DataDesativacao <> #12/30/1899# Then
            ObterChave.DataFimValidade = DataDesativacao
        End If
    End Function

    Function CargaInicial() As List(Of CamposCritica)

        ' With TipoGeracao.Nenhum the Select Case matches nothing, so the initial-load key carries
        ' no codLotacao. The date comes from converting Empty6 through CDate.
        Dim chave As ChaveS1020 = ObterChave(TipoGeracao.Nenhum, "", "", "", CDate(VBLibrary.VB6VariantMethods.Empty6))

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1020.CargaInicial(chave)
        End If

        ' Runs even when the load was skipped, passing the list the property currently holds.
        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1020)

        Return listaCriticas

    End Function

    Function Incluir(chave As ChaveS1020) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1020.Incluir(chave, False, 0)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1020)

        Return listaCriticas

    End Function

    Function Alterar(chave As ChaveS1020) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1020.Alterar(chave, 0)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1020)

        Return listaCriticas

    End Function

    Function Excluir(chave As ChaveS1020) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1020.Excluir(chave, 0)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1020)

        Return listaCriticas

    End Function

End Class
