Imports System.Windows.Forms
Imports SUControls

''' <summary>The framework's grid constants and the routines the forms call from their grids' events.</summary>
Partial Public Module modSUGRID

    ' Alignments of a clsGridData column's title and cells.
    Public Const vbGridAlignLeft As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Const vbGridAlignLeftCenter As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Const vbGridAlignRight As SUGridAlignment = SUGridAlignment.sugAlignRight

    ''' <summary>Puts the value chosen in a look-up (glbItemSelect) in the grid's current cell
    ''' and clears it.</summary>
    Public Sub supTGItemSelect(ByVal parGrid As Object)
        If glbItemSelect = "" Then Exit Sub
        parGrid.Text = glbItemSelect
        glbItemSelect = ""
    End Sub

    ''' <summary>After a cell of the grid took its value, the next editable cell becomes current
    ''' (unless a key is already moving it), so typing runs on through the row.</summary>
    Public Sub supTGCellChange(ByVal parGrid As Object)
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing OrElse grade.MovendoCelula Then Exit Sub
        grade.ProximaCelulaEditavel()
    End Sub

    ''' <summary>A key typed in the grid's current cell, as its column's type takes it: in a number
    ''' the digits, the minus and the decimal comma (the full stop types the comma); in a date the
    ''' digits and the slash; in a CPF/CNPJ the digits; other keys there are dropped (KeyAscii 0).
    ''' Text columns and control keys take any key.</summary>
    Public Sub supTGKeyPress(ByVal parGrid As Object, ByRef KeyAscii As Short)
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing OrElse KeyAscii < 32 OrElse grade.ColumnIndex < 1 Then Exit Sub
        Dim tecla = ChrW(KeyAscii)
        Select Case grade.Column(grade.ColumnIndex).DataType
            Case SUGridColumnDataType.sugNumber, SUGridColumnDataType.sugCurrency
                If tecla = "."c Then KeyAscii = AscW(","c) : Exit Sub
                If Not (Char.IsDigit(tecla) OrElse tecla = ","c OrElse tecla = "-"c) Then KeyAscii = 0
            Case SUGridColumnDataType.sugDate
                If Not (Char.IsDigit(tecla) OrElse tecla = "/"c) Then KeyAscii = 0
            Case SUGridColumnDataType.sugCPFCNPJ
                If Not Char.IsDigit(tecla) Then KeyAscii = 0
        End Select
    End Sub

    ''' <summary>When the grid gets the focus without a current cell, its first editable cell of the
    ''' first row becomes current.</summary>
    Public Sub supTGGotFocus(ByVal parGrid As Object)
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing OrElse grade.Rows < 1 OrElse grade.RowIndex > 0 Then Exit Sub
        grade.RowIndex = 1
        grade.ColumnIndex = 0
        If Not grade.ProximaCelulaEditavel() Then grade.ColumnIndex = 1
    End Sub

    ''' <summary>The grid's first visible editable column (1 when none is).</summary>
    Public Function supTGRetornaPrimeiraColunaEditavel(ByVal parGrid As Object) As Integer
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing Then Return 1
        For c = 1 To grade.Columns
            If grade.Column(c).Visible AndAlso grade.Column(c).Editable Then Return c
        Next
        Return 1
    End Function

    ''' <summary>The grid's last visible editable column (its last column when none is).</summary>
    Public Function supTGRetornaUltimaColunaEditavel(ByVal parGrid As Object) As Integer
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing Then Return 1
        For c = grade.Columns To 1 Step -1
            If grade.Column(c).Visible AndAlso grade.Column(c).Editable Then Return c
        Next
        Return grade.Columns
    End Function

    ''' <summary>The visible editable column before the current one (the current one when none is).</summary>
    Public Function supTGRetornaPreviaColunaEditavel(ByVal parGrid As Object) As Integer
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing Then Return 1
        For c = grade.ColumnIndex - 1 To 1 Step -1
            If grade.Column(c).Visible AndAlso grade.Column(c).Editable Then Return c
        Next
        Return grade.ColumnIndex
    End Function

    ''' <summary>Makes the last row current, at its first editable column.</summary>
    Public Sub supTGPosicionaUltimaLinha(ByVal parGrid As Object)
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing OrElse grade.Rows < 1 Then Exit Sub
        grade.RowIndex = grade.Rows
        grade.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(grade)
    End Sub

    ''' <summary>On a new current row, a current column that cannot be edited gives way to the
    ''' row's first editable one.</summary>
    Public Sub supTGRowChange(ByVal parGrid As Object)
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing OrElse grade.RowIndex < 1 OrElse Not grade.Editable Then Exit Sub
        If grade.ColumnIndex >= 1 AndAlso grade.ColumnIndex <= grade.Columns AndAlso grade.Column(grade.ColumnIndex).Editable Then Exit Sub
        grade.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(grade)
    End Sub

    ''' <summary>When the focus leaves the grid: 1 (the caller gives it back) when the current row
    ''' was begun but a required column of it is empty, the user told; else 0.</summary>
    Public Function supTGLostFocus(ByVal parGrid As Object) As Integer
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing OrElse grade.RowIndex < 1 OrElse grade.RowIndex > grade.Rows Then Return 0
        Dim linha = grade.RowIndex
        Dim colunas = Enumerable.Range(1, grade.Columns).Where(Function(c) grade.Column(c).Visible).ToList()
        If colunas.All(Function(c) grade.CellText(linha, c).Trim() = "") Then Return 0
        For Each c In colunas
            If grade.ColumnRequired(c) AndAlso grade.CellText(linha, c).Trim() = "" Then
                supSMsgBox("Informe " & If(grade.ColumnName(c) <> "", grade.ColumnName(c), "a coluna " & c) & ".", MsgBoxStyle.Exclamation)
                grade.ColumnIndex = c
                Return 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>What a key pressed in the grid asks of the form, the key then taken (KeyCode 0):
    ''' 1000 a new row (Insert, or Down on the last row of an editable grid), 1100 deleting the row
    ''' (Ctrl+Delete), 1200 the current cell's look-up (F12), 800 going on past the grid (Tab on its
    ''' last cell), 900 going back to the button bar (Escape); 0 for the other keys, left to the grid.</summary>
    Public Function supTGKeyDown(ByVal parGrid As Object, ByRef KeyCode As Short, ByRef Shift As Short) As Integer
        Dim grade = TryCast(parGrid, SUGrid)
        If grade Is Nothing Then Return 0
        Dim resultado = 0
        Select Case CType(KeyCode, Keys)
            Case Keys.Insert : If grade.Editable Then resultado = 1000
            Case Keys.Down : If grade.Editable AndAlso grade.RowIndex >= grade.Rows Then resultado = 1000
            Case Keys.Delete : If (Shift And 2) <> 0 AndAlso grade.Editable AndAlso grade.Rows > 0 Then resultado = 1100
            Case Keys.F12 : resultado = 1200
            Case Keys.Escape : resultado = 900
            Case Keys.Tab
                Dim ultimaCelula = grade.RowIndex >= grade.Rows AndAlso Enumerable.Range(grade.ColumnIndex + 1, Math.Max(0, grade.Columns - grade.ColumnIndex)).All(Function(c) Not grade.Column(c).Visible)
                If (Shift And 1) = 0 AndAlso ultimaCelula Then resultado = 800
        End Select
        If resultado <> 0 Then KeyCode = 0
        Return resultado
    End Function
End Module
