' Builds the authentication payload and defines the data shapes exchanged with the web service,
' serialized with Newtonsoft.Json. RetornaDadosAutenticacao loads the unit's web service settings
' through clsESfingeWS and returns its status timeout through a ByRef argument. It combines the
' stored address, unit code and credentials with the two fixed descriptive constants. The
' remaining nested classes mirror JSON bodies: the id returned after a call, a record of a
' dispatched call with its response, and a cancellation request.
Imports Newtonsoft.Json

Public Class clsFENRETEC_TransmissaoRepository

    Private Const DescricaoEmpresaTI As String = "Wellatro S/A Tecnologia e Gestão Em Serviços"
    Private Const DescritivoSoftware As String = "GARMETIX IA - Informações Automatizadas TCE/SC"

    Public Shared Function RetornaDadosAutenticacao(codigoUG As Short, ByRef timeoutAtualizacaoStatus As Integer) As Autenticacao
        Dim esfingeWS As New clsESfingeWS()

        ' The properties below are read after Inicializa(codigoUG), so the returned values follow
        ' that unit's settings.
        esfingeWS.Inicializa(codigoUG)

        timeoutAtualizacaoStatus = esfingeWS.TIMEOUT_ATUALIZACAO_STATUS
        Return New Autenticacao(esfingeWS.CAMINHO_WEBSERVICE_GARMETIX, esfingeWS.UNIDADE_GESTORA_TCE.ToString(), DescricaoEmpresaTI, DescritivoSoftware, esfingeWS.USUARIO_WEBSERVICE, esfingeWS.SENHA_USUARIO_WEBSERVICE)
    End Function

    Public Class Autenticacao
        Public Sub New(enderecoWebService As String, codigoUg As String, descricaoEmpresaTI As String, descritivoSoftware As String, codigoAcesso As String, senha As String)
            Me.enderecoWebService = enderecoWebService
            Me.codigoUg = codigoUg
            Me.descricaoEmpresaTI = descricaoEmpresaTI
            Me.descritivoSoftware = descritivoSoftware
            Me.codigoAcesso = codigoAcesso
            Me.senha = senha
        End Sub
        ''' <summary>
        ''' JsonIgnore keeps the address out of the serialized body, so it travels with the
        ''' credentials without being sent as a field. The other five properties serialize under
        ''' their property names.
        ''' </summary>
        <JsonIgnore()> Public Property enderecoWebService As String
        Public Property codigoUg As String
        Public Property descricaoEmpresaTI As String
        Public Property descritivoSoftware As String
        Public Property codigoAcesso As String
        Public Property senha As String
    End Class

    Public Class RetornoWebService
        Public Property idRetorno As String
    End Class

    ''' <summary>
    ''' Every field is a string, so dates and status codes arrive as text and any parsing is left to
    ''' the code that reads them.
    ''' </summary>
    Public Class ObterRetorno
        Public Property id As String
        Public Property idAutenticacao As String
        Public Property idRetorno As String
        Public Property tokenAutenticacao As String
        Public Property dataDisparoEnvio As String
        Public Property tipoChamada As String
        Public Property endpointChamada As String
        Public Property bodyChamada As String
        Public Property headerChamada As String
        Public Property queryChamada As String
        Public Property statusFila As String
        Public Property descricaoStatusResponse As String
        Public Property codigoStatusResponse As String
        Public Property bodyResponse As String
    End Class

    ''' <summary>
    ''' Request body for a cancellation: the code of the registration to cancel and its
    ''' justification text.
    ''' </summary>
    Public Class CancelarPorRegistroInformacao
        Public Property codigoRegistro As String
        Public Property justificativa As String
    End Class

End Class
