' Starts the application by passing the shared library a callback that returns its main MDI form.
Imports System.Windows.Forms
Imports VBLibrary

Friend Module AppMainModule

    Public Sub Main()
        modGPLIB.MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    Private Function RetornaMdiPrincipal() As Object
        Return modGPLIB.mdiPrincipal
    End Function

End Module
