''' <summary>
''' Classe para deserializar o JSON das agências retornado pela API de dados abertos do Banco
''' Central
''' </summary>
Public Class AgenciaBacenJSON
#Region "Propriedades"
    Public Property CnpjBase As String
    Public Property CnpjSequencial As String
    Public Property CnpjDv As String
    Public Property NomeAgencia As String
    Public Property CodigoCompe As String
    Public Property Endereco As String
    Public Property Numero As String
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property Cep As String
    Public Property MunicipioIbge As Integer
    Public Property DataInicio As String
    Public Property Posicao As String
#End Region

End Class
