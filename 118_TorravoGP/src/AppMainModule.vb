Module AppMainModule

    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    Sub Main()

        ' A function is passed, so mdiPrincipal is read only when it is called.
        MainGP(AddressOf RetornaMdiPrincipal)

    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function

End Module
