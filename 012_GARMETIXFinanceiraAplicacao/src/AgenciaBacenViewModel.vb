''' <summary>
''' Carries a bank branch record for the interface. It holds bank and branch CNPJ and codes, an
''' active flag, address fields, a numeric municipality code, and both a start date and a
''' last-import date. Nome defaults to an empty string rather than Nothing.
''' </summary>
Public Class AgenciaBacenViewModel
#Region "Propriedades"
    Public Property Id As Integer
    Public Property CnpjBanco As String
    Public Property CodigoBanco As Short
    Public Property CnpjAgencia As String
    Public Property Nome As String = ""
    Public Property Codigo As Integer
    Public Property Ativo As Boolean
    Public Property Endereco As String
    Public Property Numero As String
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property CEP As String
    Public Property Municipio As Integer
    Public Property DataInicio As Date
    Public Property DataUltimaImportacao As Date
#End Region

End Class
