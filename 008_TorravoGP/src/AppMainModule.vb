''' <summary>
''' Starts MainGP with a callback that supplies the MDI main window.
''' </summary>
Module AppMainModule
    Public Sub Main()
        MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function
End Module
