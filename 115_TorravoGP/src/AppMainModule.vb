''' <summary>
''' Starts the program by passing MainGP a callback that returns mdiPrincipal.
''' </summary>
Module AppMainModule
    Public Sub Main()

        MainGP(AddressOf RetornaMdiPrincipal)

    End Sub
    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function
End Module
