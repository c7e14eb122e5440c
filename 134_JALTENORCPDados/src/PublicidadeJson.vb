''' <summary>
''' Item of the DTO's publicidades list; the date, number and URL stay plain strings.
''' </summary>
Public Class PublicidadeJson
    Public Property dataPublicacao As String
    Public Property nomeVeiculoComunicacao As String
    Public Property numeroSequencial As String
    Public Property tipoMeioComunicacao As String
    Public Property urlPublicidade As String
End Class
