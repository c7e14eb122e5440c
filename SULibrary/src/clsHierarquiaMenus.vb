Imports System.Windows.Forms

''' <summary>The main window's menu as the user may use it: AtualizaPermissoes disables the
''' entries denied to the user signed in (PermissaoNegada, by the entry's Tag or name).</summary>
Public Class clsHierarquiaMenus

    ''' <summary>The program's window that shows the menu's hierarchy.</summary>
    Public Property JanelaHierarquiaMenus As Object

    Public Sub AtualizaPermissoes()
        Dim principal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.IsMdiContainer)
        If principal Is Nothing OrElse principal.MainMenuStrip Is Nothing Then Exit Sub
        Aplica(principal.MainMenuStrip.Items)
    End Sub

    Private Shared Sub Aplica(ByVal parItens As ToolStripItemCollection)
        For Each item In parItens.OfType(Of ToolStripMenuItem)()
            If item.DropDownItems.Count > 0 Then Aplica(item.DropDownItems) Else item.Enabled = modSULIB.VerificaPermissao(item, "", False)
        Next
    End Sub
End Class

Partial Public Module modSULIB
    ''' <summary>The main window's menu permissions (AtualizaPermissoes after the user signs in).</summary>
    Public glbHierarquiaMenus As New clsHierarquiaMenus
End Module
