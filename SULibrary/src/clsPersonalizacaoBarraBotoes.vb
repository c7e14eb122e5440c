Imports System.Windows.Forms

''' <summary>The buttons bar the user arranges from the main window's menu: a button runs its
''' menu entry.</summary>
Public Class clsPersonalizacaoBarraBotoes

    ''' <summary>Runs the entry of the main window's menu whose name (or Tag) is parMenu, as if
    ''' clicked. parHandleMenu and parPosicao (the Win32 menu and -1) are not needed to find it.</summary>
    Public Sub ExecutaMenu(ByVal parHandleMenu As Object, ByVal parPosicao As Integer, ByVal parMenu As String)
        Dim principal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.IsMdiContainer)
        If principal Is Nothing OrElse principal.MainMenuStrip Is Nothing Then Exit Sub
        Dim item = ProcuraItem(principal.MainMenuStrip.Items, parMenu)
        If item IsNot Nothing AndAlso item.Enabled Then item.PerformClick()
    End Sub

    Private Shared Function ProcuraItem(ByVal parItens As ToolStripItemCollection, ByVal parMenu As String) As ToolStripMenuItem
        For Each item In parItens.OfType(Of ToolStripMenuItem)()
            If String.Equals(item.Name, parMenu, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(TryCast(item.Tag, String), parMenu, StringComparison.OrdinalIgnoreCase) Then Return item
            Dim achado = ProcuraItem(item.DropDownItems, parMenu)
            If achado IsNot Nothing Then Return achado
        Next
        Return Nothing
    End Function
End Class
