''' <summary>
''' Starts MainGP, passing a callback that returns mdiPrincipal.
''' </summary>
Module AppMainModule 

    Public Sub Main()
        Call MainGP(AddressOf RetornaMdiPrincipal)
    End Sub
    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function

End Module
