' Turns the picture box's Windows Forms double-click, key and drag events into VB6-style events
' whose ByRef arguments are plain variables handed to the handlers. On a key event, the key code
' and a shift value from SUCommandButton.Shift6 go out first. The handler's result is then checked
' before the base class raises its own event. On a drop, SUArrasto supplies the source control and
' the point in twips. The interface properties pass straight through to the control's own members.
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The picture box's VB6 double click and keys: a picture box that can take the focus
''' (TabStop) raises KeyDown(KeyCode, Shift), and KeyCode set to 0 swallows the key.</summary>
Partial Public Class SUPictureBox
    Implements ISUPictureBox

    Public Event DblClick()
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
    ''' <summary>VB6 DragDrop: a dragged control was dropped here (x, y in twips).</summary>
    Public Shadows Event DragDrop(ByRef Source As Control, ByRef x As Single, ByRef y As Single)

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent DblClick()
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' CShort of e.KeyCode carries the key alone, because KeyCode already has the modifier bits
        ' masked off.
        Dim codigo As Short = CShort(e.KeyCode), shift As Short = SUCommandButton.Shift6()
        RaiseEvent KeyDown(codigo, shift)
        ' Only a zero is acted on; any other value the handler writes back is dropped.
        ' SuppressKeyPress also stops the KeyPress for this key, and it is set before
        ' MyBase.OnKeyDown so base KeyDown listeners see the key as handled.
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        Dim codigo As Short = CShort(e.KeyCode), shift As Short = SUCommandButton.Shift6()
        RaiseEvent KeyUp(codigo, shift)
        ' KeyUp has no KeyPress to suppress, so Handled alone is set.
        If codigo = 0 Then e.Handled = True
        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnDragOver(drgevent As DragEventArgs)
        MyBase.OnDragOver(drgevent)
        SUArrasto.Aceita(drgevent)
    End Sub

    Protected Overrides Sub OnDragDrop(drgevent As DragEventArgs)
        MyBase.OnDragDrop(drgevent)
        Dim origem = SUArrasto.Origem(drgevent)
        ' The point is copied into locals because the ByRef event needs variables; a handler's
        ' changes to x or y go nowhere.
        Dim p = SUArrasto.PontoTwips(Me, drgevent), x = p.X, y = p.Y
        RaiseEvent DragDrop(origem, x, y)
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        ' Masking with Keys.KeyCode lets Shift+Up count too. Returning True sends arrow keys to
        ' OnKeyDown instead of using them to move the focus.
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Private Property ISU_Enabled As Boolean Implements ISUPictureBox.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUPictureBox.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Property ISU_Picture As Drawing.Image Implements ISUPictureBox.Picture
        Get
            Return Picture
        End Get
        Set(value As Drawing.Image)
            Picture = value
        End Set
    End Property
End Class
