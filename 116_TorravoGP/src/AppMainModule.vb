''' <summary>
''' Starts up through MainGP, handing it a callback that returns mdiPrincipal.
''' </summary>
Module AppMainModule
    Sub Main()
        MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function
End Module
