''' <summary>
''' Classe para deserializar o JSON das agências retornado pelas APIs do Banco Corporativo
''' </summary>
Public Class AgenciaCorporativoJSON
#Region "Propriedades"
    Public Property id As Integer
    Public Property codigoCompe As Integer
    Public Property nomeAgencia As String
    Public Property cnpj As String
    Public Property dataInicio As Date
    Public Property banco As BancoCorporativoJSON
    Public Property enderecoAgencia As MunicipioCorporativoJSON
#End Region

End Class
