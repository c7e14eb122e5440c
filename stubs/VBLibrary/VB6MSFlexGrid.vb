' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>VB6 MSFlexGrid over a DataGridView: a grid of texts, Rows by Cols, whose first
''' FixedRows rows are the fixed (heading) rows, counted in Row and TextMatrix as VB6 counts them.
''' Row and Col name the current cell (a click moves them), Text is that cell's text; AddItem
''' adds a row whose cells are the item split at tabs. Not edited by the user.</summary>
Public Class VB6MSFlexGrid
    Inherits DataGridView

    Private _row As Integer = 1
    Private _col As Integer = 1
    Private _fixedRows As Integer = 1

    Public Sub New()
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToResizeRows = False
        Me.ReadOnly = True
        RowHeadersVisible = False
        ColumnHeadersVisible = False
        SelectionMode = DataGridViewSelectionMode.CellSelect
        Cols = 2
        Rows = 2
    End Sub

    ''' <summary>The number of rows, the fixed ones included; fewer drops the last ones.</summary>
    <DefaultValue(2)>
    Public Shadows Property Rows As Integer
        Get
            Return MyBase.Rows.Count
        End Get
        Set(value As Integer)
            While MyBase.Rows.Count > value
                MyBase.Rows.RemoveAt(MyBase.Rows.Count - 1)
            End While
            While MyBase.Rows.Count < value
                MyBase.Rows.Add()
            End While
            If _row >= value Then _row = Math.Max(value - 1, 0)
            MarcaFixas()
        End Set
    End Property

    <DefaultValue(2)>
    Public Property Cols As Integer
        Get
            Return Columns.Count
        End Get
        Set(value As Integer)
            While Columns.Count > value
                Columns.RemoveAt(Columns.Count - 1)
            End While
            While Columns.Count < value
                Columns.Add(New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable})
            End While
            If _col >= value Then _col = Math.Max(value - 1, 0)
        End Set
    End Property

    <DefaultValue(1)>
    Public Property FixedRows As Integer
        Get
            Return _fixedRows
        End Get
        Set(value As Integer)
            _fixedRows = value
            MarcaFixas()
        End Set
    End Property

    ''' <summary>The fixed rows stay on top, in the colour of headings.</summary>
    Private Sub MarcaFixas()
        For i = 0 To MyBase.Rows.Count - 1
            Dim fixa = i < _fixedRows
            MyBase.Rows(i).Frozen = fixa
            MyBase.Rows(i).DefaultCellStyle.BackColor = If(fixa, SystemColors.Control, Color.Empty)
        Next
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Row As Integer
        Get
            Return _row
        End Get
        Set(value As Integer)
            If value < 0 OrElse value >= Rows Then Throw New ArgumentException("Invalid Row value")
            _row = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Col As Integer
        Get
            Return _col
        End Get
        Set(value As Integer)
            If value < 0 OrElse value >= Cols Then Throw New ArgumentException("Invalid Col value")
            _col = value
        End Set
    End Property

    ''' <summary>The text of the current cell (Row, Col).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String
        Get
            Return TextMatrix(_row, _col)
        End Get
        Set(value As String)
            TextMatrix(_row, _col) = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
        Get
            Return CStr(If(Item(Col, Row).Value, ""))
        End Get
        Set(value As String)
            Item(Col, Row).Value = value
        End Set
    End Property

    ''' <summary>Adds a row at Index (the end when missing or -1) with the item's tab-separated texts in
    ''' its cells from the first column.</summary>
    Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
        Dim i = If(Index Is Nothing OrElse CInt(Index) = -1, MyBase.Rows.Count, CInt(Index))
        If i < 0 OrElse i > MyBase.Rows.Count Then Throw New ArgumentException("Subscript out of range")
        MyBase.Rows.Insert(i, 1)
        Dim textos = If(Item, "").Split(ControlChars.Tab)
        For c = 0 To Math.Min(textos.Length, Columns.Count) - 1
            Me.Item(c, i).Value = textos(c)
        Next
        MarcaFixas()
    End Sub

    Protected Overrides Sub OnCellClick(e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then _row = e.RowIndex : _col = e.ColumnIndex
        MyBase.OnCellClick(e)
    End Sub
End Class
