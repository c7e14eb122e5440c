' Main passes control to modGPLIB.MainGP with a callback that returns modGPLIB.mdiPrincipal each
' time it is called.
Imports Torravo.GP.Windows.GPLib

Module AppMainModule
    Public Sub Main()
        modGPLIB.MainGP(AddressOf RetornaMdiPrincipal)
    End Sub
    Private Function RetornaMdiPrincipal() As Object
        Return modGPLIB.mdiPrincipal
    End Function
End Module
