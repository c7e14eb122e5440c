''' <summary>
''' Holds a person's registration number, name, birth date, parents' names and document numbers as
''' strings, with Sexo as an integer.
''' </summary>
Public Class Servidor
    Property Matricula As String
    Property Nome As String
    Property DataNascimento As String
    Property NomeMae As String
    Property NomePai As String
    Property CPF As String
    Property RG As String
    Property TituloEleitoral As String
    Property CertificadoReservista As String
    Property PIS As String
    Property Sexo As Integer
    Private [Async] As Object
End Class
