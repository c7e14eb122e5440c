Imports System.Reflection
Imports System.Windows
Public Class clsComponenteUtils

    Public Shared Sub RemoveFormKeyDownSUButtonBar(form As Windows.Forms.Form, buttonBar As SUControls.SUButtonBar)

        'Sei que é não muito esperto mas não tinha acesso ao código... sem acesso ao código fonte do framework imposto uma situação de se basear na implementação atual de alguma forma
        'se o mesmo método mudar de nome ou assinatura... a implementação vaza

        Dim MethodKeyDown As MethodInfo = GetType(SUControls.SUButtonBar).GetMethod("m_parentForm_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' RemoveHandler matches on target and method, so a newly created delegate detaches the one
        ' the button bar registered. If the private method is renamed, GetMethod returns Nothing
        ' and CreateDelegate throws.
        RemoveHandler form.KeyDown, DirectCast([Delegate].CreateDelegate(GetType(Windows.Forms.KeyEventHandler), buttonBar, MethodKeyDown), Windows.Forms.KeyEventHandler)

    End Sub

    Public Shared Sub AtualizarGridPorLista(grid As SUControls.SUGrid, lst As IList)

        ' Only the row count follows the list. An empty list leaves zero rows.
        grid.Rows = lst.Count
        grid.Refresh(0)

    End Sub

    ''' <summary>
    ''' Only SUPictureBox controls placed directly on the form are stacked. Nested ones are not
    ''' found.
    ''' </summary>
    Public Shared Sub OrganizarPaineisVisiveis(form As Windows.Forms.Form)
        Dim paineis As New List(Of Windows.Forms.Control)

        For Each ctrl As Windows.Forms.Control In form.Controls
            If TypeOf (ctrl) Is SUControls.SUPictureBox Then
                paineis.Add(ctrl)
            End If
        Next

        If Not paineis.Any() Then
            Throw New Exception("Nenhum painel encontrado no form")
        End If

        ' Sorting by Top keeps the layout order. Stacking starts at the topmost panel's position
        ' even if that panel is hidden.
        paineis = paineis.OrderBy(Function(x) x.Top).ToList()

        Dim top As Integer = paineis.First().Top
        For Each p As Windows.Forms.Control In paineis
            If IsControlVisible(p) Then
                p.Top = top
                top += p.Height
            End If
        Next

        ' The form height fits the last visible panel plus 8 px.
        form.ClientSize = New Drawing.Size(form.ClientSize.Width, top + 8)
    End Sub

    Private Shared Function IsControlVisible(c As Windows.Forms.Control) As Boolean
        If c.Visible Then
            Return True
        Else
            ' Visible also reads False while a parent is hidden. In that case the result comes
            ' from the non-public GetState, and is False if that method is absent.
            Dim methodInfo = c.GetType().GetMethod("GetState", BindingFlags.Instance Or BindingFlags.NonPublic)
            If methodInfo IsNot Nothing Then
                Return CType(methodInfo.Invoke(c, {2}), Boolean)
            Else
                Return False
            End If
        End If
    End Function

End Class
