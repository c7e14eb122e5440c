''' <summary>
''' Shows or hides a menu control depending on the configured customer: VerificaMenu picks one of
''' two clsMenuCustomizado implementations, and each one sets the control's Visible flag.
''' </summary>
Friend Class clsMenu
    Public Sub VerificaMenu(pMenu As Object)
        Dim lclMenu As clsMenuCustomizado

        ' Only this specific customer value makes the menu visible; every other value hides it.
        If GlbClienteCustomizado = "PM GARDEVIO" Then
            lclMenu = New clsMenuCustomizadoHabilita
        Else
            lclMenu = New clsMenuCustomizadoClass
        End If

        lclMenu.HabilitaMenu(pMenu)

    End Sub
End Class
Friend Class clsMenuCustomizadoClass
    Implements clsMenuCustomizado
    Public Sub HabilitaMenu(PNmMenu As Windows.Forms.Control) Implements clsMenuCustomizado.HabilitaMenu
        PNmMenu.Visible = False
    End Sub
End Class
Friend Class clsMenuCustomizadoHabilita
    Implements clsMenuCustomizado
    Private Sub HabilitaMenu(PNmMenu As Windows.Forms.Control) Implements clsMenuCustomizado.HabilitaMenu
        PNmMenu.Visible = True
    End Sub
End Class
