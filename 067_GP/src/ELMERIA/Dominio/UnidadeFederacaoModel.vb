' Holds a federative unit's own code, its country code, a name and an abbreviation.
Namespace GP.Dominio
Public Class UnidadeFederacaoModel

    Public Property CdPais As Integer
    Public Property CdUF As Integer
    Public Property NmUF As String
    Public Property SgUF As String

End Class
End Namespace
