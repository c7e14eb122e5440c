''' <summary>
''' Holds the year, sequence number, description and Decimal amount of one application entry,
''' without validation.
''' </summary>
Public Class AplicacaoAlienacaoAtivoDTO
    Public Property anoAplicacaoAlienacao As Integer
    Public Property numeroSequencial As Integer
    Public Property descricaoAplicacao As String
    Public Property valorAplicacao As Decimal
End Class
