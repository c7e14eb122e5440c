' Plain data holder with no logic: an integer cdEmpresa plus three strings.
Namespace GP.Dominio
    Public Class RolEmpresas
        Public Property cdEmpresa As Int32
        Public Property NaEmpresa As String
        Public Property NmEmpresa As String
        Public Property NmFisicoDB As String
    End Class

End Namespace
