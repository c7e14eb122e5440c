' Draws a grid whose cells are held by no store of its own: painting walks the rows and columns
' that are shown and asks CellText, and so the Fetch events, for each cell's text. The state is
' the row count, the current cell, the top row and the columns of the current layout. The geometry
' functions turn that state into pixel rectangles, and the public members turn those into twips.
' Every move of the current cell, whether it comes from a property, a key or the mouse, goes
' through MoveCelula. MoveCelula first closes any open editor through FechaEditor, so CellValidate
' runs before the move and can stop it. Every repaint goes through Redesenha, so Draw False holds
' them all.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' An unbound (virtual) grid: the program says how many Rows there are and supplies each cell's
''' text through Fetch (colours through FetchAttributes, pictures through FetchPicture). Rows
''' and columns are 1-based; RowIndex/ColumnIndex is the current cell (0 for none). The user
''' moves with the mouse and the arrow, page, Home/End and Tab keys; in an Editable grid typing
''' (or F2) edits the current cell of an editable column, and Enter or leaving the cell
''' validates it (CellValidate) and reports CellChange. Positions and sizes are in twips.
''' </summary>
Partial Public Class SUGrid
    Inherits VB6UserControl

    ''' <summary>
    ''' All the layouts the grid holds. Only the one chosen by _layoutIndex supplies the columns.
    ''' </summary>
    Private ReadOnly _layouts As New SUGridLayouts
    Private _layoutIndex As Integer = 0
    Private _rows As Integer
    Private _rowIndex As Integer
    Private _colIndex As Integer
    ''' <summary>
    ''' The top row starts at 1 and never drops below 1, even when there are no rows.
    ''' </summary>
    Private _topRow As Integer = 1
    Private _header As String = ""
    Private _headerVisible As Boolean = True
    Private _draw As Boolean = True
    ''' <summary>
    ''' Text falls back to this when there is no current cell, and FechaEditor stores the last
    ''' validated value here.
    ''' </summary>
    Private _texto As String = ""
    ''' <summary>
    ''' True while the TextBox editor is shown over the current cell. The Text getter and MoveCelula
    ''' check it.
    ''' </summary>
    Private _editando As Boolean
    Private WithEvents _editor As TextBox
    ''' <summary>
    ''' The scrollbar's Value is the number of the top row: Minimum is 1, Maximum is Rows, and
    ''' AjustaBarra keeps it in step.
    ''' </summary>
    Private WithEvents _barra As VScrollBar
    Private _toolTip As New ToolTip()

    ''' <summary>The tooltip the cells' tips are shown with (the form may hand its own).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property ToolTip1 As ToolTip
        Get
            Return _toolTip
        End Get
        Set(value As ToolTip)
            _toolTip = value
        End Set
    End Property

    ''' <summary>
    ''' The cell (column, row) the tooltip was last set for. It starts at (-1, -1), so the first
    ''' mouse move always sets a tip. Checking it stops FetchToolTip from being raised on every
    ''' pixel of movement inside one cell.
    ''' </summary>
    Private _ultimaCelulaDica As Point = New Point(-1, -1)

    Public Event Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Implements ISUGrid.Fetch
    Public Event FetchUnBound(ByRef Row As Integer, ByRef Col As Short, ByRef BookMark As Object, ByRef Value As String) Implements ISUGrid.FetchUnBound
    Public Event FetchAttributes(ByVal Status As SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)
    Public Event FetchAttributesExt(ByVal Status As SUGridCellStatusFlags, ByVal Conteudo As String, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)
    Public Event FetchPicture(ByVal Row As Integer, ByVal Col As Short, ByRef wPicture As Image)
    Public Event FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Implements ISUGrid.FetchToolTip
    Public Event CellAttributes(ByVal Row As Integer, ByVal Col As Short)
    Public Event CellChange() Implements ISUGrid.CellChange
    ''' <summary>
    ''' A handler may change Row and Col, and MoveCelula then goes to the changed cell. Proxima is
    ''' True for forward moves (Down, Right, Tab, PageDown, End).
    ''' </summary>
    Public Event CellWillChange(ByRef Row As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
    Public Event CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Implements ISUGrid.CellValidate
    Public Event CellDrag(ByVal Row As Integer, ByVal Col As Short)
    Public Event ButtonClick() Implements ISUGrid.ButtonClick
    Public Event ButtonClickExt(ByVal Col As Short)
    Public Event ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short)
    Public Event ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Implements ISUGrid.ClickOnPoint
    Public Event DblClick()
    Public Event DblClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short)
    Public Event RowChange() Implements ISUGrid.RowChange
    Public Event ColumnChange()
    Public Event TopRowChange()
    Public Event RowInsert(ByVal Row As Integer) Implements ISUGrid.RowInsert
    Public Event RowDelete(ByVal Row As Integer) Implements ISUGrid.RowDelete
    Public Event ItemMenuClick(ByVal ItemMenu As Short)
    Public Event LayoutFinished()
    Public Event Leaving(ByVal Motivo As SUGridExitReason, ByRef Cancel As Boolean)
    Public Event Validate(ByRef Cancel As Boolean)
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)
    Public Shadows Event KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event DragDrop(ByRef Source As Control, ByRef X As Single, ByRef Y As Single)
    Public Shadows Event DragOver(ByRef Source As Control, ByRef X As Single, ByRef Y As Single, ByRef State As Short)

    Public Sub New()
        MyBase.New()
        ' The grid paints all of itself with double buffering, and Selectable lets it take focus
        ' so that it gets the keys.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
        BackColor = SystemColors.Window
        AllowDrop = True
        ' The scrollbar stays hidden until AjustaBarra finds more rows than fit.
        _barra = New VScrollBar With {.Dock = DockStyle.Right, .Minimum = 1, .Maximum = 1, .Visible = False}
        Controls.Add(_barra)
        ' The editor is a borderless TextBox, a child of the grid. EditCell moves it over the cell
        ' being edited and shows it.
        _editor = New TextBox With {.Visible = False, .BorderStyle = BorderStyle.None}
        Controls.Add(_editor)
    End Sub

#Region "Properties"
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Layouts As SUGridLayouts
        Get
            Return _layouts
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property LayoutIndex As Integer
        Get
            Return _layoutIndex
        End Get
        Set(value As Integer)
            _layoutIndex = value
            Redesenha()
        End Set
    End Property

    Private ReadOnly Property Layout As SUGridLayout
        Get
            ' The getter makes sure at least one layout exists, so Columns and Column never index
            ' an empty collection. Reading Layout can therefore add a layout.
            If _layouts.Count = 0 Then _layouts.Add(New SUGridLayout)
            ' _layoutIndex counts from 0 and is clamped into range here, and 1 is added because
            ' the collection's items are numbered from 1. Example: index 5 with 2 layouts gives
            ' Min(5, 1) = 1, so item 2; index -1 gives item 1.
            Return _layouts(Math.Max(0, Math.Min(_layoutIndex, _layouts.Count - 1)) + 1)
        End Get
    End Property

    Public Property UserLayout As Boolean
    Public Property RemoveEmptyRowOnExit As Boolean
    Public Property KeyPreview As Boolean
    Public Property Editable As Boolean
    Public Property ExitMode As SUGridSelectionExitMode = SUGridSelectionExitMode.ExitGrid Implements ISUGrid.ExitMode
    Public Property LinesPerRow As Short = 1
    Public Property ExtendLastColumn As Boolean Implements ISUGrid.ExtendLastColumn
    ''' <summary>The point (twips) that RowAtPoint and ColumnAtPoint look at.</summary>
    Public Property PointX As Single
    Public Property PointY As Single
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property RefreshRow As Integer
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property RefreshColumn As Integer Implements ISUGrid.RefreshColumn

    ''' <summary>False holds the painting while many changes are made.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Draw As Boolean
        Get
            Return _draw
        End Get
        Set(value As Boolean)
            _draw = value
            If value Then Redesenha()
        End Set
    End Property

    ''' <summary>A caption line above the column titles ("" for none).</summary>
    Public Property Header As String
        Get
            Return _header
        End Get
        Set(value As String)
            _header = If(value, "")
            Redesenha()
        End Set
    End Property

    Public Property HeaderVisible As Boolean
        Get
            Return _headerVisible
        End Get
        Set(value As Boolean)
            _headerVisible = value
            Redesenha()
        End Set
    End Property

    ''' <summary>Number of rows; the current row is kept within it.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Rows As Integer
        Get
            Return _rows
        End Get
        Set(value As Integer)
            ' Any open edit is dropped without CellValidate, because the row being edited may no
            ' longer exist.
            FechaEditor(False)
            _rows = Math.Max(0, value)
            ' The current row and the top row are pulled inside the new count. Example: going from
            ' 50 rows to 10 with row 30 current and top row 40 leaves row 10 current and top row
            ' 10. Going to 0 rows leaves row 0 and top row 1.
            If _rowIndex > _rows Then _rowIndex = _rows
            If _topRow > Math.Max(1, _rows) Then _topRow = Math.Max(1, _rows)
            AjustaBarra()
            Redesenha()
        End Set
    End Property

    ''' <summary>Number of columns of the current layout; more are added blank, the extra removed.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Columns As Integer
        Get
            Return Layout.Columns.Count
        End Get
        Set(value As Integer)
            ' Missing columns are added as blank SUGridColumn objects, and extra columns are
            ' removed from the end. A negative value removes them all.
            While Layout.Columns.Count < value
                Layout.Columns.Add(New SUGridColumn)
            End While
            While Layout.Columns.Count > Math.Max(0, value)
                Layout.Columns.RemoveAt(Layout.Columns.Count - 1)
            End While
            ' The current column is pulled back to the new count.
            If _colIndex > value Then _colIndex = value
            Redesenha()
        End Set
    End Property

    Public Function Column(ByVal Index As Integer) As SUGridColumn
        Dim c = Layout.Columns(Index)
        ' Each access sets the column's Grade to this grid, so a column always points back to the
        ' grid it was fetched from.
        c.Grade = Me
        Return c
    End Function

    ''' <summary>The columns of the current layout (Item 1-based, as Column(Index)).</summary>
    Public Function Column() As SUGridColumns Implements ISUGrid.Column
        ' Sets Grade on every column before the collection is handed out, as Column(Index) does
        ' for one.
        For Each c In Layout.Columns
            c.Grade = Me
        Next
        Return Layout.Columns
    End Function

    ''' <summary>The current row (1-based, 0 for none); changing it raises RowChange.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property RowIndex As Integer
        Get
            Return _rowIndex
        End Get
        Set(value As Integer)
            ' The setter goes through MoveCelula, so the value is clamped, an open edit is
            ' validated first, CellWillChange may cancel or redirect the move, and the row is
            ' scrolled into view.
            MoveCelula(value, _colIndex, False)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnIndex As Integer
        Get
            Return _colIndex
        End Get
        Set(value As Integer)
            MoveCelula(_rowIndex, value, False)
        End Set
    End Property

    ''' <summary>The first row shown.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TopRow As Integer
        Get
            Return _topRow
        End Get
        Set(value As Integer)
            ' The value is clamped so that the last page stays full. Example: with 100 rows and 20
            ' visible, the highest top row is 81, so 95 becomes 81 and 0 becomes 1. With fewer
            ' rows than fit, the top row is always 1.
            Dim novo = Math.Max(1, Math.Min(value, Math.Max(1, _rows - LinhasVisiveis() + 1)))
            If novo <> _topRow Then
                _topRow = novo
                ' Setting Value in code does not raise the scrollbar's Scroll event, so this does
                ' not call back into TopRow. The check on Maximum keeps Value inside the
                ' scrollbar's range.
                If _barra.Visible AndAlso _barra.Maximum >= novo Then _barra.Value = novo
                Redesenha()
                RaiseEvent TopRowChange()
            End If
        End Set
    End Property

    ''' <summary>The text of the current cell: what is being typed while editing, else the cell's text.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String Implements ISUGrid.Text
        Get
            ' The editor's text comes first, then the current cell's fetched text, and only with
            ' no current cell does the value stored by the setter come back.
            If _editando Then Return _editor.Text
            If _rowIndex > 0 AndAlso _colIndex > 0 Then Return CellText(_rowIndex, _colIndex)
            Return _texto
        End Get
        Set(value As String)
            ' The setter only stores the text. While a cell is current and not being edited, the
            ' getter still returns CellText, not this value.
            _texto = If(value, "")
            If _editando Then _editor.Text = _texto
        End Set
    End Property

    Public ReadOnly Property RowAtPoint As Integer
        Get
            ' PointY is turned into pixels, and LinhaNoPonto returns 0 above the rows or below the
            ' last row.
            Return LinhaNoPonto(VB6Support.TwipsToPixelsY(PointY))
        End Get
    End Property

    Public ReadOnly Property ColumnAtPoint As Short Implements ISUGrid.ColumnAtPoint
        Get
            ' Returns 0 when no shown column lies under PointX.
            Return CShort(ColunaNoPonto(VB6Support.TwipsToPixelsX(PointX)))
        End Get
    End Property
#End Region

#Region "Column properties by index"
    Public Property ColumnName(ByVal Index As Integer) As String
        Get
            ' Every per-index property here goes through Column(Index), so it reads or changes the
            ' current layout only.
            Return Column(Index).Name
        End Get
        Set(value As String)
            Column(Index).Name = value
        End Set
    End Property

    Public Property ColumnWidth(ByVal Index As Integer) As Short
        Get
            Return Column(Index).Width
        End Get
        Set(value As Short)
            Column(Index).Width = value
        End Set
    End Property

    Public Property ColumnVisible(ByVal Index As Integer) As Boolean
        Get
            Return Column(Index).Visible
        End Get
        Set(value As Boolean)
            Column(Index).Visible = value
            ' ColumnVisible repaints at once. The other setters in this region do not call
            ' Redesenha.
            Redesenha()
        End Set
    End Property

    Public Property ColumnAlign(ByVal Index As Integer) As SUGridAlignment
        Get
            Return Column(Index).Align
        End Get
        Set(value As SUGridAlignment)
            Column(Index).Align = value
        End Set
    End Property

    Public Property ColumnHeaderAlign(ByVal Index As Integer) As SUGridAlignment
        Get
            Return Column(Index).HeaderAlign
        End Get
        Set(value As SUGridAlignment)
            Column(Index).HeaderAlign = value
        End Set
    End Property

    Public Property ColumnDataType(ByVal Index As Integer) As SUGridColumnDataType
        Get
            Return Column(Index).DataType
        End Get
        Set(value As SUGridColumnDataType)
            Column(Index).DataType = value
        End Set
    End Property

    Public Property ColumnEditable(ByVal Index As Integer) As Boolean Implements ISUGrid.ColumnEditable
        Get
            Return Column(Index).Editable
        End Get
        Set(value As Boolean)
            Column(Index).Editable = value
        End Set
    End Property

    Public Property ColumnRequired(ByVal Index As Integer) As Boolean
        Get
            Return Column(Index).Required
        End Get
        Set(value As Boolean)
            Column(Index).Required = value
        End Set
    End Property

    Public Property ColumnMask(ByVal Index As Integer) As String
        Get
            Return Column(Index).Mask
        End Get
        Set(value As String)
            Column(Index).Mask = If(value, "")
        End Set
    End Property

    Public Property ColumnOrder(ByVal Index As Integer) As Integer
        Get
            Return Column(Index).Order
        End Get
        Set(value As Integer)
            Column(Index).Order = value
        End Set
    End Property

    Public Property ColumnButton(ByVal Index As Integer) As Boolean Implements ISUGrid.ColumnButton
        Get
            Return Column(Index).Button
        End Get
        Set(value As Boolean)
            Column(Index).Button = value
        End Set
    End Property

    Public Property ColumnCellAttrs(ByVal Index As Integer) As Boolean
        Get
            Return Column(Index).CellAttrs
        End Get
        Set(value As Boolean)
            Column(Index).CellAttrs = value
        End Set
    End Property

    Public Property ColumnToolTipType(ByVal Index As Integer) As SUGridToolTipType
        Get
            Return Column(Index).ToolTipType
        End Get
        Set(value As SUGridToolTipType)
            Column(Index).ToolTipType = value
        End Set
    End Property

    Public Property ColumnFontStyle(ByVal Index As Integer) As SUGridFontStyle Implements ISUGrid.ColumnFontStyle
        Get
            Return Column(Index).FontStyle
        End Get
        Set(value As SUGridFontStyle)
            Column(Index).FontStyle = value
        End Set
    End Property

    Public Property ColumnHeaderFontStyle(ByVal Index As Integer) As SUGridFontStyle Implements ISUGrid.ColumnHeaderFontStyle
        Get
            Return Column(Index).HeaderFontStyle
        End Get
        Set(value As SUGridFontStyle)
            Column(Index).HeaderFontStyle = value
        End Set
    End Property

    ''' <summary>Left edge of the column in twips (from the grid's left edge, after scrolling).</summary>
    Public ReadOnly Property ColumnRectLeft(ByVal Index As Integer) As Single
        Get
            ' Uses the same pixel left edge that painting and hit-testing use, turned into twips.
            Return VB6Support.PixelsToTwipsX(EsquerdaColuna(Index))
        End Get
    End Property

    ''' <summary>Width of the column in twips (0 when hidden).</summary>
    Public ReadOnly Property ColumnRectWidth(ByVal Index As Integer) As Single
        Get
            ' Gives 0 for a column that is hidden or for which Rolada is True. The last visible
            ' column includes its ExtendLastColumn widening.
            Return VB6Support.PixelsToTwipsX(LarguraColuna(Index))
        End Get
    End Property
#End Region

#Region "Geometry"
    Private ReadOnly Property AlturaLinha As Integer
        Get
            ' A row is the font height plus 4 pixels, times LinesPerRow (at least 1). Example: a
            ' font 13 pixels high with LinesPerRow 2 gives (13 + 4) × 2 = 34.
            Return (Font.Height + 4) * Math.Max(1, CInt(LinesPerRow))
        End Get
    End Property

    Private ReadOnly Property AlturaCabecalho As Integer
        Get
            ' The caption line counts only when Header is not empty, and the titles line only when
            ' HeaderVisible is True. Each line is the font height plus 4: 17, 34 or 0 for a
            ' 13-pixel font.
            Return If(_header <> "", Font.Height + 4, 0) + If(_headerVisible, Font.Height + 4, 0)
        End Get
    End Property

    Private Function LarguraColuna(ByVal Index As Integer) As Integer
        Dim c = Column(Index)
        ' A column that is hidden, or for which Rolada(Index) is True, takes no width and so is
        ' skipped when painting and hit-testing.
        If Not c.Visible OrElse Rolada(Index) Then Return 0
        ' The column's Width counts characters: the measured width of "a" times Width, plus 4.
        ' Example: "a" 7 pixels wide and Width 10 gives 74 pixels.
        Dim larg = TextRenderer.MeasureText("a", Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding).Width * c.Width + 4
        ' With ExtendLastColumn, the last visible column stretches to the right edge of the usable
        ' area, not under the scrollbar. It is never made narrower than its own width.
        If ExtendLastColumn AndAlso Index = UltimaColunaVisivel() Then
            larg = Math.Max(larg, AreaUtil().Width - EsquerdaColuna(Index))
        End If
        Return larg
    End Function

    Private Function UltimaColunaVisivel() As Integer
        ' Scans from the right, so the first visible column found is the last one. Returns 0 when
        ' every column is hidden.
        For i = Columns To 1 Step -1
            If Column(i).Visible Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Adds up the widths of the columns before Index. The unextended width gives the same sum,
    ''' because only the last visible column is ever widened. It also avoids a loop, since
    ''' LarguraColuna calls EsquerdaColuna for that column.
    ''' </summary>
    Private Function EsquerdaColuna(ByVal Index As Integer) As Integer
        Dim x = 0
        For i = 1 To Index - 1
            x += If(Column(i).Visible AndAlso Not Rolada(i), LarguraColunaSemExtensao(i), 0)
        Next
        Return x
    End Function

    Private Function LarguraColunaSemExtensao(ByVal Index As Integer) As Integer
        ' Uses the same formula as LarguraColuna, without the checks for visibility or extension.
        Return TextRenderer.MeasureText("a", Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding).Width * Column(Index).Width + 4
    End Function

    Private Function AreaUtil() As Rectangle
        ' The client area minus the scrollbar's width while the scrollbar is shown. Header lines,
        ' cells and the extended column all stay inside it.
        Return New Rectangle(0, 0, ClientSize.Width - If(_barra.Visible, _barra.Width, 0), ClientSize.Height)
    End Function

    Private Function LinhasVisiveis() As Integer
        ' The number of whole rows that fit below the header, at least 1. Example: a client 200
        ' pixels high, a 34-pixel header and 17-pixel rows give 166 \ 17 = 9.
        Return Math.Max(1, (ClientSize.Height - AlturaCabecalho) \ Math.Max(1, AlturaLinha))
    End Function

    Private Function LinhaNoPonto(ByVal y As Integer) As Integer
        If y < AlturaCabecalho Then Return 0
        ' Example: a 34-pixel header, 17-pixel rows, top row 10 and y = 60 give 10 + 26 \ 17 = 11.
        ' Results outside 1..Rows become 0.
        Dim linha = _topRow + (y - AlturaCabecalho) \ AlturaLinha
        Return If(linha >= 1 AndAlso linha <= _rows, linha, 0)
    End Function

    Private Function ColunaNoPonto(ByVal x As Integer) As Integer
        For i = 1 To Columns
            Dim esq = EsquerdaColuna(i), larg = LarguraColuna(i)
            ' The first column whose span holds x wins. Columns with no width are never hit.
            If larg > 0 AndAlso x >= esq AndAlso x < esq + larg Then Return i
        Next
        Return 0
    End Function

    ''' <summary>The rectangle of a cell in pixels.</summary>
    Public Function CellBounds(ByVal Row As Integer, ByVal Col As Integer) As Rectangle
        ' Rows are placed relative to the top row, so a row above it gets a negative Y. Width
        ' follows LarguraColuna, so a hidden column gives an empty rectangle.
        Return New Rectangle(EsquerdaColuna(Col), AlturaCabecalho + (Row - _topRow) * AlturaLinha, LarguraColuna(Col), AlturaLinha)
    End Function
#End Region

#Region "Content"
    ''' <summary>The text the grid shows in a cell: Fetch's value (then FetchUnBound's), with
    ''' the column's value list applied.</summary>
    Public Function CellText(ByVal Row As Integer, ByVal Col As Integer) As String
        Dim valor As String = ""
        ' Row and column are copied into locals, so the caller's arguments stay as they were. The
        ' same locals go on to FetchUnBound.
        Dim r = Row, c = CShort(Col)
        RaiseEvent Fetch(r, c, valor)
        Dim marcador As Object = Row
        ' FetchUnBound gets the row number as its bookmark, along with the value Fetch left in
        ' valor, and may replace it. A Nothing left by the handlers becomes "".
        RaiseEvent FetchUnBound(r, c, marcador, valor)
        Return Column(Col).Traduz(If(valor, ""))
    End Function

    Public Overloads Sub Refresh(ByVal Flags As Integer)
        ' Only the flag equal to sugGridRefreshIconHeaderDefault raises LayoutFinished. Any flag
        ' leads to a repaint.
        If Flags = modSUInformacoes.sugGridRefreshIconHeaderDefault Then RaiseEvent LayoutFinished()
        Redesenha()
    End Sub

    Public Overrides Sub Refresh()
        ' With Draw False, OnPaint returns before drawing anything, even after the base Refresh.
        Redesenha()
        MyBase.Refresh()
    End Sub

    Private Sub Redesenha()
        ' Every property that changes what is shown calls this, so Draw False holds all repaints
        ' until Draw is set back to True.
        If _draw Then Invalidate()
    End Sub

    Private Sub AjustaBarra()
        Dim visiveis = LinhasVisiveis()
        ' The scrollbar is shown only when the rows do not all fit and VertScrollBar is not None.
        _barra.Visible = _rows > visiveis AndAlso VertScrollBar <> SUGridScrollBar.None
        If _barra.Visible Then
            _barra.Minimum = 1
            ' With LargeChange equal to the visible rows, the user can scroll to at most Rows -
            ' visible + 1. This is the same limit that TopRow clamps to: 100 rows with 20 visible
            ' gives 81.
            _barra.LargeChange = visiveis
            _barra.Maximum = _rows
            _barra.Value = Math.Max(1, Math.Min(_topRow, _rows))
        End If
    End Sub

    Private Sub _barra_Scroll(sender As Object, e As ScrollEventArgs) Handles _barra.Scroll
        ' The user's scroll goes through TopRow, which clamps it, repaints and raises
        ' TopRowChange.
        TopRow = e.NewValue
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' A new height changes how many rows fit, so the scrollbar is checked again.
        AjustaBarra()
        Redesenha()
    End Sub

    Private Shared Function Alinhamento(ByVal a As SUGridAlignment) As TextFormatFlags
        Select Case a
            Case SUGridAlignment.sugAlignRight : Return TextFormatFlags.Right
            Case SUGridAlignment.sugAlignCenter : Return TextFormatFlags.HorizontalCenter
            Case Else : Return TextFormatFlags.Left
        End Select
    End Function

    Private Function FonteCom(ByVal estilo As SUGridFontStyle) As Font
        ' The SUGridFontStyle value is used as FontStyle bits as it stands. Each call makes a new
        ' Font, and callers dispose of it with Using.
        Return New Font(Font, CType(CInt(estilo), FontStyle))
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' With Draw False, painting stops here and nothing is drawn.
        If Not _draw Then Exit Sub
        Dim g = e.Graphics
        Dim area = AreaUtil()
        g.Clear(BackColor)
        Dim y = 0
        ' The caption line spans the usable width on the Control colour, and y moves below it for
        ' the titles.
        If _header <> "" Then
            Dim r As New Rectangle(0, 0, area.Width, Font.Height + 4)
            g.FillRectangle(SystemBrushes.Control, r)
            TextRenderer.DrawText(g, _header, Font, r, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            y += r.Height
        End If
        If _headerVisible Then
            For i = 1 To Columns
                Dim larg = LarguraColuna(i)
                ' Columns with no width (hidden, or Rolada) get no title cell.
                If larg = 0 Then Continue For
                Dim r As New Rectangle(EsquerdaColuna(i), y, larg, Font.Height + 4)
                Using fundoTitulo As New SolidBrush(_headerBack)
                    g.FillRectangle(fundoTitulo, r)
                End Using
                g.DrawRectangle(SystemPens.ControlDark, r)
                Using f = FonteCom(Column(i).HeaderFontStyle)
                    TextRenderer.DrawText(g, Column(i).Titulo, f, r, _headerFore, Alinhamento(Column(i).HeaderAlign) Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                End Using
            Next
        End If
        ' One row more than fit is drawn, so a bottom row that is only partly shown still appears.
        ' The count is capped at Rows, and with no rows the loop does not run.
        Dim ultima = Math.Min(_rows, _topRow + LinhasVisiveis())
        For linha = _topRow To ultima
            For col = 1 To Columns
                If LarguraColuna(col) > 0 Then PintaCelula(g, linha, col)
            Next
        Next
        ' The base call raises Paint after the grid has drawn, so a Paint handler draws on top of
        ' the cells.
        MyBase.OnPaint(e)
    End Sub

    Private Sub PintaCelula(ByVal g As Graphics, ByVal linha As Integer, ByVal col As Integer)
        Dim r = CellBounds(linha, col)
        Dim texto = CellText(linha, col)
        ' The status passed to FetchAttributes: CurrentRow for every cell of the current row,
        ' CurrentCell too for the current cell itself.
        Dim status As SUGridCellStatusFlags = SUGridCellStatusFlags.None
        If linha = _rowIndex Then status = status Or SUGridCellStatusFlags.CurrentRow
        If linha = _rowIndex AndAlso col = _colIndex Then status = status Or SUGridCellStatusFlags.CurrentCell
        ' What MarqueeStyle highlights: the whole current row, only the current cell, or nothing.
        Dim atual As Boolean
        Select Case _marquee
            Case SUGridMarqueeStyle.HighlightRow, SUGridMarqueeStyle.HighlightRowRaiseCell : atual = (linha = _rowIndex)
            Case SUGridMarqueeStyle.HighlightCell : atual = (linha = _rowIndex AndAlso col = _colIndex)
            Case Else : atual = False
        End Select
        ' A highlighted cell uses the selection colours while the grid holds focus. Without focus
        ' it uses InactiveForeColor or InactiveBackColor, when those are set. Other cells use the
        ' column's BackColor, or the grid's when the column has none.
        Dim semFoco = atual AndAlso Not ContainsFocus
        Dim corFrente = If(atual, If(semFoco AndAlso Not InactiveForeColor.IsEmpty, InactiveForeColor, _selFore), ForeColor)
        Dim corFundo = If(atual, If(semFoco AndAlso Not InactiveBackColor.IsEmpty, InactiveBackColor, _selBack), If(Column(col).BackColor.IsEmpty, BackColor, Column(col).BackColor))
        ' The colours become OLE integers because FetchAttributes hands them ByRef as Integers.
        ' They are turned back into Colors when drawing.
        Dim frente As Integer = VB6Support.ToOleColor6(corFrente)
        Dim fundo As Integer = VB6Support.ToOleColor6(corFundo)
        Dim estilo = Column(col).FontStyle
        ' Only columns with CellAttrs raise the attribute events. FetchAttributesExt gets the
        ' colours and style that FetchAttributes left, plus the cell's text.
        If Column(col).CellAttrs Then
            RaiseEvent FetchAttributes(status, 0S, linha, CShort(col), frente, fundo, estilo)
            RaiseEvent FetchAttributesExt(status, texto, linha, CShort(col), frente, fundo, estilo)
            _referenceRow = 0
        End If
        ' Numeric text in a ThousandDelimiter column that is not DoNotFormat is regrouped in the
        ' pt-BR form, with up to 10 decimals. Example: "1234567" becomes "1.234.567".
        If Column(col).ThousandDelimiter AndAlso Not Column(col).DoNotFormat AndAlso texto <> "" AndAlso IsNumeric(texto) Then
            texto = CDec(texto).ToString("#,##0.##########", Globalization.CultureInfo.GetCultureInfo("pt-BR"))
        End If
        Using pincel As New SolidBrush(VB6Support.FromOleColor6(fundo))
            g.FillRectangle(pincel, r)
        End Using
        g.DrawRectangle(SystemPens.ControlLight, r)
        If Column(col).DataType = SUGridColumnDataType.sugPicture Then
            Dim imagem As Image = Nothing
            RaiseEvent FetchPicture(linha, CShort(col), imagem)
            ' A picture is centred at its own size, not scaled, and no text is drawn in a picture
            ' column. Nothing is drawn when the handler leaves Nothing.
            If imagem IsNot Nothing Then g.DrawImage(imagem, r.X + (r.Width - imagem.Width) \ 2, r.Y + (r.Height - imagem.Height) \ 2, imagem.Width, imagem.Height)
        Else
            Using f = FonteCom(estilo)
                TextRenderer.DrawText(g, texto, f, r, VB6Support.FromOleColor6(frente), Alinhamento(Column(col).Align) Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
        End If
        If linha = _rowIndex AndAlso col = _colIndex Then
            ' Draws the current cell's border for the marquee style. HighlightRowRaiseCell gets
            ' both the highlighted row and a solid 2-pixel border.
            Select Case _marquee
                Case SUGridMarqueeStyle.DottedCellBorder : ControlPaint.DrawFocusRectangle(g, r)
                Case SUGridMarqueeStyle.SolidCellBorder, SUGridMarqueeStyle.HighlightRowRaiseCell
                    Using caneta As New Pen(ForeColor, 2)
                        g.DrawRectangle(caneta, r.X + 1, r.Y + 1, r.Width - 2, r.Height - 2)
                    End Using
            End Select
        End If
    End Sub
#End Region

#Region "Moving and editing"
    ''' <summary>Makes (row, col) current: CellWillChange may cancel; RowChange and ColumnChange
    ''' follow; the row is scrolled into view.</summary>
    Private Function MoveCelula(ByVal linha As Integer, ByVal col As Integer, ByVal proxima As Boolean) As Boolean
        ' Rows are clamped to 0..Rows and columns to 0..Columns, where 0 means no current cell.
        linha = Math.Max(0, Math.Min(linha, _rows))
        col = Math.Max(0, Math.Min(col, Columns))
        ' Moving to the cell that is already current raises no event.
        If linha = _rowIndex AndAlso col = _colIndex Then Return True
        ' An open edit must pass CellValidate first. If it is cancelled, the move is dropped and
        ' the function returns False.
        If _editando AndAlso Not FechaEditor(True) Then Return False
        Dim cancela = False
        Dim l = linha, c = CShort(col)
        RaiseEvent CellWillChange(l, c, proxima, cancela)
        If cancela Then Return False
        ' Both changes are judged against the cell the handler may have redirected the move to.
        ' That cell is used without further clamping.
        Dim mudouLinha = (l <> _rowIndex), mudouColuna = (c <> _colIndex)
        _rowIndex = l : _colIndex = c
        If _rowIndex > 0 Then
            ' Scrolls the new row into view. Example: with 20 rows visible and top row 1, moving
            ' to row 25 sets the top row to 6.
            If _rowIndex < _topRow Then
                TopRow = _rowIndex
            ElseIf _rowIndex >= _topRow + LinhasVisiveis() Then
                TopRow = _rowIndex - LinhasVisiveis() + 1
            End If
        End If
        Redesenha()
        ' These events come after the new position is stored, so handlers read the new RowIndex
        ' and ColumnIndex.
        If mudouLinha Then RaiseEvent RowChange()
        If mudouColuna Then RaiseEvent ColumnChange()
        Return True
    End Function

    Private Function PodeEditar() As Boolean
        ' Editing needs an Editable grid, a current cell, and a column that is editable, visible
        ' and not a picture column.
        Return Editable AndAlso _rowIndex > 0 AndAlso _colIndex > 0 AndAlso Column(_colIndex).Editable AndAlso Column(_colIndex).Visible AndAlso Column(_colIndex).DataType <> SUGridColumnDataType.sugPicture
    End Function

    ''' <summary>Starts editing the current cell with its text (or with the key typed).</summary>
    Public Sub EditCell(Optional ByVal textoInicial As String = Nothing)
        If Not PodeEditar() Then Exit Sub
        ' With no starting text, or with a single typed character, AbreLista is tried first. When
        ' it returns True, the TextBox editor is not opened.
        If (textoInicial Is Nothing OrElse textoInicial.Length = 1) AndAlso AbreLista() Then Exit Sub
        _editor.MaxLength = Column(_colIndex).Length
        _editor.Bounds = CellBounds(_rowIndex, _colIndex)
        _editor.Font = Font
        ' A typed character replaces the cell's text. Otherwise the editor starts with the current
        ' text, and the caret is placed at the end.
        _editor.Text = If(textoInicial, CellText(_rowIndex, _colIndex))
        _editor.Visible = True
        _editando = True
        _editor.Focus()
        _editor.SelectionStart = _editor.TextLength
    End Sub

    ''' <summary>Ends editing: with parGrava the value goes through CellValidate (which may
    ''' cancel, keeping the editor open) and CellChange.</summary>
    Private Function FechaEditor(ByVal parGrava As Boolean) As Boolean
        ' With nothing being edited, the function reports success so that callers such as
        ' MoveCelula go on.
        If Not _editando Then Return True
        If parGrava Then
            Dim cancela = False
            Dim l = _rowIndex, c = CShort(_colIndex), valor = _editor.Text
            ' The handler may change the value or cancel. A cancel returns False and leaves the
            ' editor open with its text.
            RaiseEvent CellValidate(l, c, valor, cancela)
            If cancela Then Return False
            ' The validated value is stored only in _texto. The cell shows whatever Fetch returns
            ' the next time it is drawn.
            _texto = valor
        End If
        ' _editando is cleared before focus goes back to the grid. Moving focus raises the
        ' editor's Leave, and the call it makes back into this function then returns at once.
        _editando = False
        _editor.Visible = False
        If parGrava Then RaiseEvent CellChange()
        ' Focus goes back to the grid so that the next keys reach its navigation.
        If CanFocus Then Focus()
        Redesenha()
        Return True
    End Function

    Private Sub _editor_KeyDown(sender As Object, e As KeyEventArgs) Handles _editor.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key stops it from reaching the TextBox after the editor has been
                ' closed.
                e.SuppressKeyPress = True
                FechaEditor(True)
            Case Keys.Escape
                e.SuppressKeyPress = True
                FechaEditor(False)
            Case Keys.Tab, Keys.Up, Keys.Down
                e.SuppressKeyPress = True
                ' Tab, Up and Down save first, and the move is made only when CellValidate has not
                ' cancelled. _movendo stays True for that span and is reset even if a handler
                ' throws.
                _movendo = True
                Try
                    If FechaEditor(True) Then Navega(e.KeyCode, e.Shift)
                Finally
                    _movendo = False
                End Try
        End Select
    End Sub

    Private Sub _editor_Leave(sender As Object, e As EventArgs) Handles _editor.Leave
        ' Leaving the editor, for example by clicking elsewhere, saves through CellValidate. A
        ' cancel keeps the editor open.
        FechaEditor(True)
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            ' Marks the navigation keys as input for the grid, so the form does not use them to
            ' move focus or to press a default button.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Tab, Keys.Enter, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' A KeyDown handler may set KeyCode to 0 to drop the key, or change it. Navega then acts
        ' on the changed code.
        Dim codigo As Short = CShort(e.KeyCode), shift As Short = SUCommandButton.Shift6()
        RaiseEvent KeyDown(codigo, shift)
        If codigo = 0 Then
            e.Handled = True : e.SuppressKeyPress = True
            Exit Sub
        End If
        ' F2 is checked against the original key, so a handler's change does not affect it.
        If e.KeyCode = Keys.F2 Then
            EditCell()
        ElseIf Navega(CType(codigo, Keys), e.Shift) Then
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        Dim codigo As Short = CShort(e.KeyCode), shift As Short = SUCommandButton.Shift6()
        RaiseEvent KeyUp(codigo, shift)
        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim ascii As Short = CShort(AscW(e.KeyChar))
        RaiseEvent KeyPress(ascii)
        ' A printable character opens the editor with that character. Control characters such as
        ' Enter, Backspace and Escape do not, and a handler that sets KeyAscii to 0 stops it.
        If ascii <> 0 AndAlso Not Char.IsControl(ChrW(ascii)) AndAlso PodeEditar() Then
            EditCell(ChrW(ascii).ToString())
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub

    ''' <summary>Moves the current cell for a navigation key; True when the key was one.</summary>
    Private Function Navega(ByVal tecla As Keys, ByVal comShift As Boolean) As Boolean
        ' With no current cell, moves are counted from row 1 and column 1.
        Dim linha = Math.Max(1, _rowIndex), col = Math.Max(1, _colIndex)
        Select Case tecla
            ' Down with no current row goes to row 1. Up with none goes to row 1 as well, since
            ' Max(1, -1) = 1.
            Case Keys.Down : If _rows > 0 Then MoveCelula(Math.Min(_rows, If(_rowIndex = 0, 1, _rowIndex + 1)), col, True)
            Case Keys.Up : If _rows > 0 Then MoveCelula(Math.Max(1, _rowIndex - 1), col, False)
            ' Moves a page at a time. Example: from row 5 with 20 visible, PageDown goes to row
            ' 25, capped at Rows.
            Case Keys.PageDown : If _rows > 0 Then MoveCelula(Math.Min(_rows, linha + LinhasVisiveis()), col, True)
            Case Keys.PageUp : If _rows > 0 Then MoveCelula(Math.Max(1, linha - LinhasVisiveis()), col, False)
            Case Keys.Home : If _rows > 0 Then MoveCelula(1, col, False)
            Case Keys.End : If _rows > 0 Then MoveCelula(_rows, col, True)
            ' Right and Left skip hidden columns and stay put at the edge of the row.
            Case Keys.Right : If _rows > 0 Then MoveCelula(linha, ProximaColuna(col, 1), True)
            Case Keys.Left : If _rows > 0 Then MoveCelula(linha, ProximaColuna(col, -1), False)
            Case Keys.Tab, Keys.Enter
                ' When AllowTabs is False, Tab does not move inside the grid: focus passes to the
                ' next control on the parent, or the previous one with Shift.
                If tecla = Keys.Tab AndAlso Not AllowTabs Then
                    If Parent IsNot Nothing Then Parent.SelectNextControl(Me, Not comShift, True, True, True)
                    Return True
                End If
                Dim passo = If(comShift, -1, 1)
                Dim prox = ProximaColuna(col, passo)
                ' ProximaColuna returning the same column, or one on the wrong side, means no
                ' visible column is left that way. The move then wraps to the next or previous
                ' row.
                If prox = col OrElse (passo > 0 AndAlso prox < col) OrElse (passo < 0 AndAlso prox > col) Then
                    Dim proxLinha = linha + passo
                    If proxLinha < 1 OrElse proxLinha > _rows Then
                        ' Past the last or the first row, WrapAround goes to the first cell of row
                        ' 1 or the last cell of the last row. Otherwise Leaving is raised with the
                        ' reason, and unless it is cancelled focus moves to the next control.
                        If ExitMode = SUGridSelectionExitMode.WrapAround AndAlso _rows > 0 Then
                            MoveCelula(If(passo > 0, 1, _rows), If(passo > 0, ProximaColuna(0, 1), ProximaColuna(Columns + 1, -1)), passo > 0)
                        Else
                            Dim cancela = False
                            RaiseEvent Leaving(If(tecla = Keys.Enter, SUGridExitReason.Enter, If(comShift, SUGridExitReason.ShiftTab, SUGridExitReason.Tab)), cancela)
                            If Not cancela AndAlso Parent IsNot Nothing Then CType(Parent, Control).SelectNextControl(Me, Not comShift, True, True, True)
                        End If
                    Else
                        ' ProximaColuna(0, 1) gives the first visible column and
                        ' ProximaColuna(Columns + 1, -1) the last.
                        MoveCelula(proxLinha, If(passo > 0, ProximaColuna(0, 1), ProximaColuna(Columns + 1, -1)), passo > 0)
                    End If
                Else
                    MoveCelula(linha, prox, passo > 0)
                End If
            Case Else
                ' Other keys return False, so OnKeyDown leaves them unhandled.
                Return False
        End Select
        Return True
    End Function

    Private Function ProximaColuna(ByVal col As Integer, ByVal passo As Integer) As Integer
        ' Walks one column at a time and skips hidden columns. Example: from column 2, step +1,
        ' with column 3 hidden and column 4 shown, the result is 4. When no visible column is
        ' found, the start column is returned, clamped into 1..Columns.
        Dim c = col + passo
        While c >= 1 AndAlso c <= Columns
            If Column(c).Visible Then Return c
            c += passo
        End While
        Return If(col >= 1 AndAlso col <= Columns, col, Math.Max(1, Math.Min(Columns, col)))
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' The grid takes focus on a click so that keys typed afterwards reach it.
        If Not Focused AndAlso CanFocus Then Focus()
        Dim linha = LinhaNoPonto(e.Y), col = ColunaNoPonto(e.X)
        Dim botao = SUCommandButton.Botao6(e.Button)
        Dim cancela = False
        ' ClickOnPoint comes before any move and may cancel all of it, ClickExt too. Row and
        ' column are 0 outside the cells.
        RaiseEvent ClickOnPoint(linha, CShort(col), botao, cancela)
        If cancela Then Exit Sub
        If linha > 0 AndAlso col > 0 Then
            ' CicloDaLista runs only for the left button and only when the move succeeded,
            ' including the case of a click on the current cell.
            If MoveCelula(linha, col, False) AndAlso e.Button = MouseButtons.Left Then CicloDaLista(linha, col)
            ' The cell's button is its rightmost 16 pixels, in a column with Button set.
            If Column(col).Button AndAlso e.X > CellBounds(linha, col).Right - 16 Then
                RaiseEvent ButtonClick()
                RaiseEvent ButtonClickExt(CShort(col))
            End If
        End If
        ' ClickExt is raised for every press that was not cancelled, including presses on the
        ' header or on empty space, where row and column are 0.
        RaiseEvent ClickExt(linha, CShort(col), botao)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' MostraMenu is called with the mouse arguments before MouseUp is raised.
        MostraMenu(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseUp(b, s, x, y)
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim linha = LinhaNoPonto(e.Y), col = ColunaNoPonto(e.X)
        RaiseEvent DblClick()
        RaiseEvent DblClickExt(linha, CShort(col), SUCommandButton.Botao6(e.Button))
    End Sub

    ''' <summary>The surface of the cells as the VB6 grid had it, the size of the grid: the grid
    ''' draws itself and reports the mouse moving over it through this picture box's MouseMove
    ''' (x, y in twips from the grid's corner).</summary>
    Private ReadOnly Property picGrid As SUPictureBox
        Get
            ' The picture box is made on first use and resized to the client area on each access.
            ' It is not added to the grid's controls.
            If _picGrid Is Nothing Then _picGrid = New SUPictureBox()
            _picGrid.Size = ClientSize
            Return _picGrid
        End Get
    End Property
    Private _picGrid As SUPictureBox

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseMove(b, s, x, y)
        ' Movement is passed on only once something has read picGrid and so created the box.
        If _picGrid IsNot Nothing Then picGrid.MoveMouse(e)
        Dim linha = LinhaNoPonto(e.Y), col = ColunaNoPonto(e.X)
        Dim celula As New Point(col, linha)
        ' The rest runs only when the mouse enters a different cell.
        If celula = _ultimaCelulaDica Then Exit Sub
        _ultimaCelulaDica = celula
        If linha > 0 AndAlso col > 0 AndAlso Column(col).ToolTipType <> SUGridToolTipType.None Then
            Dim texto = CellText(linha, col)
            Dim dica = texto
            ' The tip starts as the cell's own text, and FetchToolTip may replace it. Columns
            ' whose ToolTipType is None clear the tip instead.
            RaiseEvent FetchToolTip(linha, CShort(col), texto, dica)
            _toolTip.SetToolTip(Me, dica)
        Else
            _toolTip.SetToolTip(Me, "")
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Each wheel event moves three rows: up for a positive Delta, down for a negative one,
        ' whatever its size. Example: Delta 120 with top row 10 sets 7, and TopRow clamps the
        ' result.
        TopRow = _topRow - Math.Sign(e.Delta) * 3
    End Sub

    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        ' Starts from any cancel already set. An open edit that fails CellValidate also cancels,
        ' and the Validate handler has the final say either way.
        Dim cancela = e.Cancel
        If _editando AndAlso Not FechaEditor(True) Then cancela = True
        RaiseEvent Validate(cancela)
        e.Cancel = cancela
        MyBase.OnValidating(e)
    End Sub

    ''' <summary>The picture the mouse shows while the grid is dragged (Drag).</summary>
    Public Property DragIcon As Image

    ''' <summary>VB6 Drag: 1 (vbBeginDrag) drags the grid until the mouse is let go.</summary>
    Public Sub Drag(Optional ByVal Action As Integer = VBRUN.DragConstants.vbBeginDrag)
        ' VB6Support.Drag6 does the dragging with the given action.
        VB6Support.Drag6(Me, Action)
    End Sub

    Protected Overrides Sub OnGiveFeedback(gfbevent As GiveFeedbackEventArgs)
        MyBase.OnGiveFeedback(gfbevent)
        ' During a drag, the mouse picture comes from DragIcon through SUArrasto.MostraIcone.
        SUArrasto.MostraIcone(DragIcon, gfbevent)
    End Sub

    Protected Overrides Sub OnDragDrop(drgevent As DragEventArgs)
        MyBase.OnDragDrop(drgevent)
        Dim origem = SUArrasto.Origem(drgevent)
        ' The drop point is given to handlers in twips, relative to the grid.
        Dim p = SUArrasto.PontoTwips(Me, drgevent), x = p.X, y = p.Y
        RaiseEvent DragDrop(origem, x, y)
    End Sub

    Protected Overrides Sub OnDragOver(drgevent As DragEventArgs)
        MyBase.OnDragOver(drgevent)
        ' The drag is accepted before DragOver is raised. State 2 is VB6's vbOver, for a source
        ' moving over the grid.
        SUArrasto.Aceita(drgevent)
        Dim origem = SUArrasto.Origem(drgevent)
        Dim p = SUArrasto.PontoTwips(Me, drgevent), x = p.X, y = p.Y
        Dim estado As Short = 2
        RaiseEvent DragOver(origem, x, y, estado)
    End Sub

    ''' <summary>Inserts a row after the last one (Rows grows by one) and reports it.</summary>
    Public Sub InsertRow()
        ' Goes through the Rows setter, which closes any edit without saving and repaints.
        ' RowInsert then gets the new count, which is the new row's number.
        Rows = _rows + 1
        RaiseEvent RowInsert(_rows)
    End Sub

    ''' <summary>Removes the current row and reports it.</summary>
    Public Sub DeleteRow()
        ' Does nothing when there is no current row.
        If _rowIndex < 1 Then Exit Sub
        Dim linha = _rowIndex
        ' The grid holds only a count, so lowering it drops the last row number. RowDelete reports
        ' which row was current, and the program removes that row from its own data.
        Rows = _rows - 1
        RaiseEvent RowDelete(linha)
    End Sub
#End Region

#Region "Twips"
    ''' <summary>
    ''' Left, Top, Width and Height work in twips for code that holds the grid as SUGrid or ISUGrid.
    ''' Because they are Shadows, code that holds it as a Control still gets the pixel members.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single Implements ISUGrid.Left
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single Implements ISUGrid.Top
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single Implements ISUGrid.Width
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single Implements ISUGrid.Height
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
#End Region
End Class
