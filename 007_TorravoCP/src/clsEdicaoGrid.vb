' Keeps an editable table in memory and shows it through an SUGrid in virtual mode: field
' definitions in mvarCampos drive the grid's columns, and row values in mvarRegistros are served
' back cell by cell. A caller normally calls Inicializa, then AddCampo for each column, then fills
' rows with NovoRegistro, AddValor and AddRegistro, and finally calls Ativa with the grid. After
' Ativa, the grid's events (Fetch, CellValidate, RowInsert, RowDelete, ClickOnPoint, ButtonClick)
' read and change the same arrays. Both arrays are 1-based with slot 0 unused, and a field's index
' is also its grid column number and its index into each row's Valor array.
Option Compare Binary
Option Explicit On

Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

Imports SUControls
Imports SUControls.SUGrid
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Imports SULibrary.modSULIB

Public Class clsEdicaoGrid
    Implements System.IDisposable

    ''' <summary>
    ''' True once Ativa has run, until Inicializa or Finaliza clears it; a second Ativa uses it to
    ''' resize existing rows to the current field count.
    ''' </summary>
    Private mvarAtivada As Boolean

    ''' <summary>
    ''' Rows shown by the grid, from index 1; the upper bound is the row count, and each row's Valor
    ''' array is indexed by field number.
    ''' </summary>
    Private mvarRegistros() As typEdicaoGridDefRegistros
    ''' <summary>
    ''' Column definitions from index 1, appended by AddCampo; fields with idTamanho 0 get no grid
    ''' column and are never fetched.
    ''' </summary>
    Private mvarCampos() As typEdicaoGridDefCampos
    ''' <summary>
    ''' Staging buffer of name/value pairs for the next AddRegistro, cleared by NovoRegistro.
    ''' </summary>
    Private mvarValores() As typEdicaoGridDefCampoValor

    ''' <summary>
    ''' Source of pictures for "B" columns, looked up by the second element of each combo item.
    ''' </summary>
    Private mvarImageList As VB6ImageList

    ''' <summary>
    ''' These three flags stay False after New and become True only when Inicializa runs; RowInsert
    ''' and RowDelete check them together with mvarGridEditavel.
    ''' </summary>
    Private mvarPermiteInserirRegistros As Boolean
    Private mvarPermiteExcluirRegistros As Boolean
    Private mvarGridEditavel As Boolean

    ''' <summary>
    ''' Set by Ativa and cleared by internal_Finaliza; while it is set, the grid's events reach the
    ''' handlers below.
    ''' </summary>
    Private WithEvents mvarGrid As SUGrid

    '--- Funções privadas da grid

    Private Function funRetornaMascaraNumerica(parTamanhoCampo As Short, parTamanhoDecimais As Short) As String

        Dim varCasas, varContador As Short
        Dim varTemDecimal As Boolean

        ' Builds the mask from the right, starting with one "0" and adding one "#" for each
        ' remaining digit. Thousands commas are added only when there are decimals, because
        ' varContador only advances in that case.
        varCasas = CShort(parTamanhoCampo - 1)
        varContador = 1
        varTemDecimal = parTamanhoDecimais > 0

        funRetornaMascaraNumerica = "0"
        Do While varCasas > 0
            If varTemDecimal Then varContador += 1
            funRetornaMascaraNumerica = "#" & funRetornaMascaraNumerica
            ' Trace for size 7 with 2 decimals: commas go in after the 2nd and 5th "#", which
            ' gives "#,###,##0", then ".00" is appended. Size 4 with no decimals gives "###0".
            If varTemDecimal And varContador = 3 And varCasas > 1 Then
                funRetornaMascaraNumerica = "," & funRetornaMascaraNumerica
                varContador = 0
            End If
            varCasas -= 1
        Loop
        If varTemDecimal Then
            funRetornaMascaraNumerica = funRetornaMascaraNumerica & "." & String6(parTamanhoDecimais, "0")
        End If

    End Function

    Private Sub internal_AtualizarValores()

        Try
            Dim varContador As Integer
            ' Grows or shrinks each row's Valor array to the current field count and keeps the
            ' values already there, so fields added after an earlier Ativa can be fetched without
            ' going out of range.
            For varContador = 1 To UBound6(mvarRegistros, 1)
                ReDim Preserve mvarRegistros(varContador).Valor(UBound6(mvarCampos, 1))
            Next
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Function internal_BuscaValorCampo(parRegistro As Integer, parCampo As String) As String

        Dim varContador As Short

        Try
            internal_BuscaValorCampo = ""

            ' Row 0 and rows past the end return an empty string without a message.
            If parRegistro = 0 Or UBound6(mvarRegistros, 1) < parRegistro Then Exit Function

            ' Matches on nmCampo by linear search, so if two fields share a name, the first one
            ' wins.
            For varContador = 1 To CShort(UBound6(mvarCampos, 1))
                If mvarCampos(varContador).nmCampo = parCampo Then
                    internal_BuscaValorCampo = mvarRegistros(parRegistro).Valor(varContador)
                    Exit Function
                End If
            Next

            ' Reached only when no field has that name; the result stays empty.
            supSMsgBox("[clsEdicaoGrid Erro] - Não foi possível recuperar o valor para o campo [" & parCampo & "].", 16)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Function

    '--- Propriedades públicas

    Public ReadOnly Property NrRegistros() As Integer
        Get
            Try
                ' Because slot 0 is unused, the upper bound equals the number of rows; the same
                ' holds for NrCampos.
                NrRegistros = UBound6(mvarRegistros, 1)
            Catch ex As Exception
                supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
            End Try
        End Get
    End Property

    Public ReadOnly Property NrCampos() As Integer
        Get
            Try
                NrCampos = UBound6(mvarCampos, 1)
            Catch ex As Exception
                supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
            End Try
        End Get
    End Property

    Default Public ReadOnly Property Registros(parRegistro As Integer, parCampo As String) As String
        Get
            ' Default property, so obj(row, "campo") reads a stored value by field name.
            Registros = internal_BuscaValorCampo(parRegistro, parCampo)
        End Get
    End Property

    Public ReadOnly Property RegistroAtivo(parCampo As String) As String
        Get
            ' Uses the grid's ReferenceRow, so Ativa must have supplied mvarGrid first.
            RegistroAtivo = internal_BuscaValorCampo(mvarGrid.ReferenceRow, parCampo)
        End Get
    End Property

    Public WriteOnly Property PermiteInserirRegistros() As Boolean
        Set(ByVal value As Boolean)
            mvarPermiteInserirRegistros = value
        End Set
    End Property

    Public WriteOnly Property PermiteExcluirRegistros() As Boolean
        Set(ByVal value As Boolean)
            mvarPermiteExcluirRegistros = value
        End Set
    End Property

    Public WriteOnly Property GridEditavel() As Boolean
        Set(ByVal value As Boolean)
            mvarGridEditavel = value
        End Set
    End Property

    Public WriteOnly Property ImageList() As VB6ImageList
        Set(ByVal value As VB6ImageList)
            mvarImageList = value
        End Set
    End Property

    '--- Métodos públicos

    Public Sub Inicializa()

        Try
            internal_Inicializa()
            ' Run this before AddCampo and before setting ImageList, since internal_Inicializa
            ' empties the arrays and clears the image list.
            mvarPermiteInserirRegistros = True
            mvarPermiteExcluirRegistros = True
            mvarGridEditavel = True
            mvarAtivada = False
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Public Sub Finaliza()

        Try
            ' The grid is released every time, but the arrays are reset only when rows exist.
            internal_Finaliza()
            mvarAtivada = False
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Sub internal_Inicializa()

        Try
            ' Each array keeps only the unused slot 0, so every upper bound becomes 0.
            ReDim mvarCampos(0)
            ReDim mvarRegistros(0)
            ReDim mvarValores(0)
            mvarImageList = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Sub internal_Finaliza()

        Try
            ' Setting the WithEvents field to Nothing also detaches the event handlers.
            mvarGrid = Nothing
            ' With no rows, field definitions and staged values are kept.
            If UBound6(mvarRegistros, 1) > 0 Then internal_Inicializa()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Sub Class_Initialize_VB6()

        internal_Inicializa()

    End Sub

    Private Sub Class_Terminate_VB6()

        internal_Finaliza()

    End Sub

    Public Sub Ativa(parTrueGrid As SUGrid)

        ' Errors go to err_Ativa, which restores the mouse pointer, until the On Error Resume Next
        ' inside the "B" branch runs.
        On Error GoTo err_Ativa

        Dim varContador, varContadorValores As Short
        Dim varMascara As String = ""
        Dim varDefCampos As typEdicaoGridDefCampos
        Dim varTotalColunas As Short

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Only on a repeat activation: rows created before new fields were added are resized to
        ' match.
        If mvarAtivada Then internal_AtualizarValores()

        mvarAtivada = True

        mvarGrid = parTrueGrid

        ' Drawing is off while columns are rebuilt and turned back on before the row count is set.
        mvarGrid.Draw = False

        mvarGrid.Rows = 0
        mvarGrid.Columns = 0

        'Calcula a quantidade de colunas
        varTotalColunas = 0
        ' Counts only fields with a positive size, but each column below is addressed by its field
        ' index.
        For varContador = 1 To CShort(UBound6(mvarCampos, 1))
            If mvarCampos(varContador).idTamanho > 0 Then varTotalColunas += 1
        Next

        mvarGrid.Columns = varTotalColunas
        mvarGrid.Clear()

        mvarGrid.RemoveEmptyRowOnExit = False
        mvarGrid.InsertEmptyRowOnEnter = True
        mvarGrid.MarqueeStyle = SUGridMarqueeStyle.msHighlightRow
        mvarGrid.LineInsertType = SUGridLineInsertType.ltCurrent
        mvarGrid.UserLayout = True
        mvarGrid.Editable = mvarGridEditavel
        mvarGrid.AllowTabs = mvarGridEditavel

        For varContador = 1 To CShort(UBound6(mvarCampos, 1))

            varDefCampos = mvarCampos(varContador)

            If varDefCampos.idTamanho > 0 Then

                ' Read-only grids override each field's idEditavel.
                mvarGrid.ColumnCellAttrs(varContador) = True
                mvarGrid.ColumnName(varContador) = mvarCampos(varContador).dsCampo
                mvarGrid.ColumnEditable(varContador) = mvarCampos(varContador).idEditavel
                If Not mvarGridEditavel Then mvarGrid.ColumnEditable(varContador) = False
                mvarGrid.ColumnToolTipType(varContador) = SUGridToolTipType.ttAuto
                mvarGrid.ColumnButton(varContador) = varDefCampos.idButtonClick
                mvarGrid.ColumnLeaveIfEmpty(varContador) = True
                mvarGrid.ColumnLeaveIfZero(varContador) = True
                mvarGrid.ColumnRequired(varContador) = False

                ' Text, hour and list fields align left, numbers right, and dates, pictures and
                ' any other type center. The header copies the cell alignment.
                Select Case varDefCampos.idTipo
                    Case "A", "H", "E"
                        mvarGrid.ColumnAlign(varContador) = SUGridAlignment.ciAlignLeft
                    Case "N"
                        mvarGrid.ColumnAlign(varContador) = SUGridAlignment.ciAlignRight
                    Case "D"
                        mvarGrid.ColumnAlign(varContador) = SUGridAlignment.ciAlignCenter
                    Case "B"
                        mvarGrid.ColumnAlign(varContador) = SUGridAlignment.ciAlignCenter
                    Case Else
                        mvarGrid.ColumnAlign(varContador) = SUGridAlignment.ciAlignCenter
                End Select

                mvarGrid.ColumnHeaderAlign(varContador) = mvarGrid.ColumnAlign(varContador)

                ' Width is the larger of the caption length and the digits plus decimals. Example:
                ' caption "Qtd" with size 5 and 2 decimals gives 7, a 17-character caption gives
                ' 17, and a computed width of 2 is widened to 4.
                If Len6(varDefCampos.dsCampo) > CShort(varDefCampos.idTamanho + varDefCampos.idTamanhoDecimais) Then
                    mvarGrid.ColumnWidth(varContador) = CShort(Len6(varDefCampos.dsCampo))
                Else
                    mvarGrid.ColumnWidth(varContador) = CShort((varDefCampos.idTamanho + varDefCampos.idTamanhoDecimais))
                    If mvarGrid.ColumnWidth(varContador) = 2 Then mvarGrid.ColumnWidth(varContador) = 4
                End If

                Select Case varDefCampos.idTipo
                    Case "E"
                        'Se tiver lista combo pronta
                        If UBound6(varDefCampos.varItensCombo, 1) > 0 Then
                            ' A list is loaded only when varItensCombo's upper bound is above 0,
                            ' so a list whose only entry is at index 0 is not loaded. Item i fills
                            ' value-list slot i+1, with element (0) as the stored data and element
                            ' (1) as the shown text.
                            mvarGrid.VListColumn = varContador
                            mvarGrid.VListStyle = 17
                            mvarGrid.VListDefault = 1
                            For varContadorValores = 0 To CShort(UBound6(varDefCampos.varItensCombo, 1))
                                mvarGrid.VListData(CShort(varContadorValores + 1)) = CStr(varDefCampos.varItensCombo(varContadorValores)(0))
                                mvarGrid.VListText(CShort(varContadorValores + 1)) = CStr(varDefCampos.varItensCombo(varContadorValores)(1))
                            Next
                        End If

                    Case "B"

                        If UBound6(varDefCampos.varItensCombo, 1) > 0 Then
                            ' Same loading as the "E" case, but element (1) is an image-list key
                            ' whose picture is shown in place of text.
                            mvarGrid.VListColumn = varContador
                            mvarGrid.VListStyle = 16
                            mvarGrid.VListDefault = 1
                            For varContadorValores = 0 To CShort(UBound6(varDefCampos.varItensCombo, 1))
                                mvarGrid.VListData(CShort(varContadorValores + 1)) = CStr(varDefCampos.varItensCombo(varContadorValores)(0))
                                ' Once this runs, a missing key or an unset ImageList only leaves
                                ' that slot without a picture, and any later error in Ativa is
                                ' skipped too instead of reaching err_Ativa.
                                On Error Resume Next
                                mvarGrid.VListPicture(CShort(varContadorValores + 1)) = mvarImageList.ListImages(CObj(varDefCampos.varItensCombo(varContadorValores)(1))).Picture
                            Next
                        End If

                End Select

                mvarGrid.ColumnLength(varContador) = varDefCampos.idTamanho
                Select Case varDefCampos.idTipo
                    Case "A"
                        mvarGrid.ColumnDataType(varContador) = SUGridColumnDataType.gcString
                        varMascara = ""
                        ' A text mask has one "&" for each character of idTamanho.
                        Do While Len6(varMascara) < varDefCampos.idTamanho
                            varMascara = varMascara & "&"
                        Loop
                        mvarGrid.ColumnMask(varContador) = varMascara
                    Case "N"
                        mvarGrid.ColumnDataType(varContador) = SUGridColumnDataType.gcNumeric
                        mvarGrid.ColumnMask(varContador) = funRetornaMascaraNumerica(varDefCampos.idTamanho, varDefCampos.idTamanhoDecimais)
                        ' The length is reset to the mask length so the commas and the decimal
                        ' point fit; size 7 with 2 decimals gives 12.
                        mvarGrid.ColumnLength(varContador) = CShort(Len6(mvarGrid.ColumnMask(varContador)))
                    Case "D"
                        mvarGrid.ColumnDataType(varContador) = SUGridColumnDataType.gcDate
                        mvarGrid.ColumnMask(varContador) = "DD/MM/YYYY"
                    Case "H"
                        mvarGrid.ColumnDataType(varContador) = SUGridColumnDataType.gcHour
                        mvarGrid.ColumnMask(varContador) = "HH:MM:SS"
                    Case "F"
                        mvarGrid.ColumnDataType(varContador) = SUGridColumnDataType.gcFloat
                        mvarGrid.ColumnMask(varContador) = ""
                    Case "B"
                        mvarGrid.ColumnDataType(varContador) = SUGridColumnDataType.gcNumeric
                        mvarGrid.ColumnMask(varContador) = ""

                End Select

            End If

        Next varContador

        mvarGrid.Draw = True

        ' Rows are set only after Draw is back on, and the refresh makes the grid pull cells
        ' through mvarGrid_Fetch.
        mvarGrid.Rows = UBound6(mvarRegistros, 1)
        mvarGrid.Refresh(0)

        'Força inserção de primeira linha
        If mvarPermiteInserirRegistros Then
            ' An empty table gets one blank row to edit, but only if mvarGridEditavel is also
            ' True, because RowInsert checks both flags.
            If UBound6(mvarRegistros, 1) = 0 Then mvarGrid_RowInsert(0)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

err_Ativa:

        ' Only errors raised before the On Error Resume Next above get here.
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    Public Sub FetchCelulaAtiva(parValue As String)

        Try
            ' Writes to the grid's current cell only; mvarRegistros changes when the grid raises
            ' CellValidate for it.
            mvarGrid.Text = parValue
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    '--- Eventos

    Private Sub mvarGrid_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles mvarGrid.Fetch

        Try
            ' Col is the field index; for fields without a size, Value is left as the grid passed
            ' it. A Row outside the array falls into the catch and shows the message.
            If mvarCampos(Col).idTamanho > 0 Then
                Value = mvarRegistros(Row).Valor(Col)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Sub mvarGrid_RowDelete(Row As Integer) Handles mvarGrid.RowDelete

        Dim varContadorLinha, varContadorColuna As Integer

        Try

            ' Deleting needs both the delete permission and an editable grid.
            If Not mvarPermiteExcluirRegistros Or Not mvarGridEditavel Then Exit Sub

            ' Moves later rows up one place before the last slot is dropped. Example: with 5 rows,
            ' deleting row 2 copies rows 3..5 into 2..4 and then shrinks to 4; idRegistro is not
            ' moved. Deleting the last row skips the copy.
            If mvarGrid.Rows <> Row Then

                'Transfere dados das linhas posteriores
                For varContadorLinha = Row To mvarGrid.Rows - 1
                    For varContadorColuna = 1 To UBound6(mvarCampos, 1)
                        mvarRegistros(varContadorLinha).Valor(varContadorColuna) = mvarRegistros(varContadorLinha + 1).Valor(varContadorColuna)
                    Next
                Next

            End If

            'Reduz a matriz de transação
            ReDim Preserve mvarRegistros(UBound6(mvarRegistros, 1) - 1)

            'Força inserção de primeira linha
            If UBound6(mvarRegistros, 1) = 0 Then mvarGrid_RowInsert(0)

            ' If the delete emptied the table, RowInsert has already added a blank row, so this
            ' sets the count to 1.
            mvarGrid.Rows = UBound6(mvarRegistros, 1)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Empty, so the grid's own colors and font stay in use.
    ''' </summary>
    Private Sub mvarGrid_FetchAttributesExt(Status As SUGridCellStatusFlags, Conteudo As String, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle) Handles mvarGrid.FetchAttributesExt

    End Sub

    Private Sub mvarGrid_RowInsert(Row As Integer) Handles mvarGrid.RowInsert

        Try

            ' Same rule as RowDelete; when it is not met, Ativa's and RowDelete's forced first row
            ' is skipped as well.
            If Not mvarPermiteInserirRegistros Or Not mvarGridEditavel Then Exit Sub

            ' The new row always goes at the end of the array; the grid's Row is only kept in
            ' idRegistro (0 when forced).
            ReDim Preserve mvarRegistros(UBound6(mvarRegistros, 1) + 1)
            ' Valor gets one slot per field, indexed like mvarCampos.
            mvarRegistros(UBound6(mvarRegistros, 1)).idRegistro = Row
            ReDim mvarRegistros(UBound6(mvarRegistros, 1)).Valor(UBound6(mvarCampos, 1))

            mvarGrid.Rows = UBound6(mvarRegistros, 1)
            mvarGrid.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Sub mvarGrid_ButtonClick() Handles mvarGrid.ButtonClick

        Try

            'Tem que ter um código de botão definido
            If mvarCampos(mvarGrid.ColumnIndex).idButtonClick Then
                ' Calls, by late binding, the method nmFuncaoClickButton on objClickButton with
                ' the current cell text; an error there or a result that cannot convert to Boolean
                ' ends in the message.
                If CallByName(mvarCampos(mvarGrid.ColumnIndex).objClickButton,
                              mvarCampos(mvarGrid.ColumnIndex).nmFuncaoClickButton,
                              CallType.Method,
                              mvarGrid.Text) Then
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Sub mvarGrid_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles mvarGrid.CellValidate

        Try

            ' Virtual fields are validated by neither path and are never stored.
            If Not mvarCampos(Col).idCampoVirtual Then
                ' The validator is taken from the grid's current column while the value is stored
                ' under Col. A validator that returns False cancels the edit, clears both the
                ' stored value and the cell, and sets the column back to Col.
                If mvarCampos(mvarGrid.ColumnIndex).objValidateCell IsNot Nothing Then
                    If modFuncoesGerais.funCallMethodByName(mvarCampos(mvarGrid.ColumnIndex).objValidateCell,
                                                            mvarCampos(mvarGrid.ColumnIndex).nmFuncaoValidateCell,
                                                            Value) Then
                        mvarRegistros(Row).Valor(Col) = Value
                    Else
                        mvarGrid.ColumnIndex = Col
                        Cancel = True
                        mvarRegistros(Row).Valor(Col) = ""
                        Value = ""
                        Exit Sub
                    End If
                Else
                    mvarRegistros(Row).Valor(Col) = Value
                End If
            End If

        Catch ex As Exception
            ' Any error also cancels the edit, so the cell is not accepted.
            Cancel = True
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Private Sub mvarGrid_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean) Handles mvarGrid.ClickOnPoint

        Try

            ' Row 0 is ignored; only "B" fields toggle.
            If mvarCampos(Col).idTipo = "B" And Row > 0 Then
                ' The stored text is converted to Boolean ("True"/"False" or a number). An empty
                ' value cannot convert, so the click is cancelled and the message shown.
                If mvarRegistros(Row).Valor(Col) Then
                    mvarRegistros(Row).Valor(Col) = CStr(CBool(False))
                Else
                    mvarRegistros(Row).Valor(Col) = CStr(CBool(True))
                End If
                ' Repainting the row makes the grid fetch the new value.
                mvarGrid.RefreshRow = Row
            End If

        Catch ex As Exception
            Cancel = True
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Empty; double clicks do nothing here.
    ''' </summary>
    Private Sub mvarGrid_DblClick() Handles mvarGrid.DblClick

    End Sub

    '--- Métodos públicos de definição da grid

    Public Sub AddCampo(paridCampo As Short,
                        parnmCampo As String,
                        pardsCampo As String,
                        pardsObservacao As String,
                        parIdTipo As String,
                        paridObrigatorio As Boolean,
                        paridTamanho As Short,
                        Optional paridTamanhoDecimais As Short = 0,
                        Optional paridEditavel As Boolean = True,
                        Optional paridCampoVirtual As Boolean = False,
                        Optional paridButtonClick As Boolean = False,
                        Optional parobjClickButton As Object = Nothing,
                        Optional parnmFuncaoClickButton As String = "",
                        Optional parobjValidateCell As Object = Nothing,
                        Optional parnmFuncaoValidateCell As String = "",
                        Optional parvarItensCombo As Object = "(Null Value)" & vbVerticalTab & vbFormFeed)

        ' The placeholder default for varItensCombo goes through FixOptionalParameter6 before it
        ' is stored.
        VB6VariantMethods.FixOptionalParameter6(parvarItensCombo)

        Try

            ' The new field takes the next index, which is also its grid column and its slot in
            ' each row's Valor. Call this before Ativa.
            ReDim Preserve mvarCampos(UBound6(mvarCampos, 1) + 1)
            mvarCampos(UBound6(mvarCampos, 1)).idCampo = paridCampo
            mvarCampos(UBound6(mvarCampos, 1)).nmCampo = parnmCampo
            mvarCampos(UBound6(mvarCampos, 1)).dsCampo = pardsCampo
            mvarCampos(UBound6(mvarCampos, 1)).dsObservacao = pardsObservacao
            mvarCampos(UBound6(mvarCampos, 1)).idTipo = parIdTipo
            mvarCampos(UBound6(mvarCampos, 1)).idObrigatorio = paridObrigatorio
            mvarCampos(UBound6(mvarCampos, 1)).idTamanho = paridTamanho
            mvarCampos(UBound6(mvarCampos, 1)).idTamanhoDecimais = paridTamanhoDecimais
            mvarCampos(UBound6(mvarCampos, 1)).idEditavel = paridEditavel
            mvarCampos(UBound6(mvarCampos, 1)).idCampoVirtual = paridCampoVirtual
            mvarCampos(UBound6(mvarCampos, 1)).idButtonClick = paridButtonClick
            mvarCampos(UBound6(mvarCampos, 1)).objClickButton = parobjClickButton
            mvarCampos(UBound6(mvarCampos, 1)).nmFuncaoClickButton = parnmFuncaoClickButton
            mvarCampos(UBound6(mvarCampos, 1)).objValidateCell = parobjValidateCell
            mvarCampos(UBound6(mvarCampos, 1)).nmFuncaoValidateCell = parnmFuncaoValidateCell
            mvarCampos(UBound6(mvarCampos, 1)).varItensCombo = parvarItensCombo

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Public Sub NovoRegistro()

        Try
            ' Drops all staged pairs so the next record starts empty.
            ReDim mvarValores(0)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Public Sub AddValor(parCampo As String,
                        parValor As String)

        Dim varContador As Short
        Dim varInclui As Boolean
        Try

            varInclui = True
            ' If the name is already staged, its value is replaced; otherwise a new pair is
            ' appended. Names are compared with case, since Option Compare Binary is set.
            For varContador = 1 To CShort(UBound6(mvarValores, 1))
                If mvarValores(varContador).Campo = parCampo Then
                    mvarValores(varContador).Valor = parValor
                    varInclui = False
                    Exit For
                End If
            Next

            If varInclui Then
                ReDim Preserve mvarValores(UBound6(mvarValores, 1) + 1)
                mvarValores(UBound6(mvarValores, 1)).Campo = parCampo
                mvarValores(UBound6(mvarValores, 1)).Valor = parValor
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Public Sub EditValor(parCampo As String,
                         parValor As String)

        Dim varLinha As Integer
        Dim varContador, varContador2 As Integer

        Try

            ' Edits the row under the grid's ReferenceRow, so Ativa must have run first.
            varLinha = mvarGrid.ReferenceRow

            ' Returns with no message when there is no valid active row or nothing is staged.
            If varLinha = 0 Or UBound6(mvarRegistros, 1) < varLinha Or UBound6(mvarValores, 1) = 0 Then Exit Sub

            For varContador = 1 To UBound6(mvarCampos, 1)
                For varContador2 = 1 To UBound6(mvarValores, 1)
                    ' The change happens only if parCampo is both a field name and a name staged
                    ' through AddValor. Only the first matching field is changed, and the row is
                    ' repainted.
                    If mvarValores(varContador2).Campo = parCampo And
                        mvarCampos(varContador).nmCampo = parCampo Then
                        mvarRegistros(varLinha).Valor(varContador) = parValor
                        mvarGrid.RefreshRow = varLinha
                        Exit Sub
                    End If
                Next
            Next

            ' Reached when the name is missing from either list.
            supSMsgBox("[clsEdicaoGrid Erro] - Não foi possível modificar o valor da coluna [" & parCampo & "].", 16)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Public Sub AddRegistro()

        Dim varContadorCampos, varContadorValores As Short

        Try

            ' The row is appended, and its idRegistro set to its own index, before the check
            ' below.
            ReDim Preserve mvarRegistros(UBound6(mvarRegistros, 1) + 1)
            mvarRegistros(UBound6(mvarRegistros, 1)).idRegistro = UBound6(mvarRegistros, 1)
            ReDim mvarRegistros(UBound6(mvarRegistros, 1)).Valor(UBound6(mvarCampos, 1))

            ' Only the counts are compared. On a mismatch the row added above stays, with every
            ' value unset.
            If UBound6(mvarCampos, 1) <> UBound6(mvarValores, 1) Then
                supSMsgBox("[clsEdicaoGrid Erro] - Para inserir um registro é necessário preencher os valores para todos os campos da grid.", 16)
                Exit Sub
            End If

            ' Values are matched by name. Example: 3 fields and 3 staged pairs where one name is
            ' misspelled passes the count check, but that field stays unset. The grid is not told;
            ' Ativa's row count picks the row up.
            For varContadorCampos = 1 To CShort(UBound6(mvarCampos, 1))
                For varContadorValores = 1 To CShort(UBound6(mvarValores, 1))
                    If mvarCampos(varContadorCampos).nmCampo = mvarValores(varContadorValores).Campo Then
                        mvarRegistros(UBound6(mvarRegistros, 1)).Valor(varContadorCampos) = mvarValores(varContadorValores).Valor
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Public Sub New()

        ' Only empties the arrays; the permission flags stay False until Inicializa runs.
        Class_Initialize_VB6()

    End Sub

#Region " IDisposable Support "

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Runs the same release as Finaliza whatever the value of disposing, but leaves
        ' mvarAtivada as it was.
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
