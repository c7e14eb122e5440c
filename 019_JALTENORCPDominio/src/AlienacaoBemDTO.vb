''' <summary>
''' Holds one asset-disposal record: year, sequence number, description, Decimal amount and report
''' number kept as text.
''' </summary>
Public Class AlienacaoBemDTO
    Public Property anoAlienacao As Integer
    Public Property descricaoAlienacao As String
    Public Property numeroSequencial As Integer
    Public Property valorAlienacao As Decimal
    Public Property numeroLaudoAlienacao As String
End Class
