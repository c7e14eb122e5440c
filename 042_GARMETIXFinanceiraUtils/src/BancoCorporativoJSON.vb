''' <summary>
''' Classe para deserializar o JSON retornado pelas APIs do Banco Corporativo
''' </summary>
Public Class BancoCorporativoJSON
#Region "Propriedades"
    Public Property id As Integer
    Public Property numeroBanco As String
    Public Property participaCompensacao As String
    Public Property acessoPrincipal As String
    ''' <summary>
    ''' Declared as Date, so a JSON value that cannot be parsed as a date makes deserialization
    ''' fail.
    ''' </summary>
    Public Property dataInicioOperacao As Date
    Public Property cnpj As String
    Public Property nomeCompleto As String
    Public Property nomeReduzido As String
    Public Property status As String
#End Region

End Class
