Imports SUControls

Partial Module modGPLIB

    ''' <summary>
    ''' Enables each button of the main window's personalised bar (Tela_MontaButtonBar) as the menu it
    ''' runs is: the button keeps the menu's name (NM_MENU) in its Name, and is enabled only while that
    ''' menu of the main window, and every menu above it, is enabled and shown. A button whose menu is
    ''' not on the main window stays disabled; "Valida" (the bar's hidden button) is left as it is.
    ''' </summary>
    Public Sub Tela_HabilitaMenuBarraBotoes(ByVal sbbButtonBar As SUButtonBar)
        Dim locMenu As ToolStripItem
        For Each locBotao As SUButtonBarButton In sbbButtonBar.Buttons
            If locBotao.Name = "" OrElse locBotao.Name = "Valida" Then Continue For
            locMenu = Nothing
            If mdiPrincipal.MainMenuStrip IsNot Nothing Then
                locMenu = Tela_ProcuraMenu(mdiPrincipal.MainMenuStrip.Items, locBotao.Name)
            End If
            locBotao.Enabled = Tela_MenuDisponivel(locMenu)
        Next
    End Sub

    ''' <summary>The menu of that name among the items and their submenus (Nothing when none).</summary>
    Private Function Tela_ProcuraMenu(ByVal parItens As ToolStripItemCollection, ByVal parNome As String) As ToolStripItem
        For Each locItem As ToolStripItem In parItens
            If String.Equals(locItem.Name, parNome, StringComparison.OrdinalIgnoreCase) Then Return locItem
            If TypeOf locItem Is ToolStripDropDownItem Then
                Dim locAchado = Tela_ProcuraMenu(CType(locItem, ToolStripDropDownItem).DropDownItems, parNome)
                If locAchado IsNot Nothing Then Return locAchado
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>True when the menu and every menu above it are enabled and not hidden.</summary>
    Private Function Tela_MenuDisponivel(ByVal parMenu As ToolStripItem) As Boolean
        If parMenu Is Nothing Then Return False
        Do While parMenu IsNot Nothing
            If Not parMenu.Available OrElse Not parMenu.Enabled Then Return False
            parMenu = parMenu.OwnerItem
        Loop
        Return True
    End Function

End Module
