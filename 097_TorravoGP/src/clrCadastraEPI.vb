' Edits the yes/no answers of an EPI questionnaire for one item, identified by a sequence number,
' inside the shared array glbSelecaoEPI. In that array, campo1 is the item key and campo2..campo6
' hold five "S"/"N" flags. Form_Load copies the shared array into a snapshot and builds a 12-row
' grid: question text goes in column 1, the answer in column 2, and an "S"/"N" answer-row marker
' in column 3. The grid reads its cells through trgEPI_Fetch and writes them back through
' trgEPI_CellValidate, while the click and change handlers keep the cursor on answer rows 2, 5, 7,
' 10 and 12. sbbButtonBar_Grava rebuilds the shared array from the snapshot with this item's
' answers re-encoded as "S"/"N", then closes the form.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Public Class clrCadastraEPI
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Grid backing rows, 1-based to match grid row numbers, with slot 0 unused. campo1 is the
    ''' text, campo2 the answer ("Sim", "Não" or blank) and campo3 is "S" on answer rows and "N"
    ''' elsewhere.
    ''' </summary>
    Private LocMatrizEPI() As typQualquer
    ''' <summary>
    ''' Copy of glbSelecaoEPI taken in Form_Load, with slot 0 unused. Grava rebuilds the shared
    ''' array from this copy rather than from the live array.
    ''' </summary>
    Private LocSalvaMatrizEPI() As typQualquer
    ''' <summary>
    ''' Key of the item being edited, taken from glbItemSelect in Form_Load and matched against
    ''' campo1 of the shared entries.
    ''' </summary>
    Private locnrSequencia As Short

    Public WithEvents trgEPI As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Appends the fixed questionnaire rows to LocMatrizEPI, so the array must already be reset to
    ''' (0) for the answers to land at indices 2, 5, 7, 10 and 12. When parConteudoTabela is False
    ''' every answer starts blank, whatever is stored.
    ''' </summary>
    Public Sub InicializaGrid(ByVal parConteudoTabela As Boolean)
        Dim locprotecao, locmtetrab, locdatavenc, loctroca As Object
        Dim lochigienizacao As String
        Dim I As Integer

        locprotecao = ""
        locmtetrab = ""
        locdatavenc = ""
        loctroca = ""
        lochigienizacao = ""
        '
        For I = 1 To UBound6(glbSelecaoEPI, 1)
            If glbSelecaoEPI(I).campo1 <> "" Then
                If locnrSequencia = CShort(glbSelecaoEPI(I).campo1) Then
                    locprotecao = glbSelecaoEPI(I).campo2
                    locmtetrab = glbSelecaoEPI(I).campo3
                    locdatavenc = glbSelecaoEPI(I).campo4
                    loctroca = glbSelecaoEPI(I).campo5
                    lochigienizacao = glbSelecaoEPI(I).campo6
                End If
            End If
        Next

        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        'Row 1
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "Foi tentada a implementação de medidas de proteção coletiva, de caráter administrativo ou de organização do trabalho, optando-se pelo"
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "N"
        'Row2
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "EPI por inviabilidade técnica, insuficiência ou interinidade, ou ainda em caráter complementar ou emergencial?"
        ' A stored "S" shows as "Sim" and any other non-blank flag shows as "Não". A blank flag,
        ' or a call with parConteudoTabela False, leaves the cell blank.
        If Trim(locprotecao) <> "" And parConteudoTabela Then
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = If(locprotecao = "S", "Sim", "Não")
        Else
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        End If
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "S"
        'Row 3
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "N"
        'Row4
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "Foram observadas as condições de funcionamento e do uso ininterrupto do EPI ao longo do tempo, conforme especificação técnica"
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "N"
        'Row5
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "do fabricante, ajustada às condições de campo?"
        If Trim(locmtetrab) <> "" And parConteudoTabela Then
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = If(locmtetrab = "S", "Sim", "Não")
        Else
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        End If
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "S"
        'Row 6
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "N"
        'Row7
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "Foi observado o prazo de validade, conforme Certificado de Aprovação-CA do MTE?"
        If Trim(locdatavenc) <> "" And parConteudoTabela Then
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = If(locdatavenc = "S", "Sim", "Não")
        Else
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        End If
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "S"
        'Row8
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "N"
        'Row9
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "Foi observada a periodicidade de troca definida pelos programas ambientais, comprovada mediante recibo assinado pelo usuário em"
        ' The question text spans two rows, so the answer belongs on the second one, index 10,
        ' which is where Grava and CellValidate expect it.
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "época própria?"
        If Trim(loctroca) <> "" And parConteudoTabela Then
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = If(loctroca = "S", "Sim", "Não")
        Else
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        End If
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "S"
        'Row 11
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "N"
        'Row12
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo1 = "Foi observada a higienização?"
        If Trim(lochigienizacao) <> "" And parConteudoTabela Then
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = If(lochigienizacao = "S", "Sim", "Não")
        Else
            LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo2 = " "
        End If
        LocMatrizEPI(UBound6(LocMatrizEPI, 1)).campo3 = "S"

        ' With the array starting at (0), this gives 12 rows, and slot 0 is never shown.
        trgEPI.Rows = UBound6(LocMatrizEPI, 1)
        ' Stores the current row index as text in the grid Tag.
        trgEPI.Tag = Trim(Str6(trgEPI.RowIndex))
        trgEPI.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgEPI)
        trgEPI.Refresh(0)
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try
            Dim I As Short

            ' Starts the shared array over at (0), so only the snapshot entries plus this item's
            ' answers survive the save.
            ReDim glbSelecaoEPI(0)
            ' For each snapshot entry one slot is added. Other items are copied as they are, while
            ' an entry for this item, or one whose key is blank or zero, is replaced by the grid
            ' answers.
            For I = 1 To CShort(UBound6(LocSalvaMatrizEPI, 1))
                ReDim Preserve glbSelecaoEPI(UBound6(glbSelecaoEPI, 1) + 1)
                ' Val guards the comparison, so a blank key counts as 0 and falls to the Else
                ' branch.
                If Val(LocSalvaMatrizEPI(I).campo1) <> 0 AndAlso LocSalvaMatrizEPI(I).campo1 <> locnrSequencia Then
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo1 = LocSalvaMatrizEPI(I).campo1
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo2 = LocSalvaMatrizEPI(I).campo2
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo3 = LocSalvaMatrizEPI(I).campo3
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo4 = LocSalvaMatrizEPI(I).campo4
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo5 = LocSalvaMatrizEPI(I).campo5
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo6 = LocSalvaMatrizEPI(I).campo6
                Else
                    ' Adds an extra slot unless the current upper bound already equals the
                    ' sequence number. For example, with snapshot keys "1","2","3" and sequence 2,
                    ' entry 2 is written into slot 2 without growing the array.
                    If UBound6(glbSelecaoEPI, 1) <> locnrSequencia Then
                        ReDim Preserve glbSelecaoEPI(UBound6(glbSelecaoEPI, 1) + 1)
                    End If
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo1 = CStr(locnrSequencia)
                    ' Grid answers are converted back to flags: "Sim" becomes "S" and anything
                    ' else, including blank, becomes "N". The rows read are 2, 5, 7, 10 and 12.
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo2 = If(LocMatrizEPI(2).campo2 = "Sim", "S", "N")
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo3 = If(LocMatrizEPI(5).campo2 = "Sim", "S", "N")
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo4 = If(LocMatrizEPI(7).campo2 = "Sim", "S", "N")
                    glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo5 = If(LocMatrizEPI(10).campo2 = "Sim", "S", "N")
                    ' Row 12 exists only if the grid was built with more than 10 rows. Otherwise
                    ' the fifth flag is stored empty.
                    If UBound6(LocMatrizEPI, 1) > 10 Then
                        glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo6 = If(LocMatrizEPI(12).campo2 = "Sim", "S", "N")
                    Else
                        glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo6 = ""
                    End If
                End If
            Next
            ' When the LTCAT movement grid has more rows than the rebuilt array, this item had no
            ' saved entry, so one is appended with the same S/N encoding.
            If CShort(PPPForms.frmLTCAT.trgMovimento.Rows) > UBound6(glbSelecaoEPI, 1) Then
                ReDim Preserve glbSelecaoEPI(UBound6(glbSelecaoEPI, 1) + 1)
                glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo1 = CStr(locnrSequencia)
                glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo2 = If(LocMatrizEPI(2).campo2 = "Sim", "S", "N")
                glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo3 = If(LocMatrizEPI(5).campo2 = "Sim", "S", "N")
                glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo4 = If(LocMatrizEPI(7).campo2 = "Sim", "S", "N")
                glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo5 = If(LocMatrizEPI(10).campo2 = "Sim", "S", "N")
                glbSelecaoEPI(UBound6(glbSelecaoEPI, 1)).campo6 = If(UBound6(LocMatrizEPI, 1) > 10, If(LocMatrizEPI(12).campo2 = "Sim", "S", "N"), "")
            End If
            ' Disabling Grava also blocks later row deletes, because trgEPI_RowDelete checks this
            ' button.
            sbbButtonBar.Buttons("Grava").Enabled = False
            supFechaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes button-bar events by name. Only "OK" is handled, and failures here appear as a
    ''' translated message box instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "OK"
                    cmdGrava_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    Private Sub cmdGrava_Click()

    End Sub
    ''' <summary>
    ''' Clears the grid and rebuilds the questionnaire with blank answers through LimpaCampos.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaCampos()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current grid row by shifting campo1 and campo2 of the rows below it up by one,
    ''' then shrinking the array. Nothing happens when no row is selected (RowIndex 0).
    ''' </summary>
    Private Sub ExcluiNovaLinha()
        Dim I As Short

        If trgEPI.RowIndex > 0 Then
            For I = trgEPI.RowIndex + 1 To trgEPI.Rows
                LocMatrizEPI(I - 1).campo1 = LocMatrizEPI(I).campo1
                LocMatrizEPI(I - 1).campo2 = LocMatrizEPI(I).campo2
            Next

            ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) - 1)
            ' Keeps at least one row: if the last row was removed, a blank row is appended instead
            ' of leaving the grid empty.
            If UBound6(LocMatrizEPI, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgEPI.Rows = UBound6(LocMatrizEPI, 1)
                trgEPI.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Must run before any other handler, since it sets the sequence key, resets both arrays to (0)
    ''' and builds the grid that Fetch and CellValidate index into.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Dim I As Integer
            ajustaPropriedadesPadrao(Form)
            supCentralizaForm(Form)
            locnrSequencia = glbItemSelect
            trgEPI.Enabled = True
            trgEPI.ColumnIndex = 1
            ReDim LocMatrizEPI(0)
            ReDim LocSalvaMatrizEPI(0)

            ' Copies every shared entry 1..n into the snapshot, keeping the same 1-based
            ' positions.
            For I = 1 To UBound6(glbSelecaoEPI, 1)
                ReDim Preserve LocSalvaMatrizEPI(UBound6(LocSalvaMatrizEPI, 1) + 1)
                LocSalvaMatrizEPI(UBound6(LocSalvaMatrizEPI, 1)).campo1 = glbSelecaoEPI(I).campo1
                LocSalvaMatrizEPI(UBound6(LocSalvaMatrizEPI, 1)).campo2 = glbSelecaoEPI(I).campo2
                LocSalvaMatrizEPI(UBound6(LocSalvaMatrizEPI, 1)).campo3 = glbSelecaoEPI(I).campo3
                LocSalvaMatrizEPI(UBound6(LocSalvaMatrizEPI, 1)).campo4 = glbSelecaoEPI(I).campo4
                LocSalvaMatrizEPI(UBound6(LocSalvaMatrizEPI, 1)).campo5 = glbSelecaoEPI(I).campo5
                LocSalvaMatrizEPI(UBound6(LocSalvaMatrizEPI, 1)).campo6 = glbSelecaoEPI(I).campo6
            Next

            ' Loads the grid with the stored answers for locnrSequencia.
            InicializaGrid(True)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends an empty row and tells the grid about the new count. It is used by RowInsert and by
    ''' ExcluiNovaLinha when the grid would otherwise be empty.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve LocMatrizEPI(UBound6(LocMatrizEPI, 1) + 1)
        trgEPI.Rows = UBound6(LocMatrizEPI, 1)
        trgEPI.Refresh(0)
    End Sub

    ''' <summary>
    ''' Resets the questionnaire to blank answers and places the cursor on row 2, the first answer
    ''' row.
    ''' </summary>
    Private Sub LimpaCampos()
        ReDim LocMatrizEPI(0)
        trgEPI.Clear()
        InicializaGrid(False)
        trgEPI.RowIndex = 2
    End Sub

    ''' <summary>
    ''' After the standard cell-change handling, moves the cursor off text and spacer rows to the
    ''' next answer row: 1 goes to 2, 3 and 4 to 5, 6 to 7, 8 and 9 to 10, 11 to 12, and 13 wraps
    ''' back to 2.
    ''' </summary>
    Public Sub trgEPI_CellChange()
        Try
            supTGCellChange(trgEPI)
            Select Case trgEPI.RowIndex
                Case 1
                    trgEPI.RowIndex = 2
                Case 3
                    trgEPI.RowIndex = 5
                Case 4
                    trgEPI.RowIndex = 5
                Case 6
                    trgEPI.RowIndex = 7
                Case 8
                    trgEPI.RowIndex = 10
                Case 9
                    trgEPI.RowIndex = 10
                Case 11
                    trgEPI.RowIndex = 12
                Case 13
                    trgEPI.RowIndex = 2
            End Select

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves a click in column 2 over to column 3, then applies the same row redirection as
    ''' trgEPI_CellChange, but without the wrap from row 13.
    ''' </summary>
    Public Sub trgEPI_Click()
        Try
            Dim I As Integer

            I = trgEPI.ColumnIndex

            If I = 2 Then
                trgEPI.ColumnIndex = 3
            End If

            Select Case trgEPI.RowIndex
                Case 1
                    trgEPI.RowIndex = 2
                Case 3
                    trgEPI.RowIndex = 5
                Case 4
                    trgEPI.RowIndex = 5
                Case 6
                    trgEPI.RowIndex = 7
                Case 8
                    trgEPI.RowIndex = 10
                Case 9
                    trgEPI.RowIndex = 10
                Case 11
                    trgEPI.RowIndex = 12

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgEPI_ColumnChange()

    End Sub

    ''' <summary>
    ''' The grid pulls each cell from LocMatrizEPI using its row number as the array index. Trim
    ''' turns the single-space placeholders into empty cells.
    ''' </summary>
    Public Sub trgEPI_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEPI.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(LocMatrizEPI(Row).campo1)
                Case 2
                    Value = Trim(LocMatrizEPI(Row).campo2)
                Case 3
                    Value = Trim(LocMatrizEPI(Row).campo3)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads column 3 of the row being drawn through ReferenceRow. Rows marked "S", the answer
    ''' rows, get black text on a light yellow background, and other rows keep default colours.
    ''' </summary>
    Public Sub trgEPI_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try
            trgEPI.ReferenceRow = Row
            If "S" = trgEPI.ColumnText(3) Then
                FgColor = RGB(0, 0, 0)
                BgColor = RGB(255, 255, 230)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgEPI_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgEPI_RowDelete(ByVal Row As Integer)
        Try
            ' Once the form has been saved (Grava disabled), row deletion is ignored.
            If sbbButtonBar.Buttons("Grava").Enabled = False Then Exit Sub
            ExcluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes validated cell input back into LocMatrizEPI and sets Cancel to reject bad input.
    ''' </summary>
    Public Sub trgEPI_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEPI.CellValidate
        Try
            Select Case col
                Case 1
                    ' Accepts "S" or "N" in either case. An "N" also sets the row's answer to "0"
                    ' before the indicator is stored.
                    If UCase(Value) = "S" Or UCase(Value) = "N" Then
                        If UCase(Value) = "N" Then LocMatrizEPI(Row).campo2 = "0"
                    Else
                        supSMsgBox("Indicador proteção inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocMatrizEPI(Row).campo1 = Value
                Case 2
                    ' Answer rows 2, 5, 7, 10 and 12 must not be blank. On any other row the input
                    ' is discarded and the answer cleared.
                    Select Case Row
                        Case 2
                            If Trim(Value) = "" Then
                                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                            LocMatrizEPI(Row).campo2 = Value
                        Case 5
                            If Trim(Value) = "" Then
                                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                            LocMatrizEPI(Row).campo2 = Value
                        Case 7
                            If Trim(Value) = "" Then
                                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                            LocMatrizEPI(Row).campo2 = Value
                        Case 10
                            If Trim(Value) = "" Then
                                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                            LocMatrizEPI(Row).campo2 = Value
                        Case 12
                            If Trim(Value) = "" Then
                                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                            LocMatrizEPI(Row).campo2 = Value
                        Case Else
                            Value = ""
                            LocMatrizEPI(Row).campo2 = Value
                    End Select

            End Select
            ' Redraws the grid so the stored values and the row colouring from FetchAttributes
            ' take effect.
            trgEPI.Refresh(0)
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
