' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>VB6 ComboBox: AddItem with an ItemData number per item (an Index below 0 or past
''' the end appends), ListIndex (-1 for none), List, ListCount, NewIndex, Clear and RemoveItem;
''' Click is raised whenever the selection changes.</summary>
<VB6Object("VB.ComboBox")>
Public Class VB6ComboBox
    Inherits ComboBox

    Private _toolTip As ToolTip
    Private _toolTipText As String = ""

    ''' <summary>VB6 ToolTipText: the hint shown over the box.</summary>
    Public Property ToolTipText As String
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            _toolTipText = If(value, "")
            If _toolTip Is Nothing Then _toolTip = New ToolTip()
            _toolTip.SetToolTip(Me, _toolTipText)
        End Set
    End Property

    Private ReadOnly _itemData As New List(Of Integer)
    Private _newIndex As Integer = -1

    Public Shadows Event Click As EventHandler
    ''' <summary>VB6 Validate: raised before the focus leaves; Cancel keeps it here.</summary>
    Public Shadows Event Validate(ByRef Cancel As Boolean)

    ''' <summary>VB6 KeyPress: KeyAscii set to 0 swallows the key, another value types that one.</summary>
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)
    ''' <summary>VB6 KeyDown: KeyCode set to 0 swallows the key; Shift is 1 Shift, 2 Ctrl, 4 Alt.</summary>
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
    ''' <summary>VB6 Change: the text of the edit part changed (typed, or set by code), not a choice
    ''' from the list; a drop-down list has no edit part.</summary>
    Public Event Change()
    ''' <summary>VB6 Scroll: the open list was scrolled (by the wheel).</summary>
    Public Event Scroll()

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim tecla = CShort(AscW(e.KeyChar))
        RaiseEvent KeyPress(tecla)
        If tecla = 0 Then
            e.Handled = True
        ElseIf tecla <> AscW(e.KeyChar) Then
            e.KeyChar = ChrW(tecla)
        End If
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim codigo = CShort(e.KeyCode), shift = ShiftVB6(e)
        RaiseEvent KeyDown(codigo, shift)
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        Dim codigo = CShort(e.KeyCode), shift = ShiftVB6(e)
        RaiseEvent KeyUp(codigo, shift)
        If codigo = 0 Then e.Handled = True
        MyBase.OnKeyUp(e)
    End Sub

    Friend Shared Function ShiftVB6(ByVal e As KeyEventArgs) As Short
        Return CShort(If(e.Shift, 1, 0) + If(e.Control, 2, 0) + If(e.Alt, 4, 0))
    End Function

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        If DropDownStyle <> ComboBoxStyle.DropDownList AndAlso (SelectedIndex < 0 OrElse Text <> GetItemText(SelectedItem)) Then RaiseEvent Change()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If DroppedDown Then RaiseEvent Scroll()
    End Sub

    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        Dim cancela = e.Cancel
        RaiseEvent Validate(cancela)
        e.Cancel = cancela
        MyBase.OnValidating(e)
    End Sub

    Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
        Dim i = If(Index Is Nothing, -1, CInt(Index))
        If i < 0 OrElse i >= Items.Count Then
            _newIndex = Items.Add(If(Item, ""))
            _itemData.Add(0)
        Else
            _newIndex = i
            Items.Insert(i, If(Item, ""))
            _itemData.Insert(i, 0)
        End If
    End Sub

    Public Sub RemoveItem(ByVal Index As Integer)
        Items.RemoveAt(Index)
        _itemData.RemoveAt(Index)
    End Sub

    Public Shadows Sub Clear()
        Items.Clear()
        _itemData.Clear()
        _newIndex = -1
    End Sub

    ''' <summary>The number kept with an item (VB6 ItemData), handed out as an Object so that it
    ''' converts to the caller's enum or number type.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ItemData(ByVal Index As Integer) As Object
        Get
            Return _itemData(Index)
        End Get
        Set(value As Object)
            _itemData(Index) = CInt(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property List(ByVal Index As Integer) As String
        Get
            Return If(Index >= 0 AndAlso Index < Items.Count, CStr(Items(Index)), "")
        End Get
        Set(value As String)
            Items(Index) = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property ListCount As Integer
        Get
            Return Items.Count
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ListIndex As Integer
        Get
            Return SelectedIndex
        End Get
        Set(value As Integer)
            SelectedIndex = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property NewIndex As Integer
        Get
            Return _newIndex
        End Get
    End Property

    ''' <summary>VB6 Appearance: flat or 3D.</summary>
    Public Property Appearance As VB6AppearanceConstants
        Get
            Return If(FlatStyle = FlatStyle.Flat, VB6AppearanceConstants.vbFlat, VB6AppearanceConstants.vb3D)
        End Get
        Set(value As VB6AppearanceConstants)
            FlatStyle = If(value = VB6AppearanceConstants.vbFlat, FlatStyle.Flat, FlatStyle.Standard)
        End Set
    End Property

    Public Property Style As VBRUN.ComboBoxConstants
        Get
            Select Case DropDownStyle
                Case ComboBoxStyle.DropDownList : Return VBRUN.ComboBoxConstants.vbComboDropdownList
                Case ComboBoxStyle.Simple : Return VBRUN.ComboBoxConstants.vbComboSimple
                Case Else : Return VBRUN.ComboBoxConstants.vbComboDropdown
            End Select
        End Get
        Set(value As VBRUN.ComboBoxConstants)
            Select Case value
                Case VBRUN.ComboBoxConstants.vbComboDropdownList : DropDownStyle = ComboBoxStyle.DropDownList
                Case VBRUN.ComboBoxConstants.vbComboSimple : DropDownStyle = ComboBoxStyle.Simple
                Case Else : DropDownStyle = ComboBoxStyle.DropDown
            End Select
        End Set
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub
End Class
