' Two identically shaped records with no logic, each holding a host name, a process id (Pid) and a
' date.
Imports SoftwareUnicoEntidades
Imports SoftwareUnicoVisao

Namespace GP.Dominio
    Public Class ProcessoViradaMensalModel
        Public Property Host As String
        Public Property Pid As Integer
        Public Property Data As Date
    End Class

    Public Class ProcessoAtualizacaoModel
        Public Property Host As String
        Public Property Pid As Integer
        Public Property Data As Date
    End Class
End Namespace
