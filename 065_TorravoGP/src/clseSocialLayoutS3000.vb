''' <summary>
''' Wraps the S3000 operations object to request exclusion of an event. ObterChave builds a key from
''' the global company data alone. The caller passes that key to Excluir, which checks
''' GPPreparadoParaGerarEventos, stores the operation's result directly as listaCriticas, reports it
''' through Mensagens_eSocial_FalhaEnvio and returns it.
''' </summary>
Public Class clseSocialLayoutS3000

    Public Event Notifica(ByVal parStatus As String)

    '------------------------------------------------------------------------------------
    'Objeto de operações
    '------------------------------------------------------------------------------------
    Private glfOperacoes_S3000 As GARMETIX.eSocial.eSocialFila.Operacoes.S3000.Operacoes_S3000

    '------------------------------------------------------------------------------------
    'Coleção de críticas
    '------------------------------------------------------------------------------------
    Public Property listaCriticas As New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

    Private Sub Class_Initialize_VB6()

        On Error GoTo TrataErro
        glfOperacoes_S3000 = New GARMETIX.eSocial.eSocialFila.Operacoes.S3000.Operacoes_S3000

Saída:
        On Error GoTo 0

        Exit Sub

TrataErro:
        Resume Saída
    End Sub

    ''' <summary>
    ''' Holds no employee or contract fields; the key carries only company code, layout version and
    ''' the inscription type and number.
    ''' </summary>
    Public Function ObterChave() As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS3000

        Dim xChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS3000

        With xChave
            .CdEmpresa = glbCdEmpresa
            .VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
            .TpInsc = glbTpInscricao
            .NrInsc = Format6(glbNrInscricao, "00000000000000")
        End With

        ObterChave = xChave

    End Function

    ''' <summary>
    ''' listaCriticas is not reset here, so when GP is not prepared the list left by the previous
    ''' call, or the initial empty list, is reported and returned.
    ''' </summary>
    Public Function Excluir(chave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS3000) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        If GPPreparadoParaGerarEventos() Then

            listaCriticas = glfOperacoes_S3000.Excluir(chave)

        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S3000)

        Return listaCriticas

    End Function

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
