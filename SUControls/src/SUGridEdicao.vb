Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>Whether and where the user may add rows to an editable grid.</summary>
Public Enum SUGridLineInsertType
    ''' <summary>The user adds no rows.</summary>
    None = 0
    ''' <summary>New rows go after the last one (Down on the last row, or Insert).</summary>
    AddLine = 1
    ''' <summary>New rows go before the first one.</summary>
    AtBegin = 2
    ''' <summary>New rows go below the current one.</summary>
    ltBelow = 3
    Automatic = AddLine
    sglInsertAtEnd = AddLine
    suLineInsertAPPEND = AddLine
    glCurrent = ltBelow
End Enum

''' <summary>How a column offers its value list while editing.</summary>
Public Enum SUGridVListStyle
    None = 0
    ''' <summary>A drop-down list of the VList texts.</summary>
    vlsDropdown = 1
    ''' <summary>A combo: a VList text or any value typed.</summary>
    suVListStyleSimpleCombo = 2
End Enum

''' <summary>What the user picks from a column's value list: the code (Data) or the text.</summary>
Public Enum SUGridVListType
    Text = 0
    Code = 1
End Enum

Public Enum SUGridColumnType
    Text = 0
    CheckBox = 1
End Enum

Public Interface ISUGrid
    Inherits ISUControl
    Property Rows As Integer
    Property RowIndex As Integer
    Property ColumnIndex As Integer
    Property Header As String
    Function Column(ByVal Index As Integer) As SUGridColumn
    Property ColumnText(ByVal Index As Integer) As String
    Property ColumnVisible(ByVal Index As Integer) As Boolean
    Property Editable As Boolean
    Sub Refresh()
    Sub Refresh(ByVal Flags As Integer)
    Sub Clear()
    Event Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
    Event CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
    Event CellChange()
    Event RowInsert(ByVal Row As Integer)
    Event RowDelete(ByVal Row As Integer)
    Event ButtonClick()
    Event RowChange()
    Event FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String)
    Event ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
    Event FetchUnBound(ByRef Row As Integer, ByRef Col As Short, ByRef BookMark As Object, ByRef Value As String)
End Interface

Partial Public Class SUGridColumn
    ''' <summary>The alignment of the cells (the same as Align).</summary>
    Public Property Alignment As SUGridAlignment
        Get
            Return Align
        End Get
        Set(value As SUGridAlignment)
            Align = value
        End Set
    End Property

    ''' <summary>A button in the cell that raises ButtonClick (the same as Button).</summary>
    Public Property HelpButton As Boolean
        Get
            Return Button
        End Get
        Set(value As Boolean)
            Button = value
        End Set
    End Property

    Public Property ColumnType As SUGridColumnType = SUGridColumnType.Text
    ''' <summary>The data field the column shows (for the program's own use).</summary>
    Public Property Field As String = ""
    ''' <summary>Most characters the user may type in a cell (0: no limit).</summary>
    Public Property Length As Integer
    ''' <summary>Tab or Enter on an empty (or zero) cell of this column leaves the grid.</summary>
    Public Property LeaveIfEmpty As Boolean
    Public Property LeaveIfZero As Boolean
    Public Property VListType As SUGridVListType = SUGridVListType.Text
    ''' <summary>1-based VList entry offered first when a cell of this column is empty.</summary>
    Public Property VListDefault As Integer
    ''' <summary>The title drawn over the column: Name, or Header when there is no Name.</summary>
    Friend ReadOnly Property Titulo As String
        Get
            Return If(Name <> "", Name, Header)
        End Get
    End Property
End Class

Partial Public Class SUGridVListItem
    Public Property Picture As Image
End Class

''' <summary>
''' The editing side of SUGrid that the framework's forms use: the rows the user adds (Down on
''' the last row or Insert, as LineInsertType says) and removes (Ctrl+Delete) are asked of the
''' program through RowInsert and RowDelete, which change their data and set Rows; an empty
''' editable grid asks for a row when entered (InsertEmptyRowOnEnter) and an empty last row is
''' given back when leaving (RemoveEmptyRowOnExit). A column with a value list edits in a
''' drop-down of its texts.
''' </summary>
Partial Public Class SUGrid
    Implements ISUGrid

    Private _selBack As Color = SystemColors.Highlight
    Private _selFore As Color = SystemColors.HighlightText
    Private _headerBack As Color = SystemColors.Control
    Private WithEvents _lista As ComboBox

    Public Property HelpContextID As Integer
    Public Property HorzScrollBar As SUGridScrollBar = SUGridScrollBar.None
    Public Property LineInsertType As SUGridLineInsertType = SUGridLineInsertType.None
    Public Property InsertEmptyRowOnEnter As Boolean
    ''' <summary>The column whose value list the grid-level VListStyle applies to.</summary>
    Public Property VListColumn As Integer
    Public Property VListStyle As Integer
    ''' <summary>Kept for the program (the grid is always unbound here).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataMode As Integer
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Recordset As Object

    Public Property SelectedBackColor As Color
        Get
            Return _selBack
        End Get
        Set(value As Color)
            _selBack = value
            Invalidate()
        End Set
    End Property

    Public Property SelectedForeColor As Color
        Get
            Return _selFore
        End Get
        Set(value As Color)
            _selFore = value
            Invalidate()
        End Set
    End Property

    Public Property HeaderBackColor As Color
        Get
            Return _headerBack
        End Get
        Set(value As Color)
            _headerBack = value
            Invalidate()
        End Set
    End Property

    Public Property HeaderFontStyle As SUGridFontStyle
        Get
            Return If(Columns > 0, Column(1).HeaderFontStyle, SUGridFontStyle.Bold)
        End Get
        Set(value As SUGridFontStyle)
            For Each l In Layouts
                For Each c In l.Columns
                    c.HeaderFontStyle = value
                Next
            Next
            Invalidate()
        End Set
    End Property

    ''' <summary>The text of a column in the current row: while that cell is edited, what is
    ''' typed. Setting the current column's text puts it in the cell's editor, to be validated
    ''' as if typed.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnText(ByVal Index As Integer) As String Implements ISUGrid.ColumnText
        Get
            If Index = ColumnIndex Then Return Text
            If RowIndex < 1 Then Return ""
            Return CellText(RowIndex, Index)
        End Get
        Set(value As String)
            If RowIndex < 1 Then Exit Property
            If Index <> ColumnIndex Then ColumnIndex = Index
            If ColumnIndex <> Index Then Exit Property
            If _lista IsNot Nothing AndAlso _lista.Visible Then
                _lista.Text = value
            ElseIf EditorAberto Then
                Text = value
            Else
                EditCell(value)
            End If
        End Set
    End Property

    Private ReadOnly Property EditorAberto As Boolean
        Get
            Return Controls.OfType(Of TextBox)().Any(Function(t) t.Visible)
        End Get
    End Property

    ''' <summary>Empties the grid: no rows, no current cell.</summary>
    Public Sub Clear() Implements ISUGrid.Clear
        Rows = 0
        Refresh()
    End Sub

    ''' <summary>Asks the program for a new row (RowInsert) where LineInsertType says, and makes
    ''' it current when the program added it.</summary>
    Private Sub PedeLinha()
        If Not Editable OrElse LineInsertType = SUGridLineInsertType.None Then Exit Sub
        Dim antes = Rows
        Dim linha As Integer
        Select Case LineInsertType
            Case SUGridLineInsertType.AtBegin : linha = 1
            Case SUGridLineInsertType.ltBelow : linha = Math.Max(1, RowIndex + 1)
            Case Else : linha = Rows + 1
        End Select
        RaiseEvent RowInsert(linha)
        If Rows > antes Then
            RowIndex = Math.Min(linha, Rows)
            ColumnIndex = Math.Max(1, PrimeiraColunaEditavel())
        End If
    End Sub

    Private Function PrimeiraColunaEditavel() As Integer
        For i = 1 To Columns
            If Column(i).Visible AndAlso Column(i).Editable Then Return i
        Next
        Return If(Columns > 0, 1, 0)
    End Function

    Private Function LinhaVazia(ByVal linha As Integer) As Boolean
        If linha < 1 OrElse linha > Rows Then Return False
        For i = 1 To Columns
            If Column(i).Visible AndAlso CellText(linha, i).Trim() <> "" Then Return False
        Next
        Return True
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If Focused AndAlso Editable AndAlso LineInsertType <> SUGridLineInsertType.None Then
            Select Case keyData
                Case Keys.Insert
                    PedeLinha()
                    Return True
                Case Keys.Down
                    If RowIndex = Rows Then
                        PedeLinha()
                        Return True
                    End If
                Case Keys.Control Or Keys.Delete
                    If RowIndex > 0 Then RaiseEvent RowDelete(RowIndex)
                    Return True
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If InsertEmptyRowOnEnter AndAlso Rows = 0 Then PedeLinha()
        If RowIndex = 0 AndAlso Rows > 0 Then
            RowIndex = 1
            ColumnIndex = Math.Max(1, PrimeiraColunaEditavel())
        End If
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        If RemoveEmptyRowOnExit AndAlso Editable AndAlso Rows > 0 AndAlso LinhaVazia(Rows) Then
            RaiseEvent RowDelete(Rows)
        End If
        MyBase.OnLeave(e)
    End Sub

    ''' <summary>Opens the drop-down of the current column's value list, if it has one.</summary>
    Private Function AbreLista() As Boolean
        If ColumnIndex < 1 OrElse RowIndex < 1 Then Return False
        Dim c = Column(ColumnIndex)
        Dim estilo = c.VListStyle
        If c.VList.Count = 0 OrElse (CInt(estilo) = 0 AndAlso Not (VListColumn = ColumnIndex AndAlso VListStyle <> 0)) Then Return False
        If _lista Is Nothing Then
            _lista = New ComboBox With {.Visible = False, .DropDownStyle = ComboBoxStyle.DropDownList}
            Controls.Add(_lista)
        End If
        _lista.Items.Clear()
        For Each item In c.VList
            _lista.Items.Add(item.Text)
        Next
        Dim atual = CellText(RowIndex, ColumnIndex)
        Dim pos = c.VList.FindIndex(Function(v) v.Text = atual OrElse v.Data = atual)
        If pos < 0 AndAlso c.VListDefault > 0 Then pos = Math.Min(c.VListDefault, c.VList.Count) - 1
        _lista.SelectedIndex = pos
        _lista.Bounds = CellBounds(RowIndex, ColumnIndex)
        _lista.Visible = True
        _lista.Focus()
        Return True
    End Function

    ''' <summary>Ends the drop-down: the chosen entry (its code or its text, as VListType says)
    ''' goes through CellValidate and CellChange.</summary>
    Private Sub FechaLista(ByVal grava As Boolean)
        If _lista Is Nothing OrElse Not _lista.Visible Then Exit Sub
        Dim c = Column(ColumnIndex)
        _lista.Visible = False
        If grava AndAlso _lista.SelectedIndex >= 0 Then
            Dim item = c.VList(_lista.SelectedIndex)
            Dim valor = If(c.VListType = SUGridVListType.Code OrElse c.VListTranslate, item.Data, item.Text)
            Dim cancela = False
            Dim l = RowIndex, col = CShort(ColumnIndex)
            RaiseEvent CellValidate(l, col, valor, cancela)
            If Not cancela Then RaiseEvent CellChange()
        End If
        If CanFocus Then Focus()
        Invalidate()
    End Sub

    Private Sub _lista_KeyDown(sender As Object, e As KeyEventArgs) Handles _lista.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Tab
                e.SuppressKeyPress = True
                FechaLista(True)
            Case Keys.Escape
                e.SuppressKeyPress = True
                FechaLista(False)
        End Select
    End Sub

    Private Sub _lista_Leave(sender As Object, e As EventArgs) Handles _lista.Leave
        FechaLista(True)
    End Sub

#Region "ISUGrid"
    Private Property ISU_Rows As Integer Implements ISUGrid.Rows
        Get
            Return Rows
        End Get
        Set(value As Integer)
            Rows = value
        End Set
    End Property

    Private Property ISU_RowIndex As Integer Implements ISUGrid.RowIndex
        Get
            Return RowIndex
        End Get
        Set(value As Integer)
            RowIndex = value
        End Set
    End Property

    Private Property ISU_ColumnIndex As Integer Implements ISUGrid.ColumnIndex
        Get
            Return ColumnIndex
        End Get
        Set(value As Integer)
            ColumnIndex = value
        End Set
    End Property

    Private Property ISU_Header As String Implements ISUGrid.Header
        Get
            Return Header
        End Get
        Set(value As String)
            Header = value
        End Set
    End Property

    Private Function ISU_Column(ByVal Index As Integer) As SUGridColumn Implements ISUGrid.Column
        Return Column(Index)
    End Function

    Private Property ISU_ColumnVisible(ByVal Index As Integer) As Boolean Implements ISUGrid.ColumnVisible
        Get
            Return ColumnVisible(Index)
        End Get
        Set(value As Boolean)
            ColumnVisible(Index) = value
        End Set
    End Property

    Private Property ISU_Editable As Boolean Implements ISUGrid.Editable
        Get
            Return Editable
        End Get
        Set(value As Boolean)
            Editable = value
        End Set
    End Property

    Private Sub ISU_Refresh() Implements ISUGrid.Refresh
        Refresh()
    End Sub

    Private Sub ISU_Refresh(ByVal Flags As Integer) Implements ISUGrid.Refresh
        Refresh(Flags)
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
        Return Focus()
    End Function
#End Region
End Class
