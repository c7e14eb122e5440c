Imports System.Configuration

''' <summary>
''' Client of the document-management service (publication of documents for digital signature,
''' their status, users and departments). The service is the maker's and is not to be had here:
''' the provider is read from the program's settings (appSettings "GestaoDocumentos.Provedor",
''' 0 or missing for none), and with no service to reach each call answers False with the reason in
''' the "Erro" field of its return container.
''' </summary>
Public Class clsGestaoDocumentos

    ''' <summary>The document-management providers.</summary>
    Public Enum ENC_PROVEDOR
        Nenhum = 0
        _ID = 1
        _1Doc = 2
    End Enum

    ''' <summary>The provider configured (ENC_PROVEDOR; 0 for none).</summary>
    Public ReadOnly Property Provedor As Integer
        Get
            Dim valor = ConfigurationManager.AppSettings("GestaoDocumentos.Provedor")
            Dim numero As Integer
            Return If(Integer.TryParse(valor, numero), numero, ENC_PROVEDOR.Nenhum)
        End Get
    End Property

    ''' <summary>True when a provider is configured.</summary>
    Public ReadOnly Property Integrado As Boolean
        Get
            Return Provedor > 0
        End Get
    End Property

    Public Function Publica(ByVal parArquivo As String, ByVal parDados As clsContainer, ByRef parRetorno As clsContainer) As Boolean
        Return Recusa(parRetorno)
    End Function

    Public Function Cancela(ByVal parChave As String, ByRef parRetorno As clsContainer) As Boolean
        Return Recusa(parRetorno)
    End Function

    Public Function Obtem(ByVal parChave As String, ByRef parRetorno As clsContainer) As Boolean
        Return Recusa(parRetorno)
    End Function

    ''' <summary>The protocol of the document searched by the fields of parDados (ano, num, id_documento).</summary>
    Public Function Obtem(ByVal parDados As clsContainer, ByRef parRetorno As clsContainer) As Boolean
        Return Recusa(parRetorno)
    End Function

    Public Function Status(ByVal parChave As String, ByRef parRetorno As clsContainer) As Boolean
        Return Recusa(parRetorno)
    End Function

    Public Function GravaUsuario(ByVal parUsuario As clsContainer, ByRef parRetorno As clsContainer) As Boolean
        Return Recusa(parRetorno)
    End Function

    ''' <summary>The service's departments (id_setor, setor): none without a service.</summary>
    Public Function ListaSetor() As clsContainer
        Dim setores As New clsContainer
        setores.AddField("id_setor", enuContainerDataType.ctnInteger)
        setores.AddField("setor", enuContainerDataType.ctnString)
        Return setores
    End Function

    ''' <summary>The service's modules (id_modulo, modulo): none without a service.</summary>
    Public Function ListaModulos() As clsContainer
        Dim modulos As New clsContainer
        modulos.AddField("id_modulo", enuContainerDataType.ctnInteger)
        modulos.AddField("modulo", enuContainerDataType.ctnString)
        Return modulos
    End Function

    ''' <summary>The answer of a call that reaches no service: False, with why in "Erro".</summary>
    Private Function Recusa(ByRef parRetorno As clsContainer) As Boolean
        If parRetorno Is Nothing Then parRetorno = New clsContainer
        parRetorno.Insert()
        parRetorno.Fields("Erro").AsString = If(Integrado, "O serviço de gestão de documentos não está disponível.", "Nenhum provedor de gestão de documentos está configurado.")
        Return False
    End Function
End Class
