' Remote log LC_INF_0024 loads year, number and homologation date of processes homologated after a
' fixed year.
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0024
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0024")
    End Sub

    Protected Overrides Sub MontaContainer()

        Me.glfContainer.LoadFromSQL("SELECT  dtAnoProcesso, nrProcesso ,dtHomologacao  FROM PROCESSOLICITATORIO WHERE YEAR(dtHomologacao) > 2019")

    End Sub

End Class
