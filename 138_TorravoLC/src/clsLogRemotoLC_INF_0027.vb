''' <summary>
''' Passes LC_INF_0027 to the base log class; MontaContainer adds nothing.
''' </summary>
Public Class clsLogRemotoLC_INF_0027
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0027")
    End Sub

    Protected Overrides Sub MontaContainer()

    End Sub
End Class
