' Starts the application through modGPLIB.MainGP, passing a callback that returns mdiPrincipal.
Imports Torravo.GP.modGPLIB

Module AppMainModule

    Sub Main()
        modGPLIB.MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function

End Module
