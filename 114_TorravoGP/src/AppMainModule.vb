''' <summary>
''' Entry point that calls MainGP with a delegate which returns mdiPrincipal when invoked.
''' </summary>
Module AppMainModule

    Sub Main()
        MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function

End Module
