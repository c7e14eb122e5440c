''' <summary>
''' Plain data holder for one address: street, number, complement, postal code, district,
''' municipality name and numeric code, state, plus its type and an official flag.
''' </summary>
Public Class MunicipioCorporativoJSON
#Region "Propriedades"
    Public Property tipoEndereco As String
    Public Property oficial As Boolean
    Public Property logradouro As String
    Public Property numero As String
    Public Property complemento As String
    Public Property cep As String
    Public Property bairro As String
    Public Property nomeMunicipio As String
    Public Property municipioIBGE As Integer
    Public Property uf As String
#End Region

End Class
