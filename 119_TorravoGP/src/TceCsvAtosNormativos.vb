''' <summary>
''' Carries two parallel sets of act data: NumeroDoAto through DataDeVigencia, and a second group
''' whose names end in AtoLegalGP. Nothing links or copies values between the two sets; unset
''' Integer members read 0 and unset dates DateTime.MinValue.
''' </summary>
Public Class TceCsvAtosNormativos
    Inherits TceCsvBase
    Public Property Municipio As String
    Public Property NomeDaEntidade As String

    Public Property NumeroDoAto As String
    Public Property AnoDoAto As Integer
    Public Property TipoDeNorma As String
    Public Property DataDePublicacao As DateTime
    Public Property DataDeVigencia As DateTime

    Public Property EmpresaAtoLegalGP As Integer
    Public Property AnoAtoLegalGP As Integer
    Public Property NumeroAtoLegalGP As String
    Public Property DescricaoAtoLegalGP As String
    Public Property PublicacaoAtoLegalGP As DateTime
    Public Property VigenciaAtoLegalGP As DateTime
End Class
