' Main passes MainGP a callback that returns the current mdiPrincipal.
Imports VB6 = Microsoft.VisualBasic
Friend Module AppMainModule
    Public Sub Main()
        MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function

End Module
