' Edits an employee's occupational exam records in PppExames and carries their complementary exams
' in PPPEXAMESComplementares through saves and deletes. An employee is picked through
' clsSelecionarFuncionario or the specific query button. The exam kind combo then fixes InExame
' (-1 for index 0, 0 for index 1) and loads that kind's rows into locExames. The virtual grid
' reads that array through trgExames_Fetch and writes it through trgExames_CellValidate.
' Complementary exams wait in glbExamesComp from load to save and are matched to grid rows by
' sqExame. Saving deletes the stored rows for the employee, contract and kind in one transaction,
' then reinserts the dated grid rows and their complementary exams.
Imports VBLibrary.VBRUN
Imports Torravo.GP.PPPForms
Imports Torravo.GP.modComum
Imports Torravo.GP.modPPP
Imports Torravo.GP.modGPLIB
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Controller tied to one form through its base class; its handlers share locExames, the combo
''' selection and the global key values glbCdMatricula and glbSqContrato.
''' </summary>
Public Class clrPCMSO
    Inherits SULibrary.SUControlador


    ' definicao das variaveis
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Holds the Funcionario query opened by LeFuncionario; Form_Unload closes it again under On
    ''' Error Resume Next.
    ''' </summary>
    Private snpFuncionario As DAORecordset
    ''' <summary>
    ''' Holds the PppExames query of cmbExame_Click, which closes it once its rows are copied into
    ''' locExames.
    ''' </summary>
    Private snpExame As DAORecordset
    Private locmsg As String = ""
    Private locContador As Short
    Private locDescricaoLog As String = ""
    Private locLen As Short

    Private locbtPessoa As Short

    ''' <summary>
    ''' One element per grid row, starting at index 1, with index 0 never shown. campo1 to campo9
    ''' are grid columns 1 to 9: date, type, nature, Apto/Inapto, Estável/Agravamento, Ocupacional,
    ''' CRM number, CRM UF, and an empty column that opens the complementary exams. campo10 holds
    ''' the row's sqExame as text.
    ''' </summary>
    Private locExames() As typQualquer
    ''' <summary>
    ''' Nature codes read from PppNaturezaExames, stored from index 1 on; the column 3 check rejects
    ''' any code not found here.
    ''' </summary>
    Private locNatureza() As String
    Private LoccdMatricula As String = ""
    ''' <summary>
    ''' Exam kind written to the InExame column: -1 when the combo's first item is selected, 0 for
    ''' the second.
    ''' </summary>
    Private locInExame As Short
    ''' <summary>
    ''' Highest sqExame handed out so far. After a load it is the last sqExame read, and each new
    ''' blank row takes the next value.
    ''' </summary>
    Private locsqExameMax As Integer
    ''' <summary>
    ''' Raises AposSelecaoCompleta once an employee is picked; Form_Load creates it over the name,
    ''' matrícula and contract fields.
    ''' </summary>
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario


    ' definição de objetos varíaveis do form
    Public WithEvents cmbExame As SUControls.ISUComboBox
    Public WithEvents trgExames As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton

    ''' <summary>
    ''' Reloads the grid for the selected exam kind. The complementary container, locExames, the
    ''' grid and locsqExameMax are reset first, so nothing from the previous kind survives. This
    ''' includes the case where the combo is cleared (ListIndex -1) and the method leaves with the
    ''' grid disabled.
    ''' </summary>
    Public Sub cmbExame_Click()
        Dim snpComp As DAORecordset = Nothing
        Try

            glbExamesComp = New SULibrary.clsContainer
            ReDim Me.locExames(0)
            Me.trgExames.Clear()
            Me.trgExames.Refresh(0)
            Me.locsqExameMax = 0

            If Me.cmbExame.ListIndex = -1 Then
                Me.trgExames.Enabled = False
                Exit Sub
            End If

            ' Index 0 offers only the Admissional type in column 2; index 1 offers the five
            ' sequential types.
            Select Case Me.cmbExame.ListIndex
                Case 0
                    Me.locInExame = -1
                    preencheColuna("TipoReferencia", 2)
                Case 1
                    Me.locInExame = 0
                    preencheColuna("TipoSequencial", 2)
            End Select

            preencheColuna("Natureza", 3)

            ' Key values are concatenated without quotes, so glbCdMatricula and glbSqContrato must
            ' already be numeric text. Ordering by sqExame makes the last row read the one with
            ' the largest sequence.
            glbSQL = "Select distinct * from PppExames where InExame = " & Me.locInExame & " and cdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " and sqContrato = " & glbSqContrato
            glbSQL = glbSQL & " ORDER BY sqExame"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenSnapshot, glbPlataforma, snpExame) Then Exit Sub

            ' Save and delete become available only once a kind is chosen, subject to the form's
            ' permissions. The name field is locked so the employee can't be changed while rows
            ' are shown.
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.txtNmFuncionario.Enabled = False

            Me.trgExames.Enabled = True

            If snpExame.EOF = False Then
                ' The array is sized to the record count with index 0 left empty, so grid row n is
                ' record n in sqExame order.
                ReDim locExames(snpExame.RecordCount)
                For Me.locContador = 1 To CShort(snpExame.RecordCount)
                    Me.locExames(Me.locContador).campo1 = Format6(snpExame.Item("DtExame").Value, "dd/mm/yyyy", 0, 0)
                    Me.locExames(Me.locContador).campo2 = CStr(snpExame.Item("TpExame").Value)
                    Me.locExames(Me.locContador).campo3 = CStr(snpExame.Item("cdNatureza").Value)
                    ' InNormal -1 shows as Apto and any other value as Inapto. Estável/Agravamento
                    ' and Ocupacional are filled only for Inapto rows (InNormal 0), so those
                    ' columns stay blank on Apto rows.
                    Me.locExames(Me.locContador).campo4 = If(snpExame.Item("InNormal").Value = -1, "Apto", "Inapto")
                    If snpExame.Item("InNormal").Value = 0 Then
                        Me.locExames(Me.locContador).campo5 = If(snpExame.Item("InEstavel").Value = -1, "Estável", "Agravamento")
                        ' InOcupacional -1 shows as Não. sbbButtonBar_Grava writes -1 back for N
                        ' or blank, so the mapping survives a load and save.
                        Me.locExames(Me.locContador).campo6 = If(snpExame.Item("InOcupacional").Value = -1, "Não", "Sim")
                    End If
                    Me.locExames(Me.locContador).campo7 = CStr(snpExame.Item("NrCRM").Value)
                    Me.locExames(Me.locContador).campo8 = CStr(snpExame.Item("UFCRM").Value)
                    Me.locExames(Me.locContador).campo9 = ""
                    Me.locExames(Me.locContador).campo10 = CStr(snpExame.Item("sqExame").Value)
                    ' Overwritten on each record; because rows come in sqExame order it ends as
                    ' the maximum, e.g. sequences 1, 2 and 5 leave 5.
                    Me.locsqExameMax = CInt(snpExame.Item("sqExame").Value)
                    snpExame.MoveNext()
                Next
            End If
            snpExame.Close()


            ' Complementary exams of this employee, contract and kind stay in glbExamesComp until
            ' the next save, which reinserts them after deleting the table rows.
            glbSQL = "SELECT * FROM PPPEXAMESComplementares"
            glbSQL = glbSQL & " WHERE cdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND sqContrato = " & glbSqContrato
            glbSQL = glbSQL & " AND InExame = " & Me.locInExame
            glbSQL = glbSQL & " ORDER BY dtExameCompl "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenSnapshot, glbPlataforma, snpComp) Then Exit Sub
            glbExamesComp.LoadFromRecordset(snpComp, False)
            snpComp.Close()


            ' Appends one blank row for typing a new exam; with the sequences above its campo10
            ' becomes 6. The grid row count then equals the last array index.
            IncluiNovaLinhaGridExames()
            Me.trgExames.Rows = UBound6(Me.locExames, 1)
            ' UBound is at least 1 here because of the appended row, so the cursor lands on the
            ' last row.
            If UBound6(Me.locExames, 1) > 0 Then Call supTGPosicionaUltimaLinha(Me.trgExames)

            Call supVoltaCampo(Me.trgExames)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Marks the combo as filled only when the form's field validation accepts it.
    ''' </summary>
    Public Sub cmbExame_Leave()
        Try
            ' ---------------------------------------------------------------------------------------------
            ' Função: Finalizacao
            ' ---------------------------------------------------------------------------------------------

            If supValidaCampo(Me.cmbExame) = False Then Exit Sub

            Call supCampoPreenchido(Me.cmbExame)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The contract field's button runs the shared contract lookup for this form.
    ''' </summary>
    Public Sub mskSqContrato_ButtonClick()
        Try

            Call Objeto_cmdBotaoConsultaContrato(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' When the row is Apto (result starting with A) and the cursor is on column 5 or 6, both
    ''' values are blanked and the cursor moves to column 7. This way Apto rows never keep Estável
    ''' or Ocupacional data.
    ''' </summary>
    Public Sub trgExames_CellChange()
        Try
            supTGCellChange(Me.trgExames)

            If UCase(Trim(Mid(Me.locExames(Me.trgExames.RowIndex).campo4, 1, 1))) = "A" And _
                (Me.trgExames.ColumnIndex = 5 Or Me.trgExames.ColumnIndex = 6) Then
                Me.locExames(Me.trgExames.RowIndex).campo5 = ""
                Me.locExames(Me.trgExames.RowIndex).campo6 = ""
                Me.trgExames.Refresh(Me.trgExames.RowIndex)
                Me.trgExames.ColumnIndex = 7
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Redirects clicks on columns that depend on earlier data. Columns 2 to 6 send the cursor back
    ''' to the date column while the row has no date. Columns 5 and 6 also do so on Apto rows.
    ''' </summary>
    Public Sub trgExames_Click()
        Try


            Select Case Me.trgExames.ColumnIndex
                Case 2, 3, 4
                    If Me.locExames(Me.trgExames.RowIndex).campo1 = "" Then
                        Me.trgExames.ColumnIndex = 1
                    End If
                Case 5, 6
                    If Me.locExames(Me.trgExames.RowIndex).campo1 = "" Then
                        Me.trgExames.ColumnIndex = 1
                    End If
                    If UCase(Trim(Mid(Me.locExames(Me.trgExames.RowIndex).campo4, 1, 1))) = "A" Then
                        Me.trgExames.ColumnIndex = 1
                    End If

                ' Column 9 opens the complementary exams form for the row. The kind is recomputed
                ' from the combo because it is passed to the modal form through glbItemSelect.
                Case 9
                    Select Case Me.cmbExame.ListIndex
                        Case 0
                            Me.locInExame = -1
                        Case 1
                            Me.locInExame = 0
                    End Select
                    If IsNumeric6(Me.locExames(Me.trgExames.RowIndex).campo10) Then
                        ' glbItemSelect becomes kind, date and sequence joined by commas: e.g. -1
                        ' for Referência, then the row's campo1, then a campo10 such as 3.
                        glbItemSelect = CStr(Me.locInExame) & ","
                        glbItemSelect &= Me.locExames(Me.trgExames.RowIndex).campo1 & ","
                        glbItemSelect &= Me.locExames(Me.trgExames.RowIndex).campo10
                        ' The cursor leaves column 9 while the modal form is open and sits on
                        ' column 8 after it closes; the form is then unloaded.
                        Me.trgExames.ColumnIndex = 7
                        PPPForms.frmExamesCompl.Show(1, Nothing)
                        Me.trgExames.ColumnIndex = 8
                        Unload6(PPPForms.frmExamesCompl)


                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Column 8's button opens the UF lookup. A non-empty choice that differs from the current
    ''' value replaces campo8, and the cursor returns to column 7 in every case.
    ''' </summary>
    Public Sub trgExames_ButtonClick()
        Dim UFCRM As String = ""

        Try

            Select Case Me.trgExames.ColumnIndex
                Case 8
                    UFCRM = consultaUFCRM()
                    If UFCRM <> "" And UFCRM <> Me.locExames(Me.trgExames.RowIndex).campo8 Then
                        Me.locExames(Me.trgExames.RowIndex).campo8 = UFCRM

                    End If
                    Me.trgExames.ColumnIndex = 7

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Attaches a drop-down value list to grid column Coluna, with campo choosing which list. The
    ''' options are the single Admissional entry, the five sequential types, or the nature codes
    ''' from PppNaturezaExames. Fixed lists use the same data and text; for natures the data is the
    ''' code and the text is code plus description.
    ''' </summary>
    Private Sub preencheColuna(ByVal campo As String, ByVal Coluna As Short)
        Dim snpNatureza As DAORecordset = Nothing
        Dim LoccontadorCombo As Short
        Dim loclistcount As Short

        Select Case campo
            Case "TipoReferencia"
                loclistcount = 1
                Me.trgExames.VListColumn = Coluna
                Me.trgExames.VListStyle = 17
                Me.trgExames.VListCount = loclistcount
                Me.trgExames.VListData(loclistcount) = "Admissional"
                Me.trgExames.VListText(loclistcount) = "Admissional"
            Case "TipoSequencial"
                loclistcount = 1
                Me.trgExames.VListColumn = Coluna
                Me.trgExames.VListStyle = 17
                ' The count is set to 5 before the entries, and exactly five are written, at
                ' positions 1 to 5.
                Me.trgExames.VListCount = 5
                Me.trgExames.VListData(loclistcount) = "Periódico"
                Me.trgExames.VListText(loclistcount) = "Periódico"
                loclistcount = loclistcount + 1
                Me.trgExames.VListData(loclistcount) = "Mudança Função"
                Me.trgExames.VListText(loclistcount) = "Mudança Função"
                loclistcount = loclistcount + 1
                Me.trgExames.VListData(loclistcount) = "Retorno ao Trabalho"
                Me.trgExames.VListText(loclistcount) = "Retorno ao Trabalho"
                loclistcount = loclistcount + 1
                Me.trgExames.VListData(loclistcount) = "Demissional"
                Me.trgExames.VListText(loclistcount) = "Demissional"
                loclistcount = loclistcount + 1
                Me.trgExames.VListData(loclistcount) = "Monitoração Pontual"
                Me.trgExames.VListText(loclistcount) = "Monitoração Pontual"
                Exit Sub
            Case "Natureza"
                ' locNatureza is rebuilt from empty on each call, so it reflects the table at the
                ' moment a kind is chosen.
                ReDim Me.locNatureza(0)
                glbSQL = "SELECT * FROM PppNaturezaExames ORDER BY cdNatureza"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenSnapshot, glbPlataforma, snpNatureza) Then Exit Sub
                LoccontadorCombo = 1
                Me.trgExames.VListColumn = Coluna
                Me.trgExames.VListStyle = 17
                Me.trgExames.VListCount = snpNatureza.RecordCount
                While snpNatureza.EOF = False
                    Me.trgExames.VListData(LoccontadorCombo) = snpNatureza.Item("cdNatureza").Value
                    ' The code is formatted without decimals, then padded on the left to three
                    ' characters by the @@@ format. For example, code 5 shows as two spaces and 5,
                    ' followed by ' - ' and the description.
                    Me.trgExames.VListText(LoccontadorCombo) = Format6(Format6(snpNatureza.Item("cdNatureza").Value, "###0", 0, 0), "@@@", 0, 0) & " - " & snpNatureza.Item("dsNatureza").Value
                    ' Grows by one per record and keeps index 0 empty, e.g. three natures fill
                    ' indexes 1 to 3.
                    ReDim Preserve Me.locNatureza(UBound6(Me.locNatureza, 1) + 1)
                    Me.locNatureza(UBound6(Me.locNatureza, 1)) = snpNatureza.Item("cdNatureza").Value
                    LoccontadorCombo = LoccontadorCombo + 1
                    snpNatureza.MoveNext()
                End While
                snpNatureza.Close()
        End Select


    End Sub
    ''' <summary>
    ''' Removes the current row by shifting every later row up one place and shrinking locExames.
    ''' Row index 0 means no current row, and then nothing happens. If the last row is removed, a
    ''' fresh blank row with a new sequence number is appended, so the grid keeps at least one row.
    ''' </summary>
    Private Sub ExcluiLinhaGridExames()

        If Me.trgExames.RowIndex > 0 Then
            ' Example: with 4 rows and row 2 current, rows 3 and 4 move to 2 and 3, then the array
            ' is cut to 3 elements.
            For Me.locContador = Me.trgExames.RowIndex + 1 To Me.trgExames.Rows
                Me.locExames(Me.locContador - 1) = Me.locExames(Me.locContador)
            Next
            ReDim Preserve Me.locExames(UBound6(locExames, 1) - 1)
            If UBound6(locExames, 1) = 0 Then
                IncluiNovaLinhaGridExames()
                Exit Sub
            End If

            Me.trgExames.Rows = UBound6(locExames, 1)
            Me.trgExames.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Virtual-grid callback: the grid asks for each visible cell and receives the matching campo
    ''' of locExames, so the array is the only store of grid content. campo10 is never returned,
    ''' which keeps the sequence number out of view.
    ''' </summary>
    Public Sub trgExames_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgExames.Fetch

        Try

            Select Case col
                Case 1
                    Value = Me.locExames(Row).campo1
                Case 2
                    Value = Me.locExames(Row).campo2
                Case 3
                    Value = Me.locExames(Row).campo3
                Case 4
                    Value = Me.locExames(Row).campo4
                Case 5
                    Value = Me.locExames(Row).campo5
                Case 6
                    Value = Me.locExames(Row).campo6
                Case 7
                    Value = Me.locExames(Row).campo7
                Case 8
                    Value = Me.locExames(Row).campo8
                Case 9
                    Value = Me.locExames(Row).campo9

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)


            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Hands focus handling to the shared grid routine.
    ''' </summary>
    Public Sub trgExames_Enter()
        Try
            supTGGotFocus(Me.trgExames)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Checks each edited cell and stores it in locExames. Setting Cancel keeps the grid on the
    ''' cell and the value is not kept, except for the date, which is stored before its check. The
    ''' method returns quietly when form-level validation of the grid fails.
    ''' </summary>
    Public Sub trgExames_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgExames.CellValidate
        Try

            If supValidaCampo(Me.trgExames) = False Then Exit Sub

            Select Case col
                Case 1
                    If Me.locExames(Row).campo2 = UCase(Value) Then Exit Sub
                    ' A blank entry, or one whose leading number is 0 or less, clears the date.
                    ' Anything else is stored and then rejected if it isn't a date.
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        Me.locExames(Row).campo1 = Value
                        If Not IsDate6(Value) Then
                            supSMsgBox("Data inválida", vbExclamation)
                            Me.trgExames.Refresh(Me.trgExames.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        Me.locExames(Row).campo1 = ""
                    End If
                Case 2
                    Me.locExames(Row).campo2 = UCase(Value)
                Case 3
                    ' The nature must be numeric and among the codes in locNatureza. Cancel starts
                    ' True and turns False on a match, so an empty list rejects every code.
                    If IsNumeric6(Value) = False Then
                        supSMsgBox("Natureza Inválida", vbExclamation)
                        Me.trgExames.Refresh(Me.trgExames.RowIndex)
                        Cancel = True
                        Exit Sub
                    Else
                        Cancel = True
                        For Me.locContador = 1 To UBound6(Me.locNatureza, 1)
                            If Value = Me.locNatureza(Me.locContador) Then
                                Cancel = False
                            End If
                        Next
                        If Cancel = True Then
                            supSMsgBox("Natureza Inválida", vbExclamation)
                            Me.trgExames.Refresh(Me.trgExames.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                        Me.locExames(Row).campo3 = UCase(Value)
                    End If

                Case 4
                    If UCase(Trim(Mid(Value, 1, 1))) <> "A" And UCase(Trim(Mid(Value, 1, 1))) <> "I" Then
                        supSMsgBox("Indicador resultado inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        Me.locExames(Row).campo4 = UCase(Value)
                    End If


                Case 5
                    ' Columns 5 and 6 are checked and stored only on Inapto rows; on any other row
                    ' the typed value is not kept.
                    If UCase(Trim(Mid(Me.locExames(Me.trgExames.RowIndex).campo4, 1, 1))) = "I" Then
                        ' Accepts E (Estável) or A (Agravamento), by first letter.
                        If UCase(Trim(Mid(Value, 1, 1))) <> "E" And UCase(Trim(Mid(Value, 1, 1))) <> "A" Then
                            supSMsgBox("Indicador Estável/Agravamento inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            Me.locExames(Row).campo5 = UCase(Value)
                        End If
                    End If
                Case 6
                    If UCase(Trim(Mid(Me.locExames(Row).campo4, 1, 1))) = "I" Then
                        ' Accepts N or S, by first letter.
                        If UCase(Trim(Mid(Value, 1, 1))) <> "N" And UCase(Trim(Mid(Value, 1, 1))) <> "S" Then
                            supSMsgBox("Indicador Ocupacional inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            Me.locExames(Row).campo6 = UCase(Value)
                        End If
                    End If

                Case 7
                    Me.locExames(Row).campo7 = UCase(Value)
                Case 8
                    ' A blank UF clears campo8 when glbItemSelect is numeric or Null, and resets
                    ' glbItemSelect to Null when it equals the stored UF.
                    If Trim(Value) = "" Then
                        If IsNumeric6(glbItemSelect) Or IsNull(glbItemSelect) Then
                            Me.locExames(Row).campo8 = ""
                        End If
                        If Me.locExames(Row).campo8 = glbItemSelect Then glbItemSelect = VB6VariantMethods.Null6
                    Else
                        ' A typed UF must exist in UnidadeFederacao. It is stored trimmed and
                        ' upper-cased, and glbItemSelect is reset to Null in both branches.
                        If Trim(Value) <> "" And validaUFCRM(UCase(Trim(Value))) = True Then
                            If Me.locExames(Row).campo8 = glbItemSelect Then
                                Me.locExames(Row).campo8 = UCase(CStr(glbItemSelect))
                                glbItemSelect = VB6VariantMethods.Null6
                            Else
                                Me.locExames(Row).campo8 = UCase(Trim(Value))
                                glbItemSelect = VB6VariantMethods.Null6
                            End If
                        Else
                            supSMsgBox("U.F. C.R.M inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
            End Select
            ' Each accepted edit sets the row's sequence to its grid row number, e.g. editing row
            ' 2 sets campo10 to 2. The save writes this value as sqExame and uses it to match
            ' complementary exams.
            Me.locExames(Row).campo10 = CStr(Row)
        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every exam of the employee, contract and selected kind after confirmation and
    ''' authorization. Complementary rows are removed first, then PppExames, inside one transaction,
    ''' and the form is cleared afterwards.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim locsql As String = ""
        ' ---------------------------------------------------------------------------------------------
        ' Função: exclui os exames
        ' Entrada: -
        ' Saída: -
        ' ---------------------------------------------------------------------------------------------

        ' confirmacao de exclusao
        If supConfirmaExclusao() = False Then Exit Sub
        On Error GoTo Erro_Grava_Exclui
        ' A matrícula with a hyphen keeps all but its last two characters plus the last one,
        ' dropping the separator before the final digit, so 1234-5 becomes 12345. The CDbl round
        ' trip leaves plain digits for the SQL.
        If InStr(txtCdMatricula.Text, "-") <> 0 Then
            glbCdMatricula = CStr(CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))))
        Else
            glbCdMatricula = CStr(CDbl(Trim(txtCdMatricula.Text)))
        End If

        glbSqContrato = CStr(CDbl(Trim(mskSqContrato.Text)))

        Select Case cmbExame.ListIndex
            Case 0
                Me.locInExame = -1
            Case 1
                Me.locInExame = 0
        End Select

        ' Authorization is checked after the keys are parsed; a refusal leaves before any
        ' transaction begins.
        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

        Call supBeginTrans()

        ' exclui exames
        locsql = "DELETE FROM PPPEXAMESComplementares "
        locsql = locsql & " WHERE cdMatricula = " & glbCdMatricula
        locsql = locsql & " AND sqContrato = " & glbSqContrato
        locsql = locsql & " AND InExame = " & locInExame
        If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenRecordset, glbPlataforma) Then Exit Sub

        locsql = "DELETE FROM PppExames "
        locsql = locsql & " WHERE CdMatricula = " & glbCdMatricula
        locsql = locsql & " AND SqContrato = " & glbSqContrato
        locsql = locsql & " AND InExame = " & locInExame
        If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenRecordset, glbPlataforma) Then Exit Sub

        Call supCommitTrans()

        ' limpa o form
        Call supLimpaForm(Me.Form)
        Exit Sub

' supVerificaErro decides the outcome: 1 resumes at the failing statement, 2 clears the form, and
' any other result simply ends the method.
Erro_Grava_Exclui:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case Is = 2
                Call supLimpaForm(Me.Form)
                Exit Sub

        End Select
    End Sub


    ''' <summary>
    ''' Validates the grid, then replaces the stored exams of the employee, contract and kind with
    ''' the grid contents in one transaction. The complementary exams held in glbExamesComp are
    ''' reinserted with them, and the form is cleared on success.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locsql As String = ""

        If InStr(txtCdMatricula.Text, "-") <> 0 Then
            glbCdMatricula = CStr(CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))))
        Else
            glbCdMatricula = CStr(CDbl(Trim(txtCdMatricula.Text)))
        End If

        glbSqContrato = CStr(CDbl(Trim(mskSqContrato.Text)))

        Dim contador As Short
        ' Validation walks the rows in order and stops at the first row without a date. Each
        ' failure shows a message, resizes and refreshes the grid, puts the cursor on the
        ' offending cell and leaves without touching the database.
        For contador = 1 To UBound6(locExames, 1)
            If Me.locExames(contador).campo1 = "" Then Exit For

            If Trim(Me.locExames(contador).campo2) = "" Then
                supSMsgBox("Informe Tipo de exame.", vbExclamation)
                Me.trgExames.Rows = UBound6(Me.locExames, 1)
                Me.trgExames.Refresh(0)
                Me.trgExames.RowIndex = contador
                Me.trgExames.ColumnIndex = 2
                Call supVoltaCampo(Me.trgExames)
                Exit Sub
            End If

            If Trim(Me.locExames(contador).campo3) = "" Then
                supSMsgBox("Informe Natureza do exame.", vbExclamation)
                Me.trgExames.Rows = UBound6(Me.locExames, 1)
                Me.trgExames.Refresh(0)
                Me.trgExames.RowIndex = contador
                Me.trgExames.ColumnIndex = 3
                Call supVoltaCampo(Me.trgExames)
                Exit Sub
            End If

            ' A blank result passes this check; a non-blank one must start with A or I.
            If UCase(Trim(Mid(Me.locExames(contador).campo4, 1, 1))) <> "" Then
                If UCase(Trim(Mid(Me.locExames(contador).campo4, 1, 1))) <> "A" And UCase(Trim(Mid(Me.locExames(contador).campo4, 1, 1))) <> "I" Then
                    supSMsgBox("Informe o resultado.", vbExclamation)
                    Me.trgExames.Rows = UBound6(Me.locExames, 1)
                    Me.trgExames.Refresh(0)
                    Me.trgExames.RowIndex = contador
                    Me.trgExames.ColumnIndex = 4
                    Call supVoltaCampo(Me.trgExames)
                    Exit Sub
                End If
            End If

            ' Inapto rows also need Agravamento/Estável in column 5 and S/N in column 6.
            If UCase(Trim(Mid(Me.locExames(contador).campo4, 1, 1))) = "I" Then
                If UCase(Trim(Mid(Me.locExames(contador).campo5, 1, 1))) <> "A" And UCase(Trim(Mid(Me.locExames(contador).campo5, 1, 1))) <> "E" Then
                    supSMsgBox("Informe o resultado.", vbExclamation)
                    Me.trgExames.Rows = UBound6(Me.locExames, 1)
                    Me.trgExames.Refresh(0)
                    Me.trgExames.RowIndex = contador
                    Me.trgExames.ColumnIndex = 5
                    Call supVoltaCampo(Me.trgExames)
                    Exit Sub
                Else
                    If UCase(Trim(Mid(Me.locExames(contador).campo6, 1, 1))) <> "S" And UCase(Trim(Mid(Me.locExames(contador).campo6, 1, 1))) <> "N" Then
                        supSMsgBox("Indique se Ocupacional ou não.", vbExclamation)
                        Me.trgExames.Rows = UBound6(Me.locExames, 1)
                        Me.trgExames.Refresh(0)
                        Me.trgExames.RowIndex = contador
                        Me.trgExames.ColumnIndex = 6
                        Call supVoltaCampo(Me.trgExames)
                        Exit Sub
                    End If


                End If
            End If

        Next
        ' verifica tipo exame
        Select Case cmbExame.ListIndex
            Case 0
                Me.locInExame = -1
            Case 1
                Me.locInExame = 0
        End Select

        On Error GoTo Erro_Grava_Exclui

        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") = False Then Exit Sub

        Dim contadorlog As Short
        Dim contadorcomp As Short
        Call supBeginTrans()

        ' Both tables are emptied for this key first, so rows removed from the grid are gone from
        ' the database after the inserts.
        locsql = "DELETE FROM PppExames "
        locsql = locsql & " WHERE CdMatricula = " & glbCdMatricula
        locsql = locsql & " AND SqContrato = " & glbSqContrato
        locsql = locsql & " AND inExame = " & locInExame
        If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenRecordset, glbPlataforma) Then Exit Sub

        locsql = "DELETE FROM PPPEXAMESComplementares "
        locsql = locsql & " WHERE cdMatricula = " & glbCdMatricula
        locsql = locsql & " AND sqContrato = " & glbSqContrato
        locsql = locsql & " AND InExame = " & locInExame
        If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenRecordset, glbPlataforma) Then Exit Sub

        ' Only rows with a date are written, which skips the blank row appended for typing.
        For contadorlog = 1 To UBound6(locExames, 1)
            'procura campo 1 especifico
            If Trim(Me.locExames(contadorlog).campo1) <> "" Then
                locsql = "INSERT INTO PppExames ("
                locsql = locsql & "CdMatricula, "
                locsql = locsql & "sqContrato, "
                locsql = locsql & "inExame, "
                locsql = locsql & "DtExame, "
                locsql = locsql & "sqExame, "
                locsql = locsql & "TpExame, "
                locsql = locsql & "cdNatureza,"
                locsql = locsql & "InNormal,"
                locsql = locsql & "InEstavel,"
                locsql = locsql & "InOcupacional,"
                locsql = locsql & "nrCRM,"
                locsql = locsql & "UFCRM)"
                locsql = locsql & "VALUES ("
                locsql = locsql & glbCdMatricula
                locsql = locsql & ", " & glbSqContrato
                locsql = locsql & ", " & locInExame
                ' The date is written as a #mm/dd/yyyy# literal, whatever display format campo1
                ' uses.
                locsql = locsql & ",#" & Format6(Me.locExames(contadorlog).campo1, "mm/dd/yyyy", 0, 0) & "#"
                ' campo10 becomes sqExame, so the complementary match below depends on the same
                ' value.
                locsql = locsql & ", " & Me.locExames(contadorlog).campo10
                ' Tipo exame
                If Trim(UCase(Me.locExames(contadorlog).campo2)) = "A" Then
                    locsql = locsql & ", """ & supDuplicaAspas("Admissional") & """"
                ElseIf Trim(UCase(Me.locExames(contadorlog).campo2)) = "P" Then
                    locsql = locsql & ", """ & supDuplicaAspas("Periódico") & """"
                ElseIf Trim(UCase(Me.locExames(contadorlog).campo2)) = "M" Then
                    locsql = locsql & ", """ & supDuplicaAspas("Mudança Função") & """"
                ElseIf Trim(UCase(Me.locExames(contadorlog).campo2)) = "R" Then
                    locsql = locsql & ", """ & supDuplicaAspas("Retorno ao Trabalho") & """"
                ElseIf Trim(UCase(Me.locExames(contadorlog).campo2)) = "D" Then
                    locsql = locsql & ", """ & supDuplicaAspas("Demissão") & """"
                Else
                    ' Exactly one of the letters A, P, M, R or D is expanded to a type name. Any
                    ' other text, such as a name picked from the drop-down list, is stored as
                    ' typed.
                    locsql = locsql & ", """ & supDuplicaAspas(CStr(TrataNulo(Me.locExames(contadorlog).campo2, "S"))) & """"
                End If
                ' The nature code is stored as quoted text with embedded double quotes doubled.
                locsql = locsql & ", """ & supDuplicaAspas(CStr(TrataNulo(Me.locExames(contadorlog).campo3, "S"))) & """"
                ' Campo Inormal
                If Trim(Mid(Me.locExames(contadorlog).campo4, 1, 1)) = "" Then
                    ' InNormal: blank or A saves -1 (Apto) and anything else 0, the inverse of the
                    ' mapping in cmbExame_Click.
                    locsql = locsql & ", -1"
                ElseIf Trim(Mid(UCase(Me.locExames(contadorlog).campo4), 1, 1)) = "A" Then
                    locsql = locsql & ", -1"
                Else
                    locsql = locsql & ", 0"
                End If
                ' Campo InEstavel
                If Trim(Mid(Me.locExames(contadorlog).campo5, 1, 1)) = "" Then
                    ' InEstavel: blank or E saves -1, and A saves 0.
                    locsql = locsql & ", -1"
                ElseIf Trim(Mid(UCase(Me.locExames(contadorlog).campo5), 1, 1)) = "E" Then
                    locsql = locsql & ", -1"
                Else
                    locsql = locsql & ", 0"
                End If
                ' Campo InOcupacional
                If Trim(Mid(Me.locExames(contadorlog).campo6, 1, 1)) = "" Then
                    ' InOcupacional: blank or N saves -1, and S saves 0. Apto rows, whose columns
                    ' 5 and 6 are blank, therefore get -1 in both flags.
                    locsql = locsql & ", -1"
                ElseIf Trim(Mid(UCase(Me.locExames(contadorlog).campo6), 1, 1)) = "N" Then
                    locsql = locsql & ", -1"
                Else
                    locsql = locsql & ", 0"
                End If
                ' Campo NrCRM
                If Trim(Me.locExames(contadorlog).campo7) = "" Then
                    ' The CRM number and UF go in single quotes with embedded single quotes
                    ' doubled; a blank value becomes an empty string.
                    locsql = locsql & ", '' "
                Else
                    locsql = locsql & ", '" & Replace(Me.locExames(contadorlog).campo7, "'", "''") & "' "
                End If
                ' Campo UFCRM
                If Trim(Me.locExames(contadorlog).campo8) = "" Then
                    locsql = locsql & ", '' "
                Else
                    locsql = locsql & ", '" & Replace(Me.locExames(contadorlog).campo8, "'", "''") & "' "
                End If
                locsql = locsql & ")"
                If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenRecordset, glbPlataforma) Then Exit Sub
                ' The whole container is scanned from its first record for every saved row.
                glbExamesComp.MoveFirst()
                If Not glbExamesComp.EOF Then
                    For contadorcomp = 1 To glbExamesComp.Count
                        ' Matches the row's current campo10 against the container's sqExame. The
                        ' inserted row takes every other value, including DtExame, from the
                        ' container record.
                        If Me.locExames(contadorlog).campo10 = glbExamesComp.Fields("sqExame").Value Then
                            locsql = "INSERT INTO PPPEXAMESComplementares ("
                            locsql = locsql & "cdMatricula, "
                            locsql = locsql & "sqContrato, "
                            locsql = locsql & "InExame, "
                            locsql = locsql & "DtExame, "
                            locsql = locsql & "sqExame, "
                            locsql = locsql & "dtExameCompl, "
                            locsql = locsql & "sqExameCompl, "
                            locsql = locsql & "dsProcedimento)"
                            locsql = locsql & " VALUES("
                            locsql = locsql & glbExamesComp.Fields("cdMatricula").Value
                            locsql = locsql & ", " & glbExamesComp.Fields("sqContrato").Value
                            locsql = locsql & ", " & glbExamesComp.Fields("InExame").Value
                            locsql = locsql & ",#" & Format6(glbExamesComp.Fields("DtExame").Value, "mm/dd/yyyy", 0, 0) & "#"
                            locsql = locsql & ", " & glbExamesComp.Fields("sqExame").Value
                            locsql = locsql & ",#" & Format6(glbExamesComp.Fields("dtExameCompl").Value, "mm/dd/yyyy", 0, 0) & "#"
                            locsql = locsql & ", " & glbExamesComp.Fields("sqExameCompl").Value
                            locsql = locsql & ", """ & supDuplicaAspas(CStr(TrataNulo(glbExamesComp.Fields("dsProcedimento").Value, "S"))) & """"
                            locsql = locsql & ")"
                            If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenRecordset, glbPlataforma) Then Exit Sub

                        End If
                        ' MoveNext sits outside the If, so every record is visited once per saved
                        ' row.
                        glbExamesComp.MoveNext()
                    Next contadorcomp

                End If
            End If

        Next contadorlog


        ' The log entry names the matrícula and contract and is written inside the transaction,
        ' before the commit.
        Call supLogAtualizacao(Me.sbbButtonBar.Menu, "INCPPP EXAMES - Matrícula: " & glbCdMatricula & "; " & _
                               "Contrato: " & glbSqContrato)

        Call supCommitTrans()

        ' limpa o form
        Call supLimpaForm(Me.Form)
        Exit Sub

' Same outcome rules as the delete handler: 1 resumes, 2 clears the form.
Erro_Grava_Exclui:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case Is = 2
                Call supLimpaForm(Me.Form)
                Exit Sub

        End Select
    End Sub

    ''' <summary>
    ''' Clears the form through Limpa_form.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Call Limpa_form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Appends a blank row with the next sequence number and resizes the grid to the new last
    ''' index, e.g. locsqExameMax 6 gives a row whose campo10 is 7.
    ''' </summary>
    Private Sub IncluiNovaLinhaGridExames()
        ReDim Preserve Me.locExames(UBound6(Me.locExames, 1) + 1)
        Me.locsqExameMax += 1
        Me.locExames(UBound6(Me.locExames, 1)).campo10 = CStr(Me.locsqExameMax)
        Me.trgExames.Rows = UBound6(Me.locExames, 1)
        Me.trgExames.Refresh(0)
    End Sub

    ''' <summary>
    ''' Reads the Funcionario row for the global matrícula and contract and closes it; nothing is
    ''' copied from the record.
    ''' </summary>
    Private Sub LeFuncionario()
        ' le funcionario
        glbSQL = "SELECT * " & _
        " FROM Funcionario" & _
        " WHERE   cdMatricula = " & glbCdMatricula & _
        " AND   SqContrato = " & glbSqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.csDbOpenSnapshot, glbPlataforma, Me.snpFuncionario) Then Exit Sub

        If Me.snpFuncionario.EOF Then
        End If

        Me.snpFuncionario.Close()

    End Sub

    ''' <summary>
    ''' Returns the form to its starting state. When both the matrícula and name fields are enabled,
    ''' the employee fields and globals are cleared and focus goes to the name. Otherwise those
    ''' fields are re-enabled, the query button is shown and focus goes to the matrícula. In both
    ''' cases save and delete are disabled, the grid is emptied and the combo deselected.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            ' decidiu-se deixar opção dos campos vazio e habilitado

            DoEvents6()

            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                Me.txtNmFuncionario.Clear()
                Me.txtCdMatricula.Clear()
                Me.mskSqContrato.Clear()
                glbnmFuncionario = ""
                glbCdMatricula = ""
                glbSqContrato = 0
                Me.txtNmFuncionario.Enabled = True
                Call supVoltaCampo(Me.txtNmFuncionario)
            Else
                Me.txtNmFuncionario.Enabled = True
                Me.txtCdMatricula.Enabled = True
                Me.CmdBotaoConsultaEspecifica.Visible = True
                Call supVoltaCampo(Me.txtCdMatricula)
            End If

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            ReDim Me.locExames(0)
            Me.trgExames.Rows = 0
            Me.trgExames.Refresh(0)
            glbCdAtivo = 0
            locbtPessoa = 0
            ' ListIndex -1 leaves no kind selected, so a kind must be chosen again before save and
            ' delete are enabled.
            Me.cmbExame.ListIndex = -1
        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' After an employee is fully selected, this reads the Funcionario row and shows the selection
    ''' status. It then moves focus to the exam kind combo, whose choice loads the grid.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try

            LeFuncionario()

            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

            Call supVoltaCampo(Me.cmbExame)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup on UnidadeFederacao joined with Pais and returns the chosen
    ''' sgUF, or an empty string when nothing is chosen. The lookup is configured through the glb
    ''' variables set here before supConsultaTabela.
    ''' </summary>
    Private Function consultaUFCRM() As String
        ' definição de variáveis
        Dim retornoUF As String = ""

        ' parâmetros para a consulta
        DoEvents6()

        glbNomeDatabase = ""
        ' The lookup runs on the general ODBC connection, not on the company database that holds
        ' the exams.
        glbConnect = glbDataBaseODBC.Connect

        ' parâmetros para a consulta
        glbTituloConsulta = "Unidade da Federação"
        glbNomeTabela = "UnidadeFederacao"

        glbCampo = "[cdUF][nmUF][sgUF][sgPais]"
        glbNomeColunas = "[Código] [Nome] [Sigla] [País]"
        glbRetorno = "sgUF"

        glbSQL = "SELECT UnidadeFederacao.cdUF, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, UnidadeFederacao.cdPais, Pais.sgPais"
        glbSQL = glbSQL & " FROM UnidadeFederacao, Pais WHERE UnidadeFederacao.cdPais = Pais.cdPais"
        glbSQL = glbSQL & " ORDER BY UnidadeFederacao.nmUF, sgPais"

        ' chamada da consulta/form
        Call supConsultaTabela("", Nothing)

        ' atribuicao do retorno da consulta
        If glbItemSelect <> "" Then
            retornoUF = supRetiraRetorno()
        End If

        ' retorna UF selecionada
        Return retornoUF


    End Function


    ''' <summary>
    ''' Returns True when at least one UnidadeFederacao row has this sigla, and False when none does
    ''' or the query can't be opened. Single quotes in the value are doubled before it is quoted.
    ''' </summary>
    Private Function validaUFCRM(ByVal sgUF As String) As Boolean
        ' definição de variáveis
        Dim snpUF As DAORecordset = Nothing
        Dim locSQL1 As String

        validaUFCRM = False
        locSQL1 = "SELECT * FROM UnidadeFederacao WHERE sgUF = '" & Replace(sgUF, "'", "''") & "'"

        If Not supCreateRecordset(locSQL1, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.csDbOpenSnapshot, glbPlataforma, snpUF) Then
            validaUFCRM = False
            Exit Function
        End If

        If snpUF.RecordCount > 0 Then validaUFCRM = True
        snpUF.Close()
    End Function

    ''' <summary>
    ''' The grid's insert event ignores Row and always appends at the end.
    ''' </summary>
    Public Sub trgExames_RowInsert(ByVal Row As Integer)
        Call IncluiNovaLinhaGridExames()
    End Sub

    ''' <summary>
    ''' Deletes the current grid row, whatever Row holds.
    ''' </summary>
    Public Sub trgExames_RowDelete(ByVal Row As Integer)
        Call ExcluiLinhaGridExames()
    End Sub

    ''' <summary>
    ''' Lists employees who have at least one PppExames row. A choice loads that employee through
    ''' SelecaoFuncionario, which then raises AposSelecaoCompleta.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        ' ---------------------------------------------------------------------------------------------
        ' Função: Botao da consulta especifica
        ' Entrada: nome da tabela
        ' Saída: campo do db
        ' ---------------------------------------------------------------------------------------------

        Try
            Me.CmdBotaoConsultaEspecifica.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Platform 1 passes the company database name; any other platform passes the ODBC
            ' connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "PCMSO(Exames)"
            glbNomeTabela = "PppExames"
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato cdPessoa"
            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Pessoa.cdPessoa from Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and EXISTS(select PppExames.cdMatricula from PppExames "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = PppExames.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = PppExames.sqContrato))"
            Call supConsultaTabela("", Nothing)
            Me.CmdBotaoConsultaEspecifica.Enabled = True

            ' The two supRetiraRetorno calls take matrícula and contract in glbRetorno order, and
            ' whatever remains in glbItemSelect is used as cdPessoa.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = glbItemSelect
                Call SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            Else
                ' When nothing is chosen, focus returns to the matrícula.
                Call supVoltaCampo(Me.txtCdMatricula)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Creates the employee selection helper, prepares and centers the form, and fills the combo
    ''' whose index drives InExame: 0 Referência (-1), 1 Sequencial (0). locPrimeiraVez makes the
    ''' first Form_Paint clear the form.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Me.SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", False)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Me.locPrimeiraVez = True

            ' prepara o form
            Call ajustaPropriedadesPadrao(Me.Form)

            Call supCentralizaForm(Me.Form)

            Me.cmbExame.Clear()
            Me.cmbExame.AddItem("Referência", 0)
            Me.cmbExame.AddItem("Sequencial", 1)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' codigo da pessoa ativa como default
            glbCdAtivo = 0
            locbtPessoa = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Runs Limpa_form on the first paint only, because the flag is reset before the call.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If Me.locPrimeiraVez = True Then
                Me.locPrimeiraVez = False
                ' seta o foco
                Call Limpa_form()

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Errors are ignored, so unloading goes on when a recordset was never opened or is already
        ' closed.
        On Error Resume Next
        Me.snpFuncionario.Close()
        Me.snpExame.Close()
        Call SelecaoFuncionario.Finalize()

    End Sub



    ''' <summary>
    ''' Binds the controller to its form through the base class.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub

End Class
