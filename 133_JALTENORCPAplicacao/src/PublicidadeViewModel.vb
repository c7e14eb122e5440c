' Plain data holder; DATA_PUBLICACAO defaults to DateTime.MinValue, and URL stays an unparsed
' String.
Imports System

Public Class PublicidadeViewModel

    Public Property DATA_PUBLICACAO As DateTime
    Public Property NUMERO_SEQUENCIAL As Integer
    Public Property TIPO_MEIO_COMUNICACAO As Integer
    Public Property NOME_VEICULO_COMUNICACAO As String
    Public Property URL As String
End Class
