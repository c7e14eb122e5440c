''' <summary>
''' Hands startup to modGPLIB.MainGP, with a callback that returns modGPLIB.mdiPrincipal whenever it
''' is called.
''' </summary>
Module AppMainModule
    Public Sub Main()
        Call modGPLIB.MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return modGPLIB.mdiPrincipal
    End Function
End Module
