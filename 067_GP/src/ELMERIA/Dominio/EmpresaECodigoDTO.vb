' Plain data holder pairing two integers, Empresa and Codigo, without behavior.
Imports SU

Namespace GP.Dominio
Public Class EmpresaECodigoDTO

    Public Property Empresa As Integer

    Public Property Codigo As Integer

End Class
End Namespace
