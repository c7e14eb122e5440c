''' <summary>
''' Starts the application by handing the shared library's startup routine a callback that returns
''' its main MDI window.
''' </summary>
Enum enuGravacaoExclusao
    GlfInsereAtualiza = -1
    GlfExclui = 0
End Enum

Module AppMainModule

    Sub Main()

        Call modGPLIB.MainGP(AddressOf RetornaMdiPrincipal)

    End Sub

    Private Function RetornaMdiPrincipal() As Object

        Return modGPLIB.mdiPrincipal

    End Function

End Module
