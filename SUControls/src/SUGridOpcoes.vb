Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

Partial Public Class SUGridColumn
    ''' <summary>The help topic of the column.</summary>
    Public Property HelpContextID As Integer
    ''' <summary>A click on a cell of the column puts the next value of its list in it.</summary>
    Public Property VListCycle As Boolean
    ''' <summary>The designers' setting for validating a cell when it is clicked.</summary>
    Public Property ValidateWithClick As Boolean
    ''' <summary>The designers' setting for refusing values not in the list.</summary>
    Public Property VListValidate As Boolean
    ''' <summary>A numeric column takes a minus.</summary>
    Public Property Sign As Boolean
    ''' <summary>The tip shown over the column's cells when the program gives none.</summary>
    Public Property ToolTipText As String = ""
    ''' <summary>A numeric cell is shown with thousands separators.</summary>
    Public Property ThousandDelimiter As Boolean
    ''' <summary>The expression a data source computes the column from (for the program's data).</summary>
    Public Property Expression As String = ""
    ''' <summary>The cells are shown as the program gives them, not reformatted.</summary>
    Public Property DoNotFormat As Boolean
    ''' <summary>The background of the column's cells (Empty: the grid's).</summary>
    Public Property BackColor As Color = Color.Empty
    ''' <summary>The flags of the column's style (see SUColumnStyle: 8192 read-only; the low bits the alignment).</summary>
    Public Property Style As Integer
    ''' <summary>The column's edit flags (SUGridEditAttributesFlags).</summary>
    Public Property EditAttributes As SUGridEditAttributesFlags

    Friend Grade As SUGrid

    ''' <summary>FetchAttributes: the grid asks the program for the colours of each cell (CellAttrs).</summary>
    Public Property FetchAttributes As Boolean
        Get
            Return CellAttrs
        End Get
        Set(value As Boolean)
            CellAttrs = value
        End Set
    End Property

    ''' <summary>Locked: the user can't edit the column (not Editable).</summary>
    Public Property Locked As Boolean
        Get
            Return Not Editable
        End Get
        Set(value As Boolean)
            Editable = Not value
        End Set
    End Property

    ''' <summary>The width the column takes on the screen, in twips (0 while hidden or out of a grid).</summary>
    <Browsable(False)>
    Public ReadOnly Property VirtualWidth As Single
        Get
            Return If(Grade Is Nothing, 0, VB6Support.PixelsToTwipsX(Grade.LarguraDe(Me)))
        End Get
    End Property
End Class

Partial Public Class SUGridLayout
    Public Property NumberFormat As SUGridNumberFormat = SUGridNumberFormat.BR
    Public Property LinesPerRow As Single = 1
End Class

''' <summary>
''' The grid's further settings: MarqueeStyle (how the current cell and row show), the header's
''' text colour, the colours of the current row while the grid has not the focus, the first
''' column shown (FirstVisibleColumn: those before it are scrolled out), Tab moving between cells
''' (AllowTabs) or leaving the grid, the value list of VListColumn (VListData, VListText, ...),
''' ReferenceRow (the row ColumnText reads in FetchAttributes), column styles, and the pop-up
''' menu (Menus, MenuAddItem...: HasPopUpMenu shows it on a right click; ItemMenuClick gives the
''' 0-based item).
''' </summary>
Partial Public Class SUGrid
    Private _marquee As SUGridMarqueeStyle = SUGridMarqueeStyle.HighlightRow
    Private _headerFore As Color = SystemColors.ControlText
    Private _primeiraColuna As Integer = 1
    Private _referenceRow As Integer
    Private _menu As ContextMenuStrip

    Public Property InactiveBackColor As Color = Color.Empty
    Public Property InactiveForeColor As Color = Color.Empty
    Public Property AllowTabs As Boolean = True Implements ISUGrid.AllowTabs
    Public Property HasPopUpMenu As Boolean
    ''' <summary>The designers' setting for sorting by the titles (the program orders its own data).</summary>
    Public Property Sorted As Boolean
    Public Property LineSelector As Boolean
    Public Property VertScrollBar As SUGridScrollBar = SUGridScrollBar.Vertical
    Public Property FillStyle As VBRUN.FillStyleConstants

    Public Property MarqueeStyle As SUGridMarqueeStyle Implements ISUGrid.MarqueeStyle
        Get
            Return _marquee
        End Get
        Set(value As SUGridMarqueeStyle)
            _marquee = value
            Redesenha()
        End Set
    End Property

    Public Property HeaderForeColor As Color
        Get
            Return _headerFore
        End Get
        Set(value As Color)
            _headerFore = value
            Redesenha()
        End Set
    End Property

    ''' <summary>The alignment of every column's title.</summary>
    Public Property HeaderAlign As SUGridAlignment
        Get
            Return If(Columns > 0, Column(1).HeaderAlign, SUGridAlignment.sugAlignLeft)
        End Get
        Set(value As SUGridAlignment)
            For Each l In Layouts
                For Each c In l.Columns
                    c.HeaderAlign = value
                Next
            Next
            Redesenha()
        End Set
    End Property

    ''' <summary>The first column shown at the left; the ones before it are scrolled out.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FirstVisibleColumn As Integer Implements ISUGrid.FirstVisibleColumn
        Get
            Return _primeiraColuna
        End Get
        Set(value As Integer)
            _primeiraColuna = Math.Max(1, Math.Min(value, Math.Max(1, Columns)))
            Redesenha()
        End Set
    End Property

    Friend Function Rolada(ByVal Index As Integer) As Boolean
        Return Index < _primeiraColuna
    End Function

    ''' <summary>The pixel width of a column of this grid.</summary>
    Friend Function LarguraDe(ByVal c As SUGridColumn) As Integer
        Dim i = Layout.Columns.IndexOf(c)
        Return If(i < 0, 0, LarguraColuna(i + 1))
    End Function

    ''' <summary>The row that ColumnText reads (set by a FetchAttributes handler for the row being
    ''' drawn); 0: the current row.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ReferenceRow As Integer Implements ISUGrid.ReferenceRow
        Get
            Return _referenceRow
        End Get
        Set(value As Integer)
            _referenceRow = value
        End Set
    End Property

    Private ReadOnly Property ColunaDaLista As SUGridColumn
        Get
            Return Column(Math.Max(1, VListColumn))
        End Get
    End Property

    ''' <summary>The value list of the column named by VListColumn (1-based entries).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property VListData(ByVal Index As Integer) As String Implements ISUGrid.VListData
        Get
            Return ColunaDaLista.VListData(Index)
        End Get
        Set(value As String)
            ColunaDaLista.VListData(Index) = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property VListText(ByVal Index As Integer) As String Implements ISUGrid.VListText
        Get
            Return ColunaDaLista.VListText(Index)
        End Get
        Set(value As String)
            ColunaDaLista.VListText(Index) = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property VListCount As Integer Implements ISUGrid.VListCount
        Get
            Return ColunaDaLista.VListCount
        End Get
        Set(value As Integer)
            ColunaDaLista.VListCount = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property VListDefault As Integer Implements ISUGrid.VListDefault
        Get
            Return ColunaDaLista.VListDefault
        End Get
        Set(value As Integer)
            ColunaDaLista.VListDefault = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property VListPicture(ByVal Index As Integer) As Image Implements ISUGrid.VListPicture
        Get
            Return If(Index >= 1 AndAlso Index <= ColunaDaLista.VList.Count, ColunaDaLista.VList(Index - 1).Picture, Nothing)
        End Get
        Set(value As Image)
            If ColunaDaLista.VListCount < Index Then ColunaDaLista.VListCount = Index
            ColunaDaLista.VList(Index - 1).Picture = value
        End Set
    End Property

    ''' <summary>A column's style flags: 8192 makes it read-only, 64 gives its cells a button, the low two
    ''' bits align it (0 left, 1 right, 2 centre).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnStyle(ByVal Index As Integer) As Integer Implements ISUGrid.ColumnStyle
        Get
            Return Column(Index).Style
        End Get
        Set(value As Integer)
            Dim c = Column(Index)
            c.Style = value
            c.Editable = (value And SUColumnStyle.csReadOnly) = 0
            c.Align = CType(value And 3, SUGridAlignment)
            If (value And SUColumnStyle.csButton) <> 0 Then c.Button = True
            Redesenha()
        End Set
    End Property

    ''' <summary>One edit flag of a column; suChangeAllowed also makes the column editable.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnEditAttributes(ByVal Index As Integer, ByVal Flag As SUGridEditAttributesFlags) As Boolean Implements ISUGrid.ColumnEditAttributes
        Get
            Return (Column(Index).EditAttributes And Flag) = Flag
        End Get
        Set(value As Boolean)
            Dim c = Column(Index)
            c.EditAttributes = If(value, c.EditAttributes Or Flag, c.EditAttributes And Not Flag)
            If (Flag And SUGridEditAttributesFlags.suChangeAllowed) <> 0 Then c.Editable = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnLocked(ByVal Index As Integer) As Boolean Implements ISUGrid.ColumnLocked
        Get
            Return Column(Index).Locked
        End Get
        Set(value As Boolean)
            Column(Index).Locked = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnLength(ByVal Index As Integer) As Integer
        Get
            Return Column(Index).Length
        End Get
        Set(value As Integer)
            Column(Index).Length = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnScrollbar(ByVal Index As Integer) As SUGridScrollBar Implements ISUGrid.ColumnScrollbar
        Get
            Return Column(Index).Scrollbar
        End Get
        Set(value As SUGridScrollBar)
            Column(Index).Scrollbar = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnType(ByVal Index As Integer) As SUGridColumnType
        Get
            Return Column(Index).ColumnType
        End Get
        Set(value As SUGridColumnType)
            Column(Index).ColumnType = value
            Redesenha()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnBackColor(ByVal Index As Integer) As Color
        Get
            Return Column(Index).BackColor
        End Get
        Set(value As Color)
            Column(Index).BackColor = value
            Redesenha()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnLeaveIfEmpty(ByVal Index As Integer) As Boolean
        Get
            Return Column(Index).LeaveIfEmpty
        End Get
        Set(value As Boolean)
            Column(Index).LeaveIfEmpty = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnLeaveIfZero(ByVal Index As Integer) As Boolean
        Get
            Return Column(Index).LeaveIfZero
        End Get
        Set(value As Boolean)
            Column(Index).LeaveIfZero = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnDoNotFormat(ByVal Index As Integer) As Boolean Implements ISUGrid.ColumnDoNotFormat
        Get
            Return Column(Index).DoNotFormat
        End Get
        Set(value As Boolean)
            Column(Index).DoNotFormat = value
            Redesenha()
        End Set
    End Property

    ''' <summary>The current cell's rectangle, in twips from the grid's corner.</summary>
    <Browsable(False)>
    Public ReadOnly Property CellRectTop As Single Implements ISUGrid.CellRectTop
        Get
            Return VB6Support.PixelsToTwipsY(CellBounds(Math.Max(1, RowIndex), Math.Max(1, ColumnIndex)).Top)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CellRectLeft As Single Implements ISUGrid.CellRectLeft
        Get
            Return VB6Support.PixelsToTwipsX(CellBounds(Math.Max(1, RowIndex), Math.Max(1, ColumnIndex)).Left)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CellRectWidth As Single Implements ISUGrid.CellRectWidth
        Get
            Return VB6Support.PixelsToTwipsX(CellBounds(Math.Max(1, RowIndex), Math.Max(1, ColumnIndex)).Width)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CellRectHeight As Single
        Get
            Return VB6Support.PixelsToTwipsY(CellBounds(Math.Max(1, RowIndex), Math.Max(1, ColumnIndex)).Height)
        End Get
    End Property

    ''' <summary>Reads the data again (as Refresh).</summary>
    Public Sub Rebind()
        Refresh()
    End Sub

    Public Sub SetFocus()
        Focus()
    End Sub

    Private Property ISU_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property

#Region "Pop-up menu"
    Private ReadOnly Property Menu As ContextMenuStrip
        Get
            If _menu Is Nothing Then _menu = New ContextMenuStrip()
            Return _menu
        End Get
    End Property

    ''' <summary>The items of the grid's pop-up menu, in order.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Menus As ToolStripItemCollection
        Get
            Return Menu.Items
        End Get
    End Property

    ''' <summary>Adds an item at the end of the pop-up menu.</summary>
    Public Sub MenuAddItem(ByVal Caption As String, Optional ByVal Checked As Boolean = False, Optional ByVal Enabled As Boolean = True, Optional ByVal Visible As Boolean = True)
        Menu.Items.Add(New ToolStripMenuItem(Caption) With {.Checked = Checked, .Enabled = Enabled, .Visible = Visible})
    End Sub

    Public Sub MenuClear()
        Menu.Items.Clear()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MenuEnabled(ByVal Index As Integer) As Boolean
        Get
            Return Menu.Items(Index).Enabled
        End Get
        Set(value As Boolean)
            Menu.Items(Index).Enabled = value
        End Set
    End Property

    Private Sub MostraMenu(ByVal e As MouseEventArgs)
        If Not HasPopUpMenu OrElse e.Button <> MouseButtons.Right OrElse _menu Is Nothing OrElse _menu.Items.Count = 0 Then Exit Sub
        RemoveHandler _menu.ItemClicked, AddressOf ItemDoMenu
        AddHandler _menu.ItemClicked, AddressOf ItemDoMenu
        _menu.Show(Me, e.Location)
    End Sub

    Private Sub ItemDoMenu(sender As Object, e As ToolStripItemClickedEventArgs)
        RaiseEvent ItemMenuClick(CShort(_menu.Items.IndexOf(e.ClickedItem)))
    End Sub
#End Region

    ''' <summary>A click on a cell of a column that cycles its list puts the list's next value
    ''' in it (through CellValidate and CellChange).</summary>
    Private Sub CicloDaLista(ByVal linha As Integer, ByVal col As Integer)
        Dim c = Column(col)
        If Not c.VListCycle OrElse c.VList.Count = 0 OrElse Not PodeEditar() Then Exit Sub
        Dim atual = CellText(linha, col)
        Dim pos = c.VList.FindIndex(Function(v) v.Text = atual OrElse v.Data = atual)
        Dim item = c.VList((pos + 1) Mod c.VList.Count)
        Dim valor = If(c.VListType = SUGridVListType.Code OrElse c.VListTranslate, item.Data, item.Text)
        Dim cancela = False
        Dim l = linha, cc = CShort(col)
        RaiseEvent CellValidate(l, cc, valor, cancela)
        If Not cancela Then RaiseEvent CellChange()
        Redesenha()
    End Sub
End Class
