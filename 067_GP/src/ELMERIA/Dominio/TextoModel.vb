' Holds a text record's code, name and body as plain properties.
Namespace GP.Dominio
Public Class TextoModel

    Public Property CdTexto As Integer
    Public Property NmTexto As String
    Public Property DsTexto As String

End Class
End Namespace
