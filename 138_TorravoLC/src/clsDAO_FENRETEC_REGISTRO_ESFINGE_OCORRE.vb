Imports [AS].Comum

''' <summary>
''' Uma ocorrência (envio, cancelamento, alteração) de um registro enviado ao TCE: a operação, a
''' situação da transmissão, o JSON enviado e o retornado.
''' </summary>
Public Class clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
    Inherits clsBaseDAO

#Region "PROPERTYS"

    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_REGISTRO_ESFINGE() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_REGISTRO_ESFINGE_CANCELA() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_CONTROLE_RETORNO() As String

    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_REGISTRO_INFO() As String

    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_TIPO_OPERACAO() As Integer

    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_SITUACAO_TRANSMISSAO() As Integer

    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_USUARIO() As Integer

    <AttributeCampoGravaExclui()> _
    Public Property DATA_HORA_GERACAO() As Nullable(Of DateTime)

    <AttributeCampoGravaExclui()> _
    Public Property DATA_HORA_TRANSMISSAO() As Nullable(Of DateTime)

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

    Public Sub New(ByVal id As Integer)
        MyBase.InicializaPorID(id)
    End Sub

#End Region

End Class
