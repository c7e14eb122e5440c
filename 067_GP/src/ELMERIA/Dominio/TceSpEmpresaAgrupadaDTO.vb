' Pairs a company code with a physical database name, and nothing more.
Namespace GP.Dominio
Public Class TceSpEmpresaAgrupadaDTO

    Public Property Codigo As Integer

    Public Property NomeFisicoDb As String

End Class
End Namespace
