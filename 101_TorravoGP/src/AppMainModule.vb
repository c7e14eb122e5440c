''' <summary>
''' Entry point that hands MainGP a callback returning the main MDI form.
''' </summary>
Module AppMainModule

    Public Sub Main()
        MainGP(AddressOf RetornaMdiPrincipal)
    End Sub


    Private Function RetornaMdiPrincipal() As Object
        Return My.Forms.mdiPrincipal
    End Function


End Module
