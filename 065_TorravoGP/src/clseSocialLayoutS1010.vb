' Wraps an Operacoes_S1010 instance so callers can load, include, change or delete S1010 events.
' Each call uses a ChaveS1010 built from the global employer code, inscription type and
' registration number plus the current layout version. Each operation runs only when
' modeSocial.GPPreparadoParaGerarEventos is true. The shared criticism list and the operations
' object then go to Mensagens_eSocial_FalhaEnvio before the list is returned.
Option Explicit On

Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S1010
Imports GARMETIX.eSocial.Model
Imports VBLibrary.VB6Methods

Public Class clseSocialLayoutS1010

#Region "Variaveis"

    Private glfOperacoes_S1010 As Operacoes_S1010
    Private listaCriticas_lazy As List(Of CamposCritica)

#End Region
#Region "Propriedades"

    Public Event Notifica(ByVal parStatus As String)

    ''' <summary>
    ''' Reads never yield Nothing, since an empty list is created on demand. When an operation is
    ''' skipped, the list from the previous call is what gets returned.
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
            ' A failure here is swallowed, so glfOperacoes_S1010 is left Nothing.
            glfOperacoes_S1010 = New GARMETIX.eSocial.eSocialFila.Operacoes.S1010.Operacoes_S1010
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region
    Function ObterChave() As ChaveS1010

        ObterChave = New ChaveS1010
        ObterChave.CdEmpresa = modComum.glbCdEmpresa
        ObterChave.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        ObterChave.TpInsc = modeSocial.glbTpInscricao
        ' The global registration number is formatted with a fourteen-zero mask.
        ObterChave.NrInsc = Format6(modeSocial.glbNrInscricao, "00000000000000", 0, 0)

    End Function

    Function CargaInicial() As List(Of CamposCritica)

        Dim chave As ChaveS1010 = ObterChave()

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1010.CargaInicial(chave)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1010)

        Return listaCriticas

    End Function
    Function Incluir(chave As ChaveS1010) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1010.Incluir(chave, False, 0)
        End If

        ' This is called even when the include was skipped, so messages come from whichever list
        ' the property currently holds.
        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1010)

        Return listaCriticas

    End Function

    Function Alterar(chave As ChaveS1010) As List(Of CamposCritica)
        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1010.Alterar(chave, 0)
        End If
        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1010)
        Return listaCriticas

    End Function

    Function Excluir(chave As ChaveS1010) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1010.Excluir(chave, 0)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1010)
        Return listaCriticas
    End Function
End Class
