''' <summary>
''' Adds columns to an ISUGrid and searches its headers, addressing columns from 1 to grid.Columns.
''' Both add methods raise the Columns count and then configure the column at the new highest index,
''' setting DataType before the other properties. AddColumn can move the new column to an earlier
''' display position by adjusting Order values. AdicionarColuna applies a full set of properties and
''' then reports the column index to an optional callback.
''' </summary>
Public Module ISUGridExtensions

    ''' <summary>
    ''' Receives the 1-based index of the column that AdicionarColuna has just configured.
    ''' </summary>
    Public Delegate Sub EventoAposAdicionarColuna(ByVal idxColunaAdicionada As Integer)

    <Runtime.CompilerServices.Extension>
    Public Function AddColumn(grid As SUControls.ISUGrid,
                              header As String,
                              dataType As SUControls.SUGridColumnDataType,
                              Optional ByVal positionIndex As Integer = 0) As SUControls.SUGridColumn

        ' Positions outside 1 to the column count before the add mean no reordering; with 4
        ' columns, a positionIndex of 0 or 7 becomes 0 and the new column stays last.
        If positionIndex <= 0 OrElse
           positionIndex > grid.Columns Then
            positionIndex = 0
        End If

        ' Raising Columns by one creates the new column at index Columns + 1.
        Dim novaColuna As Integer = grid.Columns + 1
        grid.Columns = novaColuna

        Dim column = grid.Column(novaColuna)

        ' algumas propriedades precisam ser settadas antes do Add
        ' para garantir sucesso: DataType, Visible?, Length?
        column.DataType = dataType

        ' só depois seta as demais propriedades
        column.Header = header

        ' Example with 4 existing columns and positionIndex 2: the new column is 5, columns 2 to 4
        ' each get Order increased by one, then column 5 gets Order 2.
        If positionIndex > 0 Then
            ' Adicionou a coluna na última posição do grid.
            For idx = positionIndex To grid.Columns - 1
                grid.Column(idx).Order += 1
            Next
            column.Order = positionIndex
        End If

        Return column

    End Function


    <Runtime.CompilerServices.Extension>
    Public Function AdicionarColuna(grid As SUControls.ISUGrid,
                                    alignment As SUControls.SUGridAlignment,
                                    dataType As SUControls.SUGridColumnDataType,
                                    editable As Boolean,
                                    header As String,
                                    headerAlign As SUControls.SUGridAlignment,
                                    helpButton As Boolean,
                                    helpContextID As Integer,
                                    leaveIfEmpty As Boolean,
                                    leaveIfZero As Boolean,
                                    length As Integer,
                                    mask As String,
                                    required As Boolean,
                                    ScrollBar As SUControls.SUGridScrollBar,
                                    vListStyle As Integer,
                                    vListTranslate As Boolean,
                                    vListType As SUControls.SUGridVListType,
                                    Width As Integer,
                                    zeroIsValid As Boolean,
                                    Optional visible As Boolean = True,
                                    Optional primeiraColuna As Boolean = False,
                                    Optional eventoAposAddColuna As EventoAposAdicionarColuna = Nothing) As SUControls.SUGridColumn

        ' When primeiraColuna is True the count is left unchanged and the existing column at index
        ' grid.Columns receives these settings; with 3 columns, posColuna is 3 in that case and 4
        ' otherwise.
        Dim posColuna = If(primeiraColuna, grid.Columns, grid.Columns + 1)
        Dim column As SUControls.SUGridColumn

        grid.Columns = posColuna

        column = grid.Column(posColuna)

        ' algumas propriedades precisam ser settadas antes do Add
        ' para garantir sucesso: DataType, Visible?, Length?
        column.DataType = dataType
        column.Header = header
        column.Alignment = alignment
        column.Editable = editable
        column.HeaderAlign = headerAlign
        column.HelpButton = helpButton
        column.HelpContextID = helpContextID
        column.LeaveIfEmpty = leaveIfEmpty
        column.LeaveIfZero = leaveIfZero
        column.Length = length
        column.Mask = mask
        column.Required = required
        column.Scrollbar = ScrollBar
        column.VListStyle = vListStyle
        column.Width = Width
        column.ZeroIsValid = zeroIsValid
        column.VListTranslate = vListTranslate
        column.VListType = vListType
        column.Visible = visible

        ' The callback runs only after every property, including Visible, has been set, and
        ' receives the same index used with grid.Column.
        If eventoAposAddColuna IsNot Nothing Then
            eventoAposAddColuna(posColuna)
        End If

        Return column

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ExisteColunaWithHeaderText(grid As SUControls.ISUGrid,
          header As String) As Boolean

        ' Scans columns 1 to grid.Columns and stops at the first header equal to the given text; a
        ' grid with no columns returns False.
        For i = 1 To grid.Columns
            If (grid.Column(i).Header = header) Then
                Return True
            End If
        Next

        Return False

    End Function


End Module
