Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>An entry of the button bar's pop-up menu (PopUpItems).</summary>
Public Class SUButtonBarPopUpItem
    Public Property Text As String = ""
    Public Property Tag As Object = ""
    Public Property Checked As Boolean
    Public Property Enabled As Boolean = True
End Class

''' <summary>The entries of the button bar's pop-up menu, 1-based.</summary>
Public Class SUButtonBarPopUpItems
    Implements IEnumerable(Of SUButtonBarPopUpItem)

    Private ReadOnly _lista As New List(Of SUButtonBarPopUpItem)

    Public Function Add(ByVal Text As String) As SUButtonBarPopUpItem
        Dim item As New SUButtonBarPopUpItem With {.Text = If(Text, "")}
        _lista.Add(item)
        Return item
    End Function

    Public Sub Clear()
        _lista.Clear()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As SUButtonBarPopUpItem
        Get
            Return _lista(Index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of SUButtonBarPopUpItem) Implements IEnumerable(Of SUButtonBarPopUpItem).GetEnumerator
        Return _lista.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

''' <summary>
''' The button bar's pop-up menu (PopUpItems shown under a button by PopUpShow; the entry chosen
''' comes back 1-based in PopUpItemClick), the control that had the focus before a button was
''' pressed (PreviousActiveControl), buttons of a fixed size (ButtonWidth/ButtonHeight: a picture
''' button then shows its picture only, its text as a tip), and placing the bar.
''' </summary>
Partial Public Class SUButtonBar
    Private ReadOnly _popUpItems As New SUButtonBarPopUpItems
    Private _anterior As Control
    Private _buttonWidth As Integer
    Private _buttonHeight As Integer
    Private _toolTip1 As ToolTip

    Public Event PopUpItemClick(ByVal parIndex As Short)

    <Browsable(False)>
    Public ReadOnly Property PopUpItems As SUButtonBarPopUpItems
        Get
            Return _popUpItems
        End Get
    End Property

    ''' <summary>Shows the pop-up entries under the button with that text (or name).</summary>
    Public Sub PopUpShow(ByVal Key As Object)
        Dim b = _buttons.Find(Key)
        Dim menu As New ContextMenuStrip()
        For Each item In _popUpItems
            menu.Items.Add(New ToolStripMenuItem(item.Text) With {.Checked = item.Checked, .Enabled = item.Enabled})
        Next
        AddHandler menu.ItemClicked, Sub(s, e) RaiseEvent PopUpItemClick(CShort(menu.Items.IndexOf(e.ClickedItem) + 1))
        Dim origem As Control = If(b IsNot Nothing AndAlso b.Botao IsNot Nothing, CType(b.Botao, Control), Me)
        menu.Show(origem, New Point(0, origem.Height))
    End Sub

    ''' <summary>The control that had the focus before a button of the bar was pressed.</summary>
    <Browsable(False)>
    Public ReadOnly Property PreviousActiveControl As Control
        Get
            Return _anterior
        End Get
    End Property

    Private Sub GuardaControleAtivo()
        Dim f = FindForm()
        Dim ativo = If(f Is Nothing, Nothing, f.ActiveControl)
        While TypeOf ativo Is ContainerControl AndAlso CType(ativo, ContainerControl).ActiveControl IsNot Nothing AndAlso TypeOf ativo IsNot UserControl
            ativo = CType(ativo, ContainerControl).ActiveControl
        End While
        If ativo IsNot Nothing AndAlso Not Contains(ativo) AndAlso ativo IsNot Me Then _anterior = ativo
    End Sub

    Public Function ButtonExists(ByVal Key As Object) As Boolean
        Return _buttons.Find(Key) IsNot Nothing
    End Function

    Public Property ButtonWidth As Integer
        Get
            Return _buttonWidth
        End Get
        Set(value As Integer)
            _buttonWidth = value
            Reconstroi()
        End Set
    End Property

    Public Property ButtonHeight As Integer
        Get
            Return _buttonHeight
        End Get
        Set(value As Integer)
            _buttonHeight = value
            Reconstroi()
        End Set
    End Property

    ''' <summary>The tooltip the picture buttons show their text with.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ToolTip1 As ToolTip
        Get
            If _toolTip1 Is Nothing Then _toolTip1 = New ToolTip()
            Return _toolTip1
        End Get
        Set(value As ToolTip)
            _toolTip1 = value
        End Set
    End Property

    Private Sub TamanhoFixo(ByVal botao As Button, ByVal b As SUButtonBarButton)
        If _buttonWidth <= 0 OrElse b.Picture Is Nothing Then Exit Sub
        botao.AutoSize = False
        botao.Size = New Size(_buttonWidth + 6, If(_buttonHeight > 0, _buttonHeight, _buttonWidth) + 6)
        botao.Text = ""
        botao.TextImageRelation = TextImageRelation.Overlay
        ToolTip1.SetToolTip(botao, b.Text)
    End Sub

    ''' <summary>Takes the bar off the form's edge to its upper right corner, as wide as its buttons.</summary>
    Public Sub MoveToRightUpperEdge()
        Dim pai = Parent
        If pai Is Nothing Then Exit Sub
        Dock = DockStyle.None
        Width = Math.Max(1, _faixa.PreferredSize.Width)
        Location = New Point(pai.ClientSize.Width - Width, 0)
        Anchor = AnchorStyles.Top Or AnchorStyles.Right
    End Sub

    Public Sub SetFocus()
        Focus()
    End Sub
End Class
