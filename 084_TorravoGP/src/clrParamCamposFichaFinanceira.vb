' Maintains parameter records stored in ParamCamposFichaFinanceira, each a numeric code with a
' description and a list of verba rows kept in ParamCamposFichaFinanceiraVerba. A code typed in
' mskCodigo, picked from the lookup, or reached with the four navigation buttons is loaded by
' SubLeitura. SubLeitura fills glfGridFicha, the 1-based array behind the grid: the grid reads
' cells through Fetch and writes them back through CellValidate. glfInIncluir records whether the
' code already existed, and that decides whether saving inserts or updates the header row. Grava
' validates every row, rewrites all verba rows for the code inside a transaction, and refreshes a
' matching FD_FormataCampoQuery entry under query 1000. Limpa_Form resets the screen; it runs on
' the first paint, after each save and on demand.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSULIB
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls

Public Class clrParamCamposFichaFinanceira
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Hands the form to the base controller, whose Form member the handlers later use for
    ''' permission checks and for the focus test in mskCodigo_Leave.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Grid row n shows element n of glfGridFicha, so the grid's Rows count is always set to the
    ''' array's upper bound.
    ''' </summary>
    Public WithEvents trgFichaFinanceira As ISUGrid
    Public WithEvents mskCodigo As ISUMask
    Public WithEvents mskDescricao As ISUMask
    ''' <summary>
    ''' Its Grava and Exclui buttons are switched on and off by Limpa_Form, the read paths and the
    ''' delete handler.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' When focus moves to one of the four navigation buttons, mskCodigo_Leave skips its read,
    ''' because the button handler loads its own record.
    ''' </summary>
    Public WithEvents cmdIdentAnterior As ISUCommandButton
    Public WithEvents cmdIdentPrimeiro As ISUCommandButton
    Public WithEvents cmdIdentProximo As ISUCommandButton
    Public WithEvents cmdIdentUltimo As ISUCommandButton

    'PRIVATE TYPES
    Friend Structure typGridFichaFinanc
        ''' <summary>
        ''' Grid column 1. CellValidate only stores a code after checking that it is not repeated
        ''' and that it exists in the verba table.
        ''' </summary>
        Public cdVerba As Short
        Public dsVerba As String
        ''' <summary>
        ''' Grid column 3. It is required both when the cell is edited and when the record is saved.
        ''' </summary>
        Public cdInfVerba As String
        ''' <summary>
        ''' Grid column 4. keyPress limits typing in this column to plus, minus and backspace, and
        ''' the value is required.
        ''' </summary>
        Public inOperacao As String
    End Structure
    'PRIVATE VARIABLES
    Private snfIdentificador As DAORecordset
    ''' <summary>
    ''' Set to -1 when SubLeitura does not find the code (a new record) and to 0 when it does. Grava
    ''' treats -1 as True and inserts the header; with 0 it updates.
    ''' </summary>
    Private glfInIncluir As Short
    ''' <summary>
    ''' Element 0 is never used as a row, so UBound equals the number of grid rows. ReDim(0)
    ''' therefore means an empty grid.
    ''' </summary>
    Private glfGridFicha() As typGridFichaFinanc
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so the form is cleared only once at
    ''' startup.
    ''' </summary>
    Private locPrimeiraVez As Boolean
    'PRIVATE FUNCTIONS AND PROCEDURES
    Private Sub IncluirLinha()

        Try

            ' Appends one blank element at the end. For example, an upper bound of 2 becomes 3,
            ' and the grid then shows 3 rows.
            ReDim Preserve glfGridFicha(UBound6(glfGridFicha, 1) + 1)
            trgFichaFinanceira.Rows = UBound6(glfGridFicha, 1)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row, not the row number passed to RowDelete, by shifting the
    ''' later elements down by one.
    ''' </summary>
    Private Sub ExcluirLinha()
        'Apaga linhas que serão desnecessárias para as Verabas Selecionadas
        'na Parametrização de Inss, IR e FGTS
        Dim itmGridCount As Short

        Try

            ' Row 0 is the unused slot, so nothing happens when no real row is selected.
            If trgFichaFinanceira.RowIndex > 0 Then
                ' Example: with 4 rows and row 2 selected, elements 3 and 4 are copied into 2 and
                ' 3, and the ReDim below drops element 4.
                For itmGridCount = (trgFichaFinanceira.RowIndex + 1) To trgFichaFinanceira.Rows
                    glfGridFicha(itmGridCount - 1) = glfGridFicha(itmGridCount)
                Next

                ReDim Preserve glfGridFicha(UBound6(glfGridFicha, 1) - 1)

                ' If the last row was removed, one blank row is added back, so the grid always
                ' keeps at least one row to type into.
                If UBound6(glfGridFicha, 1) = 0 Then
                    Call IncluirLinha()
                Else
                    trgFichaFinanceira.Rows = UBound6(glfGridFicha, 1)
                    trgFichaFinanceira.Refresh(0)
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try


    End Sub

    ''' <summary>
    ''' Returns the form to code-entry mode with an empty grid.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            mskCodigo.Clear()
            mskDescricao.Clear()
            ' Keeps only the unused slot, so the grid shows zero rows.
            ReDim glfGridFicha(0)
            trgFichaFinanceira.Rows = UBound6(glfGridFicha, 1)
            trgFichaFinanceira.Refresh(0)

            ' Save and delete stay off until a code has been read by mskCodigo_Leave or a
            ' navigation button.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskCodigo.Enabled = True
            supVoltaCampo(mskCodigo)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try


    End Sub

    ''' <summary>
    ''' Loads the header and verba rows for the code in mskCodigo and sets glfInIncluir. Callers
    ''' enable the buttons afterwards based on that flag.
    ''' </summary>
    Private Sub SubLeitura()

        Try
            ' Locks the code while its record is being edited; Limpa_Form unlocks it again.
            mskCodigo.Enabled = False

            glbSQL = "SELECT dsIdentificador FROM ParamCamposFichaFinanceira"
            ' Val turns non-numeric text into 0, so the query never receives raw text as the code.
            glbSQL = glbSQL & " WHERE cdIdentificador = " & Val(mskCodigo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenDynaset, glbPlataforma, snfIdentificador) Then Exit Sub

            If Not snfIdentificador.EOF Then
                mskDescricao.Text = snfIdentificador("DsIdentificador").Value
                glfInIncluir = 0
            Else
                ' Code not found: one blank row is added for the new record and the verba query is
                ' skipped, since no rows can exist for it.
                Call IncluirLinha()
                glfInIncluir = -1
                Exit Sub
            End If

            snfIdentificador.Close()

            glbSQL = "SELECT cdVerba, CdInfVerba, InOperacao FROM ParamCamposFichaFinanceiraVerba"
            glbSQL = glbSQL & " WHERE cdIdentificador = " & Val(mskCodigo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenDynaset, glbPlataforma, snfIdentificador) Then Exit Sub

            If Not snfIdentificador.EOF Then
                While Not snfIdentificador.EOF
                    ' Each record is appended at the end of the array, so the first record read
                    ' lands in element 1.
                    ReDim Preserve glfGridFicha(UBound6(glfGridFicha, 1) + 1)
                    glfGridFicha(UBound6(glfGridFicha, 1)).cdVerba = snfIdentificador("cdVerba").Value
                    ' The description is not stored with the verba row; it is looked up in the
                    ' Verba table for every row read.
                    glfGridFicha(UBound6(glfGridFicha, 1)).dsVerba = BuscaDescricao("Verba", snfIdentificador("cdVerba").Value, "cdVerba", "dsVerba", "")
                    glfGridFicha(UBound6(glfGridFicha, 1)).cdInfVerba = snfIdentificador("cdInfVerba").Value
                    glfGridFicha(UBound6(glfGridFicha, 1)).inOperacao = snfIdentificador("inOperacao").Value
                    snfIdentificador.MoveNext()
                End While

                trgFichaFinanceira.Rows = UBound6(glfGridFicha, 1)

                ' Puts the cursor on the first row, column 1, when at least one row was loaded.
                If UBound6(glfGridFicha, 1) > 0 Then
                    trgFichaFinanceira.RowIndex = 1
                End If

                trgFichaFinanceira.ColumnIndex = 1
                trgFichaFinanceira.Enabled = True
            Else
                ' Header exists but has no verba rows yet: a blank row is supplied so the user can
                ' start entering them.
                Call IncluirLinha()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    'EVENT HANDLERS

    Public Sub cmdIdentAnterior_Click()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "SELECT * FROM ParamCamposFichaFinanceira WHERE cdIdentificador IN"
            ' The subquery picks the largest code below the current one. Example: with codes 3, 7
            ' and 12 on file and 12 on screen, record 7 is loaded. An empty field gives 0, so
            ' nothing is found.
            glbSQL = glbSQL & "(SELECT MAX(cdIdentificador) FROM ParamCamposFichaFinanceira WHERE cdIdentificador < " & CInt(Val(mskCodigo.Text)) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenDynaset, glbPlataforma, snfIdentificador) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No earlier record: focus goes back to the code field if it is still editable,
            ' otherwise to the description, and the screen is left as it was.
            If snfIdentificador.EOF Then
                snfIdentificador.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCodigo.Enabled Then
                    supVoltaCampo(mskCodigo)
                Else
                    supVoltaCampo(mskDescricao)
                End If
                Exit Sub
            End If

            ' Empties the array before SubLeitura, because SubLeitura appends to whatever is
            ' already there.
            ReDim glfGridFicha(0)

            trgFichaFinanceira.Clear()

            ' These fields are filled from this recordset, then SubLeitura reads the same code
            ' again to load the grid.
            mskCodigo.Text = snfIdentificador("CdIdentificador").Value
            mskDescricao.Text = snfIdentificador("DsIdentificador").Value

            snfIdentificador.Close()

            Call SubLeitura()
            mskCodigo.Enabled = False
            supVoltaCampo(mskDescricao)
            glfInIncluir = 0

            ' Once a stored record is on screen, save and delete follow the user's permissions.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Public Sub cmdIdentPrimeiro_Click()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Lowest code on file. SubLeitura disables the code field itself, so no separate step
            ' is needed here.
            glbSQL = "SELECT TOP 1 * FROM ParamCamposFichaFinanceira ORDER BY cdIdentificador"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenDynaset, glbPlataforma, snfIdentificador) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snfIdentificador.EOF Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCodigo.Enabled Then
                    supVoltaCampo(mskCodigo)
                Else
                    supVoltaCampo(mskDescricao)
                End If
                Exit Sub
            End If

            ReDim glfGridFicha(0)

            trgFichaFinanceira.Clear()

            mskCodigo.Text = snfIdentificador("CdIdentificador").Value
            mskDescricao.Text = snfIdentificador("DsIdentificador").Value

            snfIdentificador.Close()

            Call SubLeitura()
            supVoltaCampo(mskDescricao)
            glfInIncluir = 0

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Public Sub cmdIdentProximo_Click()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Smallest code above the current one. Example: with 7 on screen and codes 3, 7 and 12
            ' on file, record 12 is loaded. An empty field gives 0, which yields the first code.
            glbSQL = "SELECT TOP 1 * FROM ParamCamposFichaFinanceira WHERE cdIdentificador > " & CInt(Val(mskCodigo.Text)) & " ORDER BY cdIdentificador "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenDynaset, glbPlataforma, snfIdentificador) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snfIdentificador.EOF Then
                snfIdentificador.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCodigo.Enabled Then
                    supVoltaCampo(mskCodigo)
                Else
                    supVoltaCampo(mskDescricao)
                End If
                Exit Sub
            End If

            ReDim glfGridFicha(0)

            trgFichaFinanceira.Clear()

            mskCodigo.Text = snfIdentificador("CdIdentificador").Value
            mskDescricao.Text = snfIdentificador("DsIdentificador").Value

            snfIdentificador.Close()

            Call SubLeitura()
            mskCodigo.Enabled = False
            supVoltaCampo(mskDescricao)
            glfInIncluir = 0

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Public Sub cmdIdentUltimo_Click()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Highest code on file, found by sorting the codes in descending order.
            glbSQL = "SELECT TOP 1 * FROM ParamCamposFichaFinanceira ORDER BY cdIdentificador DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenDynaset, glbPlataforma, snfIdentificador) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snfIdentificador.EOF Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCodigo.Enabled Then
                    supVoltaCampo(mskCodigo)
                Else
                    supVoltaCampo(mskDescricao)
                End If
                Exit Sub
            End If

            ReDim glfGridFicha(0)

            trgFichaFinanceira.Clear()

            mskCodigo.Text = snfIdentificador("CdIdentificador").Value
            mskDescricao.Text = snfIdentificador("DsIdentificador").Value

            snfIdentificador.Close()

            Call SubLeitura()
            mskCodigo.Enabled = False
            supVoltaCampo(mskDescricao)
            glfInIncluir = 0

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Public Sub Form_Load()
        '**************************************************************************************
        '* Finalidade:                                                                        *
        '* Parâmetros Entrada: Nenhum                                                         *
        '* Parâmetros Saída  : Nenhum                                                         *
        '* Observações       : Nenhuma                                                        *
        '**************************************************************************************

        Try
            Call ajustaPropriedadesPadrao(Form)

            Call supCentralizaForm(Form)
            ' Clearing is deferred to the first Form_Paint, which runs Limpa_Form once the form is
            ' being shown.
            Me.locPrimeiraVez = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Public Sub Form_Paint()
        '**************************************************************************************
        '* Finalidade:                                                                        *
        '* Parâmetros Entrada: Nenhum                                                         *
        '* Parâmetros Saída  : Nenhum                                                         *
        '* Observações       : Nenhuma                                                        *
        '**************************************************************************************

        Try
            ' Paint can fire many times, so the flag limits the reset to the first time only.
            If Me.locPrimeiraVez Then
                Call Limpa_Form()

                Me.locPrimeiraVez = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup over ParamCamposFichaFinanceira. The globals set here tell
    ''' supConsultaTabela which columns to show and which one to return in glbItemSelect.
    ''' </summary>
    Public Sub mskCodigo_ButtonClick()

        Try

            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Parametrização dos Campos da Ficha Financeira"
            glbNomeTabela = "ParamCamposFichaFinanceira"

            glbCampo = "[cdIdentificador] [dsIdentificador]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIdentificador"

            glbSQL = "SELECT cdIdentificador, dsIdentificador FROM ParamCamposFichaFinanceira ORDER BY cdIdentificador"
            supConsultaTabela("", Nothing)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' After a pick, the code is placed in the field and Tab is sent. Focus leaving the
            ' field raises mskCodigo_Leave, which loads the record.
            If glbItemSelect <> "" Then
                mskCodigo.Text = glbItemSelect
                Call supTGItemSelect(trgFichaFinanceira)
                SendKeys("{TAB}", False)
                ' Clears the selection so a later lookup that is cancelled does not reuse this
                ' value.
                glbItemSelect = Null6
            Else
                supVoltaCampo(mskCodigo)
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try


    End Sub

    Public Sub mskCodigo_Leave()

        Try

            ' Focus moving to a navigation button means that button will load a record, so reading
            ' here would be redundant.
            If Form.ActiveControl6 Is cmdIdentProximo Then Exit Sub
            If Form.ActiveControl6 Is cmdIdentAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdIdentPrimeiro Then Exit Sub
            If Form.ActiveControl6 Is cmdIdentUltimo Then Exit Sub

            If Not supValidaCampo(mskCodigo) Then Exit Sub

            ' An empty code triggers no read, and the form stays in code-entry mode.
            If Not supCampoPreenchido(mskCodigo) Then
                Exit Sub
            End If

            'Pode fazer a Leitura
            glfInIncluir = 0
            mskCodigo.Enabled = False
            Call SubLeitura()

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            ' Delete is enabled only for a code that was found. For a new code SubLeitura leaves
            ' glfInIncluir at -1 and delete stays off.
            If glfInIncluir = 0 Then sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    ''' <summary>
    ''' Only validates the field. The description itself is read when the record is saved.
    ''' </summary>
    Public Sub mskDescricao_Leave()

        Try

            If Not supValidaCampo(mskDescricao) Then Exit Sub

            If Not supCampoPreenchido(mskDescricao) Then
                Exit Sub
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Public Sub sbbButtonBar_Exclui()

        On Error GoTo ERR_sbbButtonBar_Exclui

        ' 36 is the Yes/No buttons with the question icon, and 6 is the Yes result, so declining
        ' skips the whole deletion.
        If supFMsgBox("Confirma a exclusão?", 36, 0) = 6 Then
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Both deletes run in one transaction, so the header and its verba rows are removed
            ' together or not at all.
            supBeginTrans()

            glbSQL = "DELETE FROM ParamCamposFichaFinanceira WHERE cdIdentificador = " & Val(mskCodigo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenTable, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "DELETE FROM ParamCamposFichaFinanceiraVerba WHERE cdIdentificador = " & Val(mskCodigo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenTable, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

            'LOG de execução
            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC ParamCamposFichaFinanceira: cdIdentificador =" & mskCodigo.Text) Then
                supRollback()
                GoTo ERR_sbbButtonBar_Exclui
            End If

            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC ParamCamposFichaFinanceiraVerba: cdIdentificador =" & mskCodigo.Text) Then
                supRollback()
                GoTo ERR_sbbButtonBar_Exclui
            End If

            'Apaga formatação campo query
            glbSQL = "DELETE FROM FD_FormataCampoQuery WHERE nrQuery = " & 1000 & " AND nrCampo = " & Val(mskCodigo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbrOpenTable, glbPlataforma) Then
                supRollback()
                GoTo ERR_sbbButtonBar_Exclui
            End If

            ' Empties the grid before Limpa_Form resets the array and the controls.
            trgFichaFinanceira.Clear()
            trgFichaFinanceira.Rows = 0
            trgFichaFinanceira.RowIndex = 0
            trgFichaFinanceira.ColumnIndex = 1

            Screen6.MousePointer = MousePointerConstants.vbDefault

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            Call Limpa_Form()
            supVoltaCampo(mskCodigo)
        Else
            ' Deletion declined: focus returns to the description and the record stays loaded.
            supVoltaCampo(mskDescricao)
        End If

        Exit Sub

ERR_sbbButtonBar_Exclui:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

    End Sub

    ''' <summary>
    ''' Checks permission, the description and every grid row, then writes the header and rewrites
    ''' all verba rows and the query-format entry for the code.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo ERR_sbbButtonBar_Grava

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDescricao) Then
            Exit Sub
        End If

        Dim linAuxiliarLinha As Short
        Dim linValidou As Boolean

        ' Stops at the first row missing a verba, cdInfVerba or inOperacao. Example: row 2 with an
        ' empty cdInfVerba moves the cursor to row 2, column 3, shows the message and cancels the
        ' save.
        For linAuxiliarLinha = 1 To UBound6(glfGridFicha, 1)

            ' A missing verba leaves the cursor where it is; only the other two checks move it to
            ' the offending cell.
            If Val(glfGridFicha(linAuxiliarLinha).cdVerba) = 0 Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgFichaFinanceira)
                linValidou = True
                Exit For
            End If

            If glfGridFicha(linAuxiliarLinha).cdInfVerba = "" Then
                trgFichaFinanceira.RowIndex = linAuxiliarLinha
                trgFichaFinanceira.ColumnIndex = 3
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgFichaFinanceira)
                linValidou = True
                Exit For
            End If

            If glfGridFicha(linAuxiliarLinha).inOperacao = "" Then
                trgFichaFinanceira.RowIndex = linAuxiliarLinha
                trgFichaFinanceira.ColumnIndex = 4
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgFichaFinanceira)
                linValidou = True
                Exit For
            End If

        Next

        If linValidou Then Exit Sub

        supBeginTrans()

        ' glfInIncluir is -1 for a code that SubLeitura did not find, which counts as True here
        ' and leads to the INSERT; 0 leads to the UPDATE.
        If glfInIncluir Then
            glbSQL = "INSERT INTO ParamCamposFichaFinanceira ("

            glbSQL = glbSQL & "cdIdentificador,"
            glbSQL = glbSQL & "dsIdentificador"

            glbSQL = glbSQL & ") VALUES ("

            glbSQL = glbSQL & Val(mskCodigo.Text)
            ' The description goes through supDuplicaAspas before being wrapped in double quotes,
            ' as in the UPDATE below.
            glbSQL = glbSQL & ",""" & supDuplicaAspas(mskDescricao.Text) & """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenTable, glbPlataforma) Then
                supRollback()
                GoTo ERR_sbbButtonBar_Grava
            End If
        Else
            glbSQL = "UPDATE ParamCamposFichaFinanceira SET "

            glbSQL = glbSQL & "dsIdentificador = """ & supDuplicaAspas(mskDescricao.Text) & """"
            glbSQL = glbSQL & " WHERE cdIdentificador = " & Val(mskCodigo.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenTable, glbPlataforma) Then
                supRollback()
                GoTo ERR_sbbButtonBar_Grava
            End If
        End If

        'Apaga as verbas
        glbSQL = "DELETE FROM ParamCamposFichaFinanceiraVerba WHERE cdIdentificador = " & Val(mskCodigo.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenTable, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        If UBound6(glfGridFicha, 1) > 0 Then
            For linAuxiliarLinha = 1 To UBound6(glfGridFicha, 1)
                ' Only rows with a positive verba code are written.
                If glfGridFicha(linAuxiliarLinha).cdVerba > 0 Then
                    glbSQL = "INSERT INTO ParamCamposFichaFinanceiraVerba ("
                    glbSQL = glbSQL & "cdIdentificador,"
                    glbSQL = glbSQL & "cdVerba,"
                    glbSQL = glbSQL & "cdInfVerba,"
                    glbSQL = glbSQL & "inOperacao"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & Val(mskCodigo.Text)
                    glbSQL = glbSQL & "," & glfGridFicha(linAuxiliarLinha).cdVerba
                    ' Single quotes inside the text are doubled, because the value is wrapped in
                    ' single quotes.
                    glbSQL = glbSQL & ",'" & Replace(glfGridFicha(linAuxiliarLinha).cdInfVerba, "'", "''") & "'"
                    glbSQL = glbSQL & ",'" & Replace(glfGridFicha(linAuxiliarLinha).inOperacao, "'", "''") & "'"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbrOpenTable, glbPlataforma) Then
                        supRollback()
                        GoTo ERR_sbbButtonBar_Grava
                    End If

                    'LOG de execução
                    If Not supLogAtualizacao(sbbButtonBar.Menu, If(glfInIncluir = -1, "INC", "ALT") & " ParamCamposFichaFinanceiraVerba: cdIdentificador =" & mskCodigo.Text & ",cdVerba =" & glfGridFicha(linAuxiliarLinha).cdVerba) Then
                        supRollback()
                        GoTo ERR_sbbButtonBar_Grava
                    End If

                End If
            Next
        End If

        supCommitTrans()

        If Not supLogAtualizacao(sbbButtonBar.Menu, If(glfInIncluir = -1, "INC", "ALT") & " ParamCamposFichaFinanceira: cdIdentificador =" & mskCodigo.Text) Then
            supRollback()
            Exit Sub
        End If

#Region "Apaga os formatos de campo no Query"
        'Apaga formatação campo query
        glbSQL = "DELETE FROM FD_FormataCampoQuery WHERE nrQuery = " & 1000 & " AND nrCampo = " & Val(mskCodigo.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbrOpenTable, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        'Agora é incluído
        glbSQL = " INSERT INTO FD_FormataCampoQuery"
        glbSQL = glbSQL & " (nrQuery,"
        glbSQL = glbSQL & " nrCampo,"
        glbSQL = glbSQL & " nmCampo,"
        glbSQL = glbSQL & " dsCampoUsuario,"
        glbSQL = glbSQL & " tpCampo"
        glbSQL = glbSQL & " ) VALUES ("

        'Query
        glbSQL = glbSQL & " '1000',"

        'Sequencia
        glbSQL = glbSQL & Val(mskCodigo.Text) & ","

        'Nome Campo
        glbSQL = glbSQL & """" & supDuplicaAspas("ci_ValorFicha#" & Val(mskCodigo.Text)) & ""","

        'Descrição do Campo
        glbSQL = glbSQL & """" & supDuplicaAspas(mskDescricao.Text) & ""","

        'Tipo do Campo
        glbSQL = glbSQL & "'05')"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbrOpenTable, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
#End Region

        ' After a successful save the form goes back to code entry with an empty grid.
        Call Limpa_Form()
        supVoltaCampo(mskCodigo)
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

ERR_sbbButtonBar_Grava:

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' The result of supVerificaErro decides what happens: 1 runs Resume, which re-executes the
        ' statement that failed, and 2 clears the whole form. Any other result just ends the
        ' handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
        End Select

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_Form()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(mskCodigo)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    ''' <summary>
    ''' Cell edits are handled by the shared helper; the values are stored in the array only by
    ''' CellValidate.
    ''' </summary>
    Public Sub trgFichaFinanceira_CellChange()

        Try

            supTGCellChange(trgFichaFinanceira)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgFichaFinanceira_Click()

        Try

            ' If the current row has no verba yet, the cursor is moved to column 1 so the verba is
            ' entered first.
            If trgFichaFinanceira.ColumnText(1) = "" Then
                trgFichaFinanceira.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup over the Verba table. The chosen code is written into the grid
    ''' through supTGItemSelect, and Tab is then sent to move on from the cell.
    ''' </summary>
    Public Sub trgFichaFinanceira_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"

            glbCampo = "[cdVerba] @[dsVerba][tpCategoria] [tpReferencia]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.]"
            ' Column widths for the lookup, in the same order as glbNomeColunas.
            glbTamanhoColunas = "7 45 5 5"

            glbRetorno = "cdVerba"

            glbSQL = "SELECT cdVerba, dsVerba, tpCategoria, tpReferencia FROM Verba ORDER BY cdVerba"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgFichaFinanceira)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used; ExcluirLinha removes the grid's current row.
    ''' </summary>
    Public Sub trgFichaFinanceira_RowDelete(ByVal Row As Integer)

        Try

            Call ExcluirLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies each cell's text from the array element at Row, which works because grid row n is
    ''' element n.
    ''' </summary>
    Public Sub trgFichaFinanceira_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFichaFinanceira.Fetch

        Try

            Select Case col
                Case 1
                    ' A zero verba code is shown as an empty cell rather than 0.
                    Value = If(glfGridFicha(Row).cdVerba = 0, "", CObj(glfGridFicha(Row).cdVerba))
                Case 2
                    Value = glfGridFicha(Row).dsVerba
                Case 3
                    Value = glfGridFicha(Row).cdInfVerba
                Case 4
                    Value = glfGridFicha(Row).inOperacao
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    ''' <summary>
    ''' The new row is always appended at the end of the array, whatever Row is.
    ''' </summary>
    Public Sub trgFichaFinanceira_RowInsert(ByVal Row As Integer)

        Try

            Call IncluirLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgFichaFinanceira_keyPress(ByRef KeyAscii As Short)

        Try

            If trgFichaFinanceira.ColumnIndex = 4 Then
                ' 43 is the plus sign and 45 the minus sign. Setting KeyAscii to 0 discards any
                ' other key in column 4.
                If KeyAscii <> vbKeyBack And KeyAscii <> 43 And KeyAscii <> 45 Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Copies an accepted cell value into the array; setting Cancel rejects the edit. Column 2 has
    ''' no case here, so the description changes only through column 1.
    ''' </summary>
    Public Sub trgFichaFinanceira_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFichaFinanceira.CellValidate
        'Row       : Identifica o número da linha onde a celula editada está
        'col       : Identifica o número da coluna onde a celula editada está
        'Value     : Identifica o valor contido na celula editada
        'Cancel    : Identifica se a celula editada deve ou não ter cancelada
        Dim linVerbaAux As Short

        Try

            Select Case col
                Case 1

                    ' Compares the value against every other row. Example: typing 120 in row 3
                    ' while row 1 already holds 120 is rejected. Re-entering the same value in its
                    ' own row passes because Row itself is skipped.
                    For linVerbaAux = 1 To UBound6(glfGridFicha, 1)
                        If Val(glfGridFicha(linVerbaAux).cdVerba) = Val(Value) And linVerbaAux <> Row Then
                            supSMsgBox("Verba já informada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' Procuraverba returns the description, and an empty result means the verba
                    ' does not exist. dsVerba is written before that check, so a rejected code
                    ' leaves it blank.
                    glfGridFicha(Row).dsVerba = Procuraverba(Value, "")

                    If glfGridFicha(Row).dsVerba = "" Then
                        supSMsgBox("Verba não cadastrada.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The code is stored only after both checks pass; the text value is converted
                    ' to the Short field on assignment.
                    glfGridFicha(Row).cdVerba = Value

                    ' Redraws the current row so the newly found description shows in column 2.
                    Call trgFichaFinanceira.Refresh(trgFichaFinanceira.RowIndex)

                Case 3

                    ' An empty value in column 3 is rejected here, and Grava checks it again
                    ' before saving.
                    If Value = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    glfGridFicha(Row).cdInfVerba = Value
                    Call trgFichaFinanceira.Refresh(trgFichaFinanceira.RowIndex)

                Case 4

                    ' An empty value in column 4 is rejected; keyPress has already limited the
                    ' characters that can be typed.
                    If Value = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    glfGridFicha(Row).inOperacao = Value
                    Call trgFichaFinanceira.Refresh(trgFichaFinanceira.RowIndex)

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

End Class
