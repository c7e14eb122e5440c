''' <summary>
''' Carries the same six hearing fields as AudienciaDTO as auto-properties, with only the implicit
''' default constructor.
''' </summary>
Public Class AudienciaLdoDTO

    Public Property dataAudiencia As DateTime
    Public Property dataPrimeiraConvocacao As Date
    Public Property localAudiencia As String
    Public Property tipoAudiencia As Integer
    Public Property nomeVeiculoComunicacao As String
    Public Property tipoMeioComunicacao As Integer
End Class
