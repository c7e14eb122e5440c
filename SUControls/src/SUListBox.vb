' Gives the framework's list boxes the VB6 list model on top of WinForms. Each entry is stored as
' an SUListItem holding its text and an integer ItemData. The SUListas module does the adding,
' reading and renaming against a ListBox.ObjectCollection, so SUListBox and SUCheckedListBox share
' one behaviour. SUListBox records where the last AddItem landed in NewIndex and turns every
' selection change into Click. It also re-raises keyboard, mouse and drag events with VB6 argument
' shapes, converting positions from pixels to twips. ItemDataValues fills the list from one
' escaped designer string and replaces every entry each time it is set.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The view of a list box that a controller holds.</summary>
Public Interface ISUListBox
    Inherits ISUControl
    ''' <summary>
    ''' Index is an Object so that callers can leave it out; SUListas.Adiciona decides where the
    ''' entry goes.
    ''' </summary>
    Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
    Sub RemoveItem(ByVal Index As Integer)
    Sub Clear()
    Property List(ByVal Index As Integer) As String
    ReadOnly Property ListCount As Integer
    ''' <summary>
    ''' The implementation hands back SelectedIndex, so this is -1 when nothing is selected.
    ''' </summary>
    Property ListIndex As Integer
    Property Selected(ByVal Index As Integer) As Boolean
    Property ItemData(ByVal Index As Integer) As Object
    ReadOnly Property NewIndex As Integer
    Property Left As Single
    Property Top As Single
    Property Width As Single
    Property Height As Single
    Sub Refresh()
End Interface

''' <summary>An entry of the framework's lists: its text and the number kept with it (VB6 ItemData).</summary>
Public Class SUListItem
    ''' <summary>
    ''' Starts as "" so that ToString, which the list uses to draw the entry, gives text even before
    ''' Text is set.
    ''' </summary>
    Public Property Text As String = ""
    Public Property ItemData As Integer

    ''' <summary>
    ''' The list box draws each entry with ToString, so this is both what shows on screen and what
    ''' SUListas.Texto reads back.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

''' <summary>What the framework's lists share: VB6 AddItem/List/ItemData over a list's items,
''' and the items the designer gives as ItemDataValues.</summary>
Friend Module SUListas

    ''' <summary>Adds an entry (an Index below 0, past the end or missing appends; a sorted list
    ''' puts it in its place) and returns where it went.</summary>
    Friend Function Adiciona(ByVal itens As ListBox.ObjectCollection, ByVal texto As String, ByVal Index As Object, Optional ByVal dado As Integer = 0) As Integer
        ' A Nothing text becomes "", so the entry never draws as Nothing.
        Dim item As New SUListItem With {.Text = If(texto, ""), .ItemData = dado}
        ' A missing Index means append. CInt converts whatever numeric Object the caller passes,
        ' and throws for one it cannot convert.
        Dim i = If(Index Is Nothing, -1, CInt(Index))
        ' With 3 entries, Index 1 inserts before the second entry, while Index 3, 7 or -2 all
        ' append.
        If i < 0 OrElse i >= itens.Count Then itens.Add(item) Else itens.Insert(i, item)
        ' Searched for rather than taken from i, because a sorted list may have put the item
        ' elsewhere. SUListItem keeps reference equality, so IndexOf finds this very object even
        ' when two entries share a text.
        Return itens.IndexOf(item)
    End Function

    Friend Function Entrada(ByVal itens As ListBox.ObjectCollection, ByVal Index As Integer) As SUListItem
        ' Throws for an index outside the list, and throws when the entry is not an SUListItem,
        ' such as a plain string added straight through Items.
        Return CType(itens(Index), SUListItem)
    End Function

    ''' <summary>The text of an entry; "" for a position with no entry, as VB6 gives.</summary>
    Friend Function Texto(ByVal itens As ListBox.ObjectCollection, ByVal Index As Integer) As String
        ' Only ToString is used here, so this works on any kind of entry, unlike Entrada.
        Return If(Index >= 0 AndAlso Index < itens.Count, itens(Index).ToString(), "")
    End Function

    ''' <summary>Changes the text of an entry (the list shows it again).</summary>
    Friend Sub DefineTexto(ByVal itens As ListBox.ObjectCollection, ByVal Index As Integer, ByVal valor As String)
        ' Setting needs an SUListItem at Index; a missing or foreign entry throws inside Entrada.
        Dim item = Entrada(itens, Index)
        item.Text = If(valor, "")
        ' The same object is written back into its slot so that the list box redraws it; changing
        ' Text alone would leave the old text on screen.
        itens(Index) = item
    End Sub

    ''' <summary>The designer's entries: text and ItemData in turn, each ended by "\r" (a
    ''' backslash and r); a backslash before any other character keeps that character.</summary>
    Friend Function LeItemDataValues(ByVal valores As String) As List(Of KeyValuePair(Of String, Integer))
        ' partes collects the unescaped pieces in order: even positions are texts, and the odd
        ' position after each is that text's ItemData.
        Dim partes As New List(Of String), atual As New Text.StringBuilder
        Dim s = If(valores, "")
        Dim i = 0
        While i < s.Length
            ' A backslash as the last character has nothing after it, so it falls to the Else
            ' branch and is kept as a plain backslash.
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                If s(i + 1) = "r"c Then
                    ' \r always ends a piece, even an empty one, so "\r\r" yields two empty
                    ' pieces.
                    partes.Add(atual.ToString()) : atual.Clear()
                Else
                    atual.Append(s(i + 1))
                End If
                i += 2
            Else
                atual.Append(s(i))
                i += 1
            End If
        End While
        ' A last piece without a closing \r still counts; an empty last piece is dropped.
        If atual.Length > 0 Then partes.Add(atual.ToString())
        Dim entradas As New List(Of KeyValuePair(Of String, Integer))
        ' "Um\r10\rDois\r20\r" gives the pieces Um, 10, Dois, 20 and the entries (Um, 10) and
        ' (Dois, 20). "Um\r10\rDois" gives (Um, 10) and (Dois, 0).
        For p = 0 To partes.Count - 1 Step 2
            ' Val reads the leading number and stops at the first character it cannot read: "12x"
            ' gives 12, and "" gives 0. CInt then rounds a fraction such as 2.5 to the even 2.
            entradas.Add(New KeyValuePair(Of String, Integer)(partes(p), If(p + 1 < partes.Count, CInt(Val(partes(p + 1))), 0)))
        Next
        Return entradas
    End Function
End Module

''' <summary>
''' The framework's list box: a VB6 ListBox. AddItem (with an ItemData number per entry),
''' List, ListCount, ListIndex (-1 for none), Selected and SelCount, NewIndex; Click is raised
''' whenever the selection changes, by the user or by code. Keys and mouse come VB6-style
''' (KeyCode/Shift, Button/Shift/x/y in twips); Left/Top/Width/Height are in twips.
''' </summary>
Public Class SUListBox
    Inherits ListBox
    Implements ISUListBox

    ''' <summary>
    ''' Where the last AddItem put its entry. It is -1 until an entry is added and again after
    ''' Clear, and RemoveItem leaves it unchanged.
    ''' </summary>
    Private _newIndex As Integer = -1
    ''' <summary>
    ''' Kept only so that the getter returns what was set; the entries themselves are rebuilt from
    ''' it on every set.
    ''' </summary>
    Private _itemDataValues As String = ""

    ''' <summary>
    ''' Shadows ListBox.Click, so a handler of SUListBox.Click receives selection changes, raised
    ''' from OnSelectedIndexChanged, rather than mouse clicks.
    ''' </summary>
    Public Shadows Event Click As EventHandler
    Public Event DblClick()
    ''' <summary>
    ''' KeyCode and Shift are ByRef so that a handler can change them; a KeyCode set to 0 swallows
    ''' the key (see OnKeyDown).
    ''' </summary>
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    ''' <summary>VB6 DragDrop: a dragged control was dropped here (x, y in twips).</summary>
    Public Shadows Event DragDrop(ByRef Source As Control, ByRef x As Single, ByRef y As Single)

    Public Sub New()
        MyBase.New()
        ' Lets other controls be dropped on the list; OnDragDrop reports each drop through the
        ' DragDrop event.
        AllowDrop = True
    End Sub

    Public Property HelpContextID As Integer
    Public Property Appearance As VB6AppearanceConstants = VB6AppearanceConstants.vb3D
    ''' <summary>The picture the mouse shows while the list is dragged (Drag).</summary>
    Public Property DragIcon As Drawing.Image

    ''' <summary>VB6 MultiSelect: none (one entry), simple (each click toggles) or extended (Shift/Ctrl).</summary>
    Public Property MultiSelect As VBRUN.MultiSelectConstants
        Get
            ' Maps SelectionMode back to the VB6 constants; SelectionMode.None also reads as
            ' vbMultiSelectNone.
            Select Case SelectionMode
                Case SelectionMode.MultiSimple : Return VBRUN.MultiSelectConstants.vbMultiSelectSimple
                Case SelectionMode.MultiExtended : Return VBRUN.MultiSelectConstants.vbMultiSelectExtended
                Case Else : Return VBRUN.MultiSelectConstants.vbMultiSelectNone
            End Select
        End Get
        Set(value As VBRUN.MultiSelectConstants)
            Select Case value
                Case VBRUN.MultiSelectConstants.vbMultiSelectSimple : SelectionMode = SelectionMode.MultiSimple
                Case VBRUN.MultiSelectConstants.vbMultiSelectExtended : SelectionMode = SelectionMode.MultiExtended
                ' Any other value, including one outside the enumeration, gives single selection.
                Case Else : SelectionMode = SelectionMode.One
            End Select
        End Set
    End Property

    ''' <summary>VB6 Drag: 1 (vbBeginDrag) drags the list until the mouse is let go.</summary>
    Public Sub Drag(Optional ByVal Action As Integer = VBRUN.DragConstants.vbBeginDrag)
        VB6Support.Drag6(Me, Action)
    End Sub

    Protected Overrides Sub OnGiveFeedback(gfbevent As GiveFeedbackEventArgs)
        MyBase.OnGiveFeedback(gfbevent)
        ' GiveFeedback runs on the drag source, so DragIcon shows only while this list is the one
        ' being dragged.
        SUArrasto.MostraIcone(DragIcon, gfbevent)
    End Sub

    ''' <summary>The entries the designer gives (see SUListas.LeItemDataValues).</summary>
    Public Property ItemDataValues As String
        Get
            Return _itemDataValues
        End Get
        Set(value As String)
            _itemDataValues = If(value, "")
            ' Every entry is replaced, including ones added by AddItem, and NewIndex keeps its old
            ' value.
            Items.Clear()
            For Each e In SUListas.LeItemDataValues(_itemDataValues)
                ' Appended in the designer's order with no Index; on a sorted list the sort
                ' decides the final order.
                SUListas.Adiciona(Items, e.Key, Nothing, e.Value)
            Next
        End Set
    End Property

    Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing) Implements ISUListBox.AddItem
        ' Recorded so that a caller can set ItemData(NewIndex) right after adding.
        _newIndex = SUListas.Adiciona(Items, Item, Index)
    End Sub

    Public Sub RemoveItem(ByVal Index As Integer) Implements ISUListBox.RemoveItem
        ' Throws for an index outside 0 to ListCount - 1.
        Items.RemoveAt(Index)
    End Sub

    Public Sub Clear() Implements ISUListBox.Clear
        Items.Clear()
        ' NewIndex is reset so that it no longer points at an entry that is gone.
        _newIndex = -1
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property List(ByVal Index As Integer) As String Implements ISUListBox.List
        Get
            ' An index outside the list reads as "", but setting the same index throws (see
            ' DefineTexto).
            Return SUListas.Texto(Items, Index)
        End Get
        Set(value As String)
            SUListas.DefineTexto(Items, Index, value)
        End Set
    End Property

    ''' <summary>The number kept with an entry, handed out as an Object so that it converts to the
    ''' caller's type.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ItemData(ByVal Index As Integer) As Object Implements ISUListBox.ItemData
        Get
            ' Returned as a boxed Integer; an index outside the list throws for both reading and
            ' writing.
            Return SUListas.Entrada(Items, Index).ItemData
        End Get
        Set(value As Object)
            ' CInt turns Nothing into 0, rounds a fraction to the nearest even number and throws
            ' for a non-numeric value. The entry is changed in place and no redraw is needed,
            ' because the number is not shown.
            SUListas.Entrada(Items, Index).ItemData = CInt(value)
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property ListCount As Integer Implements ISUListBox.ListCount
        Get
            Return Items.Count
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ListIndex As Integer Implements ISUListBox.ListIndex
        Get
            Return SelectedIndex
        End Get
        Set(value As Integer)
            ' Setting -1 clears the selection. A change of selection raises Click through
            ' OnSelectedIndexChanged.
            SelectedIndex = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property NewIndex As Integer Implements ISUListBox.NewIndex
        Get
            Return _newIndex
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Selected(ByVal Index As Integer) As Boolean Implements ISUListBox.Selected
        Get
            Return GetSelected(Index)
        End Get
        Set(value As Boolean)
            SetSelected(Index, value)
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property SelCount As Integer
        Get
            ' With single selection this is 0 or 1.
            Return SelectedIndices.Count
        End Get
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        ' Fires for changes made by code as well as by the user, such as ListIndex, Selected or
        ' Clear with an entry selected. A handler that changes the selection therefore raises
        ' Click again from inside itself.
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent DblClick()
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' e.KeyCode carries no modifier bits; the Shift state comes from SUCommandButton.Shift6,
        ' which is called without e.
        Dim codigo As Short = CShort(e.KeyCode), shift = SUCommandButton.Shift6()
        RaiseEvent KeyDown(codigo, shift)
        ' A handler that set KeyCode to 0 cancels the key: Handled stops the list's own handling,
        ' and SuppressKeyPress stops the KeyPress that would follow. The VB6 event is raised
        ' before the base call so that the cancellation is already set when the base runs.
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        Dim codigo As Short = CShort(e.KeyCode), shift = SUCommandButton.Shift6()
        RaiseEvent KeyUp(codigo, shift)
        ' A key release has no KeyPress after it to suppress, so only Handled is set.
        If codigo = 0 Then e.Handled = True
        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Here the base call comes first, so handlers of the WinForms MouseDown run before the VB6
        ' event. x and y are client pixels converted to twips.
        MyBase.OnMouseDown(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseDown(b, s, x, y)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseMove(b, s, x, y)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseUp(b, s, x, y)
    End Sub

    Protected Overrides Sub OnDragOver(drgevent As DragEventArgs)
        MyBase.OnDragOver(drgevent)
        ' The drop effect shown while something is dragged over the list is left to
        ' SUArrasto.Aceita.
        SUArrasto.Aceita(drgevent)
    End Sub

    Protected Overrides Sub OnDragDrop(drgevent As DragEventArgs)
        MyBase.OnDragDrop(drgevent)
        Dim origem = SUArrasto.Origem(drgevent)
        ' The drop point comes back from SUArrasto.PontoTwips relative to this list. It is copied
        ' to locals so that the ByRef parameters have variables to write to; a handler's changes
        ' to them go nowhere.
        Dim p = SUArrasto.PontoTwips(Me, drgevent), x = p.X, y = p.Y
        RaiseEvent DragDrop(origem, x, y)
    End Sub

    ''' <summary>
    ''' ISUListBox.Text and the ISUControl members below are private and forward to the inherited
    ''' members, so a controller holding the interface gets plain WinForms behaviour.
    ''' </summary>
    Private Property ISU_Text As String Implements ISUListBox.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Sub ISU_Refresh() Implements ISUListBox.Refresh
        Refresh()
    End Sub

    Private Property ISU_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISU_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        ' Control.Focus returns False when the list cannot take focus, for example while it is
        ' hidden or disabled.
        Return Focus()
    End Function

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single Implements ISUListBox.Left
        Get
            ' Left, Top, Width and Height shadow the pixel properties with twips, converting on
            ' every read and write. Code that sees the control as a ListBox or Control still gets
            ' pixels.
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            ' The control stores whole pixels, so a value read back can differ slightly from the
            ' twips written.
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single Implements ISUListBox.Top
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single Implements ISUListBox.Width
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single Implements ISUListBox.Height
        Get
            ' With IntegralHeight on, the list may trim its height to whole rows, so Height can
            ' read back smaller than set.
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

''' <summary>A list whose entries each have a check box, with the VB6 list's AddItem, ItemData,
''' ListCount and Clear; CheckedItems hands out the checked entries (each with its ItemData).
''' Left/Top/Width/Height are in twips.</summary>
Public Class SUCheckedListBox
    Inherits CheckedListBox

    Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
        ' Unlike SUListBox, the position is not kept; this class has no NewIndex.
        SUListas.Adiciona(Items, Item, Index)
    End Sub

    Public Sub Clear()
        Items.Clear()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ItemData(ByVal Index As Integer) As Object
        Get
            Return SUListas.Entrada(Items, Index).ItemData
        End Get
        Set(value As Object)
            ' Entries must be SUListItem objects, added through AddItem; any other entry makes
            ' Entrada throw.
            SUListas.Entrada(Items, Index).ItemData = CInt(value)
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property ListCount As Integer
        Get
            Return Items.Count
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            ' Twips conversion works as in SUListBox: values are converted on each access and
            ' rounded to whole pixels.
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class
