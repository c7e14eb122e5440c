' Builds the S1070 key from the global company settings and passes initial load, inclusion,
' alteration and exclusion requests to an Operacoes_S1070 object, returning that object's list of
' critiques. Each request reaches the operations object only when GPPreparadoParaGerarEventos
' returns True. Whether or not it ran, the list is then passed to Mensagens_eSocial_FalhaEnvio
' before being returned. The constructor must create the operations object before any request is
' made.
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S1070
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports VBLibrary

Public Class clseSocialLayoutS1070


    Public Event Notifica(ByVal parStatus As String)

    ''' <summary>
    ''' Created once by the constructor and used by all four operations.
    ''' </summary>
    Private glfOperacoes_S1070 As Operacoes_S1070
    Private _listaCriticas As List(Of CamposCritica)
    ''' <summary>
    ''' Reading never yields Nothing because an empty list is created on first access; each
    ''' operation replaces it only when the readiness check passes, otherwise the previous contents
    ''' are returned again.
    ''' </summary>
    Public Property listaCriticas() As List(Of CamposCritica)
        Get
            If _listaCriticas Is Nothing Then
                _listaCriticas = New List(Of CamposCritica)
            End If
            Return _listaCriticas
        End Get
        Set(ByVal Value As List(Of CamposCritica))
            _listaCriticas = Value
        End Set
    End Property

    ''' <summary>
    ''' Any exception while creating the operations object is swallowed, leaving glfOperacoes_S1070
    ''' as Nothing.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            glfOperacoes_S1070 = New Operacoes_S1070
        Catch
        End Try
    End Sub

    Public Function ObterChave() As ChaveS1070
        Dim chave As New ChaveS1070
        With chave
            .CdEmpresa = glbCdEmpresa
            .VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
            .TpInsc = glbTpInscricao
            ' NrInsc is formatted with a 14-zero mask, so a shorter registration number such as
            ' 12345 is left-padded with zeros to 14 characters.
            .NrInsc = VB6Methods.Format6(glbNrInscricao, "00000000000000", 0, 0)
        End With
        Return chave
    End Function

    Public Function CargaInicial() As List(Of CamposCritica)

        Dim chave As ChaveS1070
        chave = ObterChave()
        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1070.CargaInicial(chave)
        End If
        ' Runs even when the readiness check failed, using whatever listaCriticas holds at that
        ' moment.
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1070)
        Return listaCriticas
    End Function

    Public Function Incluir(chave As ChaveS1070) As List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1070.Incluir(chave, False, 0)
        End If
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1070)
        Return listaCriticas
    End Function

    Public Function Alterar(chave As ChaveS1070) As List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1070.Alterar(chave, 0)
        End If
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1070)
        Return listaCriticas
    End Function

    Public Function Excluir(chave As ChaveS1070) As List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1070.Excluir(chave, 0)
        End If
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1070)
        Return listaCriticas
    End Function


    Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
