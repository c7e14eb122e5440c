' Carries an identifier and three dates as plain properties, with no validation or behavior.
Namespace GP.Dominio
Public Class ParametrizaoSuspensaoAts
    Public Property Id() As Integer
    Public Property DataInicio() As Date
    Public Property DataFim() As Date
    Public Property dataExecucaoDesfazerHistorico() As Date
End Class
End Namespace
