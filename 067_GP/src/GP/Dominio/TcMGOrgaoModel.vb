' Holds a single conversion date, which reads Date.MinValue when unset.
Namespace GP.Dominio
Public Class TcMGOrgaoModel
    Public Property dtConversao As Date
End Class
End Namespace
