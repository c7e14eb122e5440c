' Maps one FENRETEC_REGISTRO_ESFINGE_OCORRE row on clsBaseDAO, with the columns as properties
' marked AttributeCampoGravaExclui. An occurrence can be built empty, by id through the base's
' InicializaPorID, or whole through the long constructor, which copies each argument into its
' property. Its two links, to the record and to the cancellation, are both Nullable, so either can
' stay Nothing.
Imports [AS].Comum

''' <summary>
''' Uma ocorrência (envio, cancelamento, alteração) de um registro enviado ao TCE: a operação, a
''' situação da transmissão, o JSON enviado e o retornado.
''' </summary>
Public Class clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
    Inherits clsBaseDAO

#Region "PROPERTYS"

    ''' <summary>
    ''' Nullable like the cancellation link below, since the long constructor accepts Nothing for
    ''' either link.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_REGISTRO_ESFINGE() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_REGISTRO_ESFINGE_CANCELA() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_CONTROLE_RETORNO() As String

    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_REGISTRO_INFO() As String

    ''' <summary>
    ''' Operation, transmission status and user are plain Integers; left unset, they hold 0, not
    ''' Nothing.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_TIPO_OPERACAO() As Integer

    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_SITUACAO_TRANSMISSAO() As Integer

    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_USUARIO() As Integer

    ''' <summary>
    ''' Generation and transmission times are Nullable, so either can stay Nothing when the caller
    ''' passes none.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    Public Property DATA_HORA_GERACAO() As Nullable(Of DateTime)

    <AttributeCampoGravaExclui()> _
    Public Property DATA_HORA_TRANSMISSAO() As Nullable(Of DateTime)

    ''' <summary>
    ''' A plain Boolean with no Nothing state; left unset, it reads False.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    Public Property FL_AGUARDANDO_TRANSMISSAO() As Boolean

    <AttributeCampoGravaExclui()> _
    Public Property JSON_ENVIO() As String

    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_STATUS_RETORNO() As String

    <AttributeCampoGravaExclui()> _
    Public Property JSON_RETORNO() As String

    <AttributeCampoGravaExclui()> _
    Public Property JUSTIFICATIVA_ALT_EXC() As String

#End Region

#Region "PROPERTY OVERIDED"

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "FENRETEC_REGISTRO_ESFINGE_OCORRE"
        End Get
    End Property

#End Region

#Region "MÉTODOS PÚBLICOS"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No MyBase.New is written here, so the base's parameterless constructor runs first, and then
    ''' InicializaPorID is given the id.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        MyBase.InicializaPorID(id)
    End Sub

    ''' <summary>
    ''' A new occurrence of a transmitted record (or of its cancellation), as the register service
    ''' fills it before Grava.
    ''' </summary>
    Public Sub New(ByVal iD_FENRETEC_REGISTRO_ESFINGE As Nullable(Of Integer), ByVal iD_FENRETEC_REGISTRO_ESFINGE_CANCELA As Nullable(Of Integer),
                   ByVal cODIGO_CONTROLE_RETORNO As String, ByVal cODIGO_REGISTRO_INFO As String,
                   ByVal iD_FENRETEC_TIPO_OPERACAO As Integer, ByVal iD_FENRETEC_SITUACAO_TRANSMISSAO As Integer, ByVal cODIGO_USUARIO As Integer,
                   ByVal dATA_HORA_GERACAO As Nullable(Of DateTime), ByVal dATA_HORA_TRANSMISSAO As Nullable(Of DateTime),
                   ByVal jSON_ENVIO As String, ByVal cODIGO_STATUS_RETORNO As String, ByVal jSON_RETORNO As String, ByVal jUSTIFICATIVA_ALT_EXC As String)
        ' Copies the thirteen arguments one to one into their properties; the waiting flag is not
        ' among them, so it keeps False.
        MyBase.New()
        Me.ID_FENRETEC_REGISTRO_ESFINGE = iD_FENRETEC_REGISTRO_ESFINGE
        Me.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = iD_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Me.CODIGO_CONTROLE_RETORNO = cODIGO_CONTROLE_RETORNO
        Me.CODIGO_REGISTRO_INFO = cODIGO_REGISTRO_INFO
        Me.ID_FENRETEC_TIPO_OPERACAO = iD_FENRETEC_TIPO_OPERACAO
        Me.ID_FENRETEC_SITUACAO_TRANSMISSAO = iD_FENRETEC_SITUACAO_TRANSMISSAO
        Me.CODIGO_USUARIO = cODIGO_USUARIO
        Me.DATA_HORA_GERACAO = dATA_HORA_GERACAO
        Me.DATA_HORA_TRANSMISSAO = dATA_HORA_TRANSMISSAO
        Me.JSON_ENVIO = jSON_ENVIO
        Me.CODIGO_STATUS_RETORNO = cODIGO_STATUS_RETORNO
        Me.JSON_RETORNO = jSON_RETORNO
        Me.JUSTIFICATIVA_ALT_EXC = jUSTIFICATIVA_ALT_EXC
    End Sub

#End Region

End Class
