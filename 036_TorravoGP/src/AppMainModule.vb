''' <summary>
''' Starts the program by handing MainGP a callback that returns mdiPrincipal at the moment it is
''' called.
''' </summary>
Friend Module AppMainModule
#Region "Code013"
'#########################################################################
Sub Main()
'#########################################################################
'DESCRIÇÃO: Startup Code
    
    MainGP(AddressOf RetornaMdiPrincipal)
    
End Sub

Private Function RetornaMdiPrincipal() As Object

    Return mdiPrincipal

End Function

#End Region
End Module
