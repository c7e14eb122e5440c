' Lets the user pick a calculation type, a sequence, a month range and a list of incidence codes,
' then prints every employee contract whose computed incidence total differs from the value stored
' on its financial sheet. LocTabelaVerbas is the shared store behind the virtual grid tgrVerbas.
' CellValidate and chkContabil_Click fill it, Fetch displays it, and ListaIncidencias reads it.
' Form_Load must run first: it fills the combos and sizes the array. sbbButtonBar_Imprime drives
' ListaIncidencias, which polls glbRelatorioCancelado between employees and months so
' cmdCancelaProcesso can stop it.
Imports GPForms
Imports SULibrary.modSULIB
Imports SULibrary.modSUDB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDECLARA
Imports SULibrary.modSUCOLE
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUGRID
Imports SUControls

Partial Public Class clrListaIncidencias : Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Selection options shared with frmSeleciona, funSQLSelecao and subTabWorkFuncionarioCriacao.
    ''' Form_Load seeds them, and cmdSeleciona_Click copies the chosen dates back into the month
    ''' fields.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Numeric calculation type, taken from the two-digit prefix of the combo text on leaving it.
    ''' </summary>
    Private locTpCalculo As Short
    ''' <summary>
    ''' Loop counter shared by excluilinha and tgrVerbas_CellValidate.
    ''' </summary>
    Private x As Short
    ''' <summary>
    ''' Grid rows, one-based, with slot 0 unused and tgrVerbas.Rows kept equal to UBound. campo1 is
    ''' the code, campo2 the description, campo3 and campo4 the IncidenciaCalculo flags, and campo5
    ''' is set to -1 for accepted rows.
    ''' </summary>
    Private LocTabelaVerbas() As typQualquer
    ''' <summary>
    ''' First day of each month in the report range, one slot per month from index 1; slot 0 is
    ''' unused.
    ''' </summary>
    Private locPeriodo() As typQualquer
    Private LocDtPagto As String = ""
    Public Sub cboTpCalculo_Leave()

        Try

            If Not supValidaCampo(cboTpCalculo) Then Exit Sub

            ' The combo text starts with the two-digit code built in Form_Load, so "09-Folha
            ' Mensal" yields 9.
            locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkContabil_Click()

        Try

            ' Only acts when checked. It loads every incidence whose verba is linked to process
            ' type 5 and replaces whatever rows were typed.
            If chkContabil.Value <> 0 Then

                glbSQL = "Select IncidenciaCalculo.* from IncidenciaCalculo, VerbaTipoProcesso "
                glbSQL = glbSQL + " where VerbaTipoProcesso.cdVerba = IncidenciaCalculo.cdVerba"
                glbSQL = glbSQL + " and cdTipoProcesso = 5"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                ' Truncating to slot 0 discards the old rows, so the first appended record lands
                ' in slot 1.
                ReDim LocTabelaVerbas(0)

                ' The loop reads from a clone and glbSnapShot is closed before it, leaving the
                ' global recordset free while Procuraverba runs for each row.
                snpWork = glbSnapShot.Clone
                glbSnapShot.Close()
                Do While Not snpWork.eof
                    ReDim Preserve LocTabelaVerbas(0 To UBound(LocTabelaVerbas) + 1)
                    LocTabelaVerbas(UBound(LocTabelaVerbas)).campo1 = snpWork("cdverba").Value
                    LocTabelaVerbas(UBound(LocTabelaVerbas)).campo2 = Procuraverba(Val(LocTabelaVerbas(UBound(LocTabelaVerbas)).campo1), " ")
                    LocTabelaVerbas(UBound(LocTabelaVerbas)).campo3 = snpWork("inSituacaoNegativo").Value
                    LocTabelaVerbas(UBound(LocTabelaVerbas)).campo4 = snpWork("inRetificacao").Value
                    ' Same marker tgrVerbas_CellValidate sets on a row it accepts.
                    LocTabelaVerbas(UBound(LocTabelaVerbas)).campo5 = -1
                    snpWork.MoveNext()
                Loop
                snpWork.Close()

                ' Rows equals the record count, for example 3 records give UBound 3 and 3 rows.
                ' Unlike Limpa and Load, no blank trailing row is added here.
                tgrVerbas.Rows = UBound(LocTabelaVerbas)
                tgrVerbas.RowIndex = 1
                tgrVerbas.Refresh(0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub cmdCancelaProcesso_Click()
        Try

            ' The flag is polled by the loops in ListaIncidencias. Answering No clears it, so a
            ' click that is not confirmed never stops the report.
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                glbRelatorioCancelado = True
            Else
                glbRelatorioCancelado = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDtAte_ButtonClick()
        Try

            ' The current field text is handed to frmCalendario through glbdtCalendario. The code
            ' treats a returned "0" as a cancelled pick.
            glbdtCalendario = Format(mskdtAte.Text, "dd/mm/yyyy")

            If (supAmbienteDesktop()) Then

                ' On the desktop the popup is placed relative to the field and the form; elsewhere
                ' it keeps its default position.
                glbTopCalendario = mskdtAte.Top + Form.Top + 1700

                glbLeftCalendario = mskdtAte.Left + Form.Left - 100

            End If

            frmCalendario.Show(vbModal, Nothing)
            If glbdtCalendario = "0" Then supVoltaCampo(mskdtAte) : Exit Sub

            ' Only month and year of the picked date are kept, matching the mm/yyyy mask.
            mskdtAte.Text = Format(glbdtCalendario, "mm/yyyy")
            supVoltaCampo(mskdtAte)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as mskDtAte_ButtonClick, applied to the start month.
    ''' </summary>
    Public Sub mskDtDe_ButtonClick()
        Try

            glbdtCalendario = Format(mskDtDe.Text, "dd/mm/yyyy")

            If (supAmbienteDesktop()) Then

                glbTopCalendario = mskDtDe.Top + Form.Top + 1700

                glbLeftCalendario = mskDtDe.Left + Form.Left - 100

            End If

            frmCalendario.Show(vbModal, Nothing)
            If glbdtCalendario = "0" Then supVoltaCampo(mskDtDe) : Exit Sub

            mskDtDe.Text = Format(glbdtCalendario, "mm/yyyy")
            supVoltaCampo(mskDtDe)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            ' Only "Seleciona" is handled; other event names fall through silently. Errors show a
            ' translated message instead of going to supTrataErro.
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    Public Sub sbbButtonBar_Imprime()

        ' ListaIncidencias has no active handler of its own, so any error it raises arrives at
        ' trata_erro below.
        On Error GoTo trata_erro

        Screen.MousePointer = vbHourglass

        ' Set before the report runs so the cancel option is offered while it prints.
        glbBotaoCancela = True

        ListaIncidencias()

        If (supAmbienteDesktop()) Then
            pnlAviso.Visible = False
        End If
        cmdCancelaProcesso.Visible = False

        Screen.MousePointer = vbDefault

        Exit Sub

trata_erro:

        ' The error path resets the pointer and hides the progress panel and cancel button, just
        ' as the normal path does.
        Screen.MousePointer = vbDefault

        If (supAmbienteDesktop()) Then
            pnlAviso.Visible = False
        End If
        cmdCancelaProcesso.Visible = False

        ' A result of 1 retries the failing statement with Resume. A result of 2 clears the form
        ' and closes file number 1. Any other result just leaves.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Form)
                FileClose(1)

            Case Else
                Exit Sub

        End Select

    End Sub
    Public Sub sbbButtonBar_Limpa()

        Try
            ' Back to one empty row: slot 0 plus the slot that IncluiNovaLinha appends, so Rows
            ' becomes 1.
            ReDim LocTabelaVerbas(0)

            tgrVerbas.Rows = 0
            Call IncluiNovaLinha()
            tgrVerbas.Refresh(0)

            chkContabil.Checked = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdSeleciona_Click()
        Try

            ' The shared selection object goes to frmSeleciona, and its dates are read back
            ' afterwards in mm/yyyy form.
            frmSeleciona.Show(dadosSelecaoFuncionario)


            mskDtDe.Text = Format(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            mskdtAte.Text = Format(dadosSelecaoFuncionario.dtAte, "mm/yyyy")

            ' Reset after every selection, the same value Form_Load uses.
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the row at RowIndex by shifting later entries up one slot and shrinking the array.
    ''' With UBound 4 and row 2 deleted, slots 3 and 4 move to 2 and 3 and UBound becomes 3. Only
    ''' campo1 to campo3 are copied.
    ''' </summary>
    Private Sub excluilinha()

        If tgrVerbas.RowIndex > 0 Then

            ' The upper bound is tgrVerbas.Rows, which relies on Rows matching UBound.
            For x = tgrVerbas.RowIndex + 1 To tgrVerbas.Rows

                LocTabelaVerbas(x - 1).campo1 = LocTabelaVerbas(x).campo1
                LocTabelaVerbas(x - 1).campo2 = LocTabelaVerbas(x).campo2
                LocTabelaVerbas(x - 1).campo3 = LocTabelaVerbas(x).campo3
            Next

            ReDim Preserve LocTabelaVerbas(0 To UBound(LocTabelaVerbas) - 1)

            ' An emptied list gets a fresh blank row so the grid never has zero rows;
            ' IncluiNovaLinha sets Rows and refreshes.
            If UBound(LocTabelaVerbas) = 0 Then
                Call IncluiNovaLinha()
                Exit Sub
            End If
            tgrVerbas.Rows = UBound(LocTabelaVerbas)

            tgrVerbas.Refresh(0)

        End If
    End Sub
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)


            ' Descending order lists the highest type codes first. Each item is the code padded to
            ' two digits plus "-" and the description, and that prefix is what Mid(…,1,2) reads
            ' elsewhere.
            glbSQL = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, 2, glbPlataforma) Then Exit Sub

            ' Rewinds before reading so the loop starts at the first record.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveFirst()
            End If

            Do While Not glbSnapShot.eof
                cboTpCalculo.AddItem(Format(glbSnapShot("cdTipoCalculo").Value, "00") + "-" & glbSnapShot("dsTipoCalculo").Value, -1)
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            mskDtDe.Text = Format(glbDtRef, "mm/yyyy")
            ' The last day of glbDtRef's month is formatted as mm/yyyy. When glbDtRef is a first
            ' of month such as 01/03, this gives 31/03 and so the same month as mskDtDe.
            mskdtAte.Text = Format(DateAdd("d", -1, (DateAdd("m", 1, glbDtRef))), "mm/yyyy")

            ' These "S"/"N" flags decide what frmSeleciona offers; demitted employees may be
            ' chosen but are not included by default.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inopcaoQuebra = -1
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0


            ' The range runs from day 1 of the start month to day 31 of the end month. Day 31 is
            ' passed through AchaDataValida because a string like 31/04 is not a real date.
            dadosSelecaoFuncionario.dtDe = "01/" + mskDtDe.FormattedText
            dadosSelecaoFuncionario.dtAte = AchaDataValida("31/" + mskdtAte.FormattedText)

            ' Defaults to the "09-Folha Mensal" entry when it exists.
            cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, "09-Folha Mensal")

            ' Sequence choices 1 to 3, default 1. The value feeds every sqHabilitacao filter in
            ' ListaIncidencias.
            cboSqCalculo.AddItem("1", -1)
            cboSqCalculo.AddItem("2", -1)
            cboSqCalculo.AddItem("3", -1)
            cboSqCalculo.ListIndex = 0

            supTornaLabelTransparente(Form)
            ' Puts the help button on the code column; tgrVerbas_ButtonClick performs the lookup.
            tgrVerbas.Column(1).HelpButton = True

            glbSQL = "Select max(cdVerba) as MaiorVerba from Verba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

            ' Sized so that every code from 0 to the highest cdVerba is a valid index.
            ReDim glbVerbas13Slr(0 To glbSnapShot("MaiorVerba").Value)

            glbSnapShot.Close()

            ' Starts the grid with one blank row after slot 0.
            ReDim LocTabelaVerbas(0)

            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends an empty slot and keeps the grid row count equal to the new UBound. Limpa,
    ''' Form_Load, excluilinha, key code 1000 and RowInsert all grow the list through here.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve LocTabelaVerbas(0 To UBound(LocTabelaVerbas) + 1)

        tgrVerbas.Rows = UBound(LocTabelaVerbas)

        tgrVerbas.Refresh(0)
    End Sub
    ''' <summary>
    ''' Checks the inputs, selects the employees, then for each employee, each month and each grid
    ''' code compares two totals from FichaFinanceira, printing a line when they differ. Errors are
    ''' not handled here and reach the caller's handler.
    ''' </summary>
    Private Sub ListaIncidencias()


        Dim qtd As Integer
        Dim sDecimais As String
        Dim locDtCalculo As String = ""
        Dim locCont, locCont1 As Short
        Dim locProventos, locValorFicha1 As Double
        Dim locFuncionario As String = ""

        If Format(mskDtDe.Text, "mm/yyyy") > Format(mskdtAte.Text, "mm/yyyy") Then

            supSMsgBox("Data (De) > Data (Até)", vbExclamation)
            Exit Sub

        End If

        ' The first row must hold a code. Later the loop stops at the first row whose code is
        ' zero, so rows after a blank one are ignored.
        If Val(LocTabelaVerbas(1).campo1) = 0 Then

            supSMsgBox("Falta informar Incidências", vbExclamation)
            Exit Sub

        End If

        If supAmbienteDesktop() Then pnlAviso.Caption = "Aguarde Processando..."
        cmdCancelaProcesso.Visible = True

        ' Reads straight from Funcionario unless the end month differs from glbDtRef's month or a
        ' cedência/função filter is set, with filtering option other than "T". In that case a work
        ' table named from Timer is built, for example Timer 45296.7 gives "Work045297".
        locFuncionario = "Funcionario"

        If ((Format(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format(glbDtRef, "mm/yyyy")) _
         Or dadosSelecaoFuncionario.inCedencia _
         Or dadosSelecaoFuncionario.inFuncao) Then

            If (dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T") Then

                locFuncionario = "Work" & Format(DateAndTime.Timer, "000000")

                subTabWorkFuncionarioCriacao(locFuncionario, dadosSelecaoFuncionario, False, False, False)

            End If

        End If

        glbSQL = "Select cdMatricula, sqContrato, nmFuncionario from Funcionario, Pessoa "
        glbSQL = glbSQL + " where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL + funSQLSelecao(locFuncionario, dadosSelecaoFuncionario)
        ' Replaces the last character of the text built so far with a closing parenthesis, so the
        ' fragment from funSQLSelecao must end with a character that can be dropped.
        glbSQL = Mid(glbSQL, 1, Len(glbSQL) - 1) & ")"

        ' Keeps only contracts that have a verba 2100 line in the end month for the chosen
        ' calculation type and sequence. Dates go into # # literals as mm/dd/yyyy.
        glbSQL = glbSQL + " and exists(Select cdMatricula from FichaFinanceira"
        glbSQL = glbSQL + "   where FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL + "   and FichaFinanceira.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL + "   And dtCompetencia = #" & Format("01/" & mskdtAte.FormattedText, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL + "   And tpCalculo = " & Val(Mid(cboTpCalculo.Text, 1, 2))
        glbSQL = glbSQL + "   And cdVerba = 2100"
        glbSQL = glbSQL + "   And sqHabilitacao = " & Val(cboSqCalculo.Text) & ")"
        glbSQL = glbSQL + " order by cdmatricula,sqcontrato"

        If locFuncionario <> "Funcionario" Then
            ' Points the query at the work table instead of Funcionario.
            glbSQL = subTabWorkFuncionarioSubstituicao(locFuncionario, glbSQL)
        End If


        ' Employees go into snpWork1 so that glbSnapShot is free for the two queries run per code
        ' inside the loop.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork1) Then Exit Sub

        ' One slot per month plus the unused slot 0. For 01/2024 to 03/2024, DateDiff gives 2,
        ' UBound becomes 3, and slots 1 to 3 hold 01/01, 01/02 and 01/03.
        ReDim locPeriodo(0 To DateDiff("m", "01/" & mskDtDe.FormattedText, "01/" & mskdtAte.FormattedText) + 1)


        For locCont = 1 To UBound(locPeriodo)
            If locCont = 1 Then
                locPeriodo(locCont).campo1 = "01/" & mskDtDe.FormattedText
                locDtCalculo = "01/" & mskDtDe.FormattedText
            Else
                ' Each later month is the previous first-of-month plus one month.
                locPeriodo(locCont).campo1 = DateAdd("m", 1, locDtCalculo)
                locDtCalculo = DateAdd("m", 1, locDtCalculo)
            End If
        Next locCont

        ' Header fields are delimited by <@ and @>: company name, title, reference month and the
        ' column captions that line up with the supMontaLinha positions below.
        If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & _
                 "@><@Listagem dos Funcionários Incidências Contábeis-Diferença @><@" & Format(glbDtRef, "mm/yyyy") & "@><@" & _
       "Matric./Contr. Verba    Valor Calc.    Valor Ficha@>", Nothing) Then Exit Sub

        ' A 132-space line buffer that supMontaLinha fills at fixed columns.
        sDecimais = Space(132)

        If (supAmbienteDesktop()) Then
            pnlAviso.Caption = "Lista Incidências"
            pnlAviso.Visible = True
        End If
        cmdCancelaProcesso.Visible = True

        Do While Not snpWork1.eof

            ' DoEvents6 lets a click on cmdCancelaProcesso run, so the check that follows can see
            ' glbRelatorioCancelado.
            DoEvents6()

            If glbRelatorioCancelado Then Exit Do

            DoEvents6()

            For locCont = 1 To UBound(locPeriodo)


                If glbRelatorioCancelado Then Exit For

                ' Walks the grid codes for the current employee and month, stopping at the first
                ' blank code.
                For locCont1 = 1 To UBound(LocTabelaVerbas)

                    If Val(LocTabelaVerbas(locCont1).campo1) = 0 Then Exit For

                    locProventos = 0
                    locValorFicha1 = 0

                    ' Computed total: every sheet entry whose verba is linked to this incidence
                    ' through verbaincidencia. An inOperacao of "+" adds vlMensal and any other
                    ' value subtracts it. For example, +1000 and -100 give 900.
                    glbSQL = "SELECT FichaFinanceira.cdVerba,vlMensal,inRetificacao,tpCategoria,inOperacao FROM FichaFinanceira,Verba,verbaincidencia"
                    glbSQL = glbSQL & " WHERE FichaFinanceira.cdMatricula = " & snpWork1("cdMatricula").Value
                    glbSQL = glbSQL & " And FichaFinanceira.sqContrato = " & snpWork1("sqContrato").Value
                    glbSQL = glbSQL & " And dtCompetencia = #" & Format(locPeriodo(locCont).campo1, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " And tpCalculo = " & Val(Mid(cboTpCalculo.Text, 1, 2))
                    glbSQL = glbSQL + " and verbaincidencia.cdVerba = FichaFinanceira.cdVerba "
                    glbSQL = glbSQL & " And cdincidencia = " & Val(LocTabelaVerbas(locCont1).campo1)
                    glbSQL = glbSQL & " And sqHabilitacao = " & Val(cboSqCalculo.Text)
                    glbSQL = glbSQL & " And Verba.cdVerba = FichaFinanceira.cdVerba"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Exit Sub
                    End If

                    Do While Not glbSnapShot.eof()

                        If glbSnapShot("inOperacao").Value = "+" Then
                            locProventos = locProventos + funFormataValor(glbSnapShot("VlMensal").Value, 2)
                        Else
                            locProventos = locProventos - funFormataValor(glbSnapShot("VlMensal").Value, 2)

                        End If

                        glbSnapShot.MoveNext()

                    Loop

                    glbSnapShot.Close()

                    ' Sheet total: entries recorded directly under the incidence code.
                    ' inRetificacao "B" or "D" add, and anything else subtracts.
                    glbSQL = "SELECT FichaFinanceira.cdVerba,vlMensal,inRetificacao FROM FichaFinanceira"
                    glbSQL = glbSQL & " WHERE FichaFinanceira.cdMatricula = " & snpWork1("cdMatricula").Value
                    glbSQL = glbSQL & " And FichaFinanceira.sqContrato = " & snpWork1("sqContrato").Value
                    glbSQL = glbSQL & " And dtCompetencia = #" & Format(locPeriodo(locCont).campo1, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " And tpCalculo = " & Val(Mid(cboTpCalculo.Text, 1, 2))
                    glbSQL = glbSQL & " And cdVerba = " & Val(LocTabelaVerbas(locCont1).campo1)

                    glbSQL = glbSQL & " And sqHabilitacao = " & Val(cboSqCalculo.Text)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Exit Sub
                    End If

                    Do While Not glbSnapShot.eof()


                        If glbSnapShot("inRetificacao").Value = "B" Then

                            locValorFicha1 = locValorFicha1 + funFormataValor(glbSnapShot("VlMensal").Value, 2)

                        ElseIf glbSnapShot("inRetificacao").Value = "D" Then

                            locValorFicha1 = locValorFicha1 + funFormataValor(glbSnapShot("VlMensal").Value, 2)

                        Else

                            locValorFicha1 = locValorFicha1 - funFormataValor(glbSnapShot("VlMensal").Value, 2)

                        End If

                        glbSnapShot.MoveNext()

                    Loop

                    glbSnapShot.Close()

                    ' Only the computed total is made positive, so -150 against a sheet value of
                    ' 150 is treated as a match.
                    If locProventos < 0 Then
                        locProventos = locProventos * (-1)
                    End If

                    ' Both totals are compared rounded to two decimals. On a mismatch it prints
                    ' matrícula/contract left-aligned at column 1, the code at 16, and the
                    ' computed and sheet values right-aligned at 22 and 37.
                    If funFormataValor(locProventos, 2) <> funFormataValor(locValorFicha1, 2) Then

                        Call supMontaLinha(sDecimais, Format(snpWork1("cdMatricula").Value, "@@@@@@@-@") & "/" & Format(snpWork1("sqContrato").Value, "00"), 14, "E", 1)
                        Call supMontaLinha(sDecimais, Val(LocTabelaVerbas(locCont1).campo1), 5, "E", 16)
                        Call supMontaLinha(sDecimais, Format(locProventos, "###,###.00"), 14, "D", 22)
                        Call supMontaLinha(sDecimais, Format(locValorFicha1, "###,###.00"), 14, "D", 37)

                        Call supImprimeLinha(sDecimais, "")

                    End If


                Next

            Next

            ' Counts employees for the "n de total" progress caption.
            qtd = qtd + 1
            If supAmbienteDesktop() Then pnlAviso.Caption = qtd & " de " & snpWork1.RecordCount
            If supAmbienteDesktop() Then cmdCancelaProcesso.Refresh()
            DoEvents6()
            snpWork1.MoveNext()

        Loop

        ' Reached after a normal finish or a cancel, so the work table is dropped and the report
        ' is finalised in both cases.
        snpWork1.Close()

        If locFuncionario <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locFuncionario)
        End If

        If supAmbienteDesktop() Then pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        Call supFinalizaRelatorio(Nothing)

        Exit Sub

trata_erro:

        Screen.MousePointer = vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Form)
                FileClose(1)

            Case Else
                Exit Sub

        End Select

    End Sub
    Public Sub MskDtAte_Leave()

        Try

            ' The month is checked by prefixing day 01; an empty field is refused and focus goes
            ' back to it.
            If Not supValidaCampo(mskdtAte) Then Exit Sub

            If mskdtAte.Text <> "" Then

                If Not IsDate("01/" & mskdtAte.Text) Then
                    supSMsgBox("Data inválida " & mskdtAte.Text, vbExclamation)
                    supVoltaCampo(mskdtAte)
                    Exit Sub
                End If

            Else
                supSMsgBox("Informe a Data", vbExclamation)
                supVoltaCampo(mskdtAte)
                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDtDe_Leave()

        Try

            If Not supValidaCampo(mskDtDe) Then Exit Sub

            If mskDtDe.Text <> "" Then

                ' Same check as MskDtAte_Leave, run on the formatted text of the start month.
                If Not IsDate("01/" & mskDtDe.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtDe.FormattedText, vbExclamation)
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If

            Else
                supSMsgBox("Informe a Data", vbExclamation)
                supVoltaCampo(mskDtDe)
                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_CellChange()
        Try
            supTGCellChange(tgrVerbas)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_Click()

        Try

            ' Column 2 only displays the description, so a click there moves the cursor back to
            ' the code column.
            If tgrVerbas.ColumnIndex = 2 Then
                tgrVerbas.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_ButtonClick()

        Try
            Screen.MousePointer = vbHourglass

            ' The lookup uses the company database connection, while the globals below set its
            ' title, widths, fields and headers for supConsultaTabela.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Consulta de Verba"
            glbTamanhoColunas = "7 47 4 4"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba][dsVerba][tpCategoria][tpReferencia]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
            glbRetorno = "cdVerba"
            ' Offers only verbas that have an IncidenciaCalculo row, the same rule
            ' VerificaIncidencia enforces.
            glbSQL = "Select Verba.* from Verba, IncidenciaCalculo "
            glbSQL = glbSQL + " Where Verba.cdVerba = IncidenciaCalculo.cdVerba"
            glbSQL = glbSQL + " order by Verba.cdVerba"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The picked code is written into the current cell and TAB moves on. glbItemSelect
                ' is then reset so the next lookup starts empty.
                supTGItemSelect(tgrVerbas)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Virtual grid: each cell is read from LocTabelaVerbas using the grid row as the array index.
    ''' Columns 1 to 3 map to campo1 to campo3, and campo4 and campo5 are never shown.
    ''' </summary>
    Public Sub tgrVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerbas.Fetch

        Try

            If tgrVerbas.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    Value = LocTabelaVerbas(Row).campo1
                Case 2
                    Value = LocTabelaVerbas(Row).campo2
                Case 3
                    Value = LocTabelaVerbas(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_Enter()
        Try
            supTGGotFocus(tgrVerbas)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' 900 sends focus to the toolbar, 1000 appends a row, 1100 deletes the current row and
            ' 1200 opens the lookup. 800 does nothing.
            Select Case supTGKeyDown(tgrVerbas, KeyCode, Shift)
                Case 900
                    supVoltaCampo(sbbButtonBar)

                Case 1000
                    Call IncluiNovaLinha()

                Case 1100
                    Call excluilinha()

                Case 1200
                    Call tgrVerbas_ButtonClick()
                Case 800

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_RowInsert(ByVal Row As Integer)
        Try
            ' Always appends at the end; the Row argument is not used.
            Call IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_RowDelete(ByVal Row As Integer)
        Try
            ' Deletes the row at RowIndex rather than the Row argument.
            Call excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_KeyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(tgrVerbas, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_Leave()
        Try
            ' A result of 1 from supTGLostFocus keeps focus on the grid.
            If supTGLostFocus(tgrVerbas) = 1 Then
                supVoltaCampo(tgrVerbas)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrVerbas_RowChange() Handles tgrVerbas.RowChange
        Try
            supTGRowChange(tgrVerbas)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only column 1 is checked. An emptied code on any row before the last deletes that row. A
    ''' non-empty code must be an incidence, not a duplicate, a registered verba and linked to
    ''' process type 5. Each rejection sets Cancel and sends HOME to return to the start of the
    ''' cell.
    ''' </summary>
    Public Sub tgrVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVerbas.CellValidate

        Try

            If Not supValidaCampo(tgrVerbas) Then Exit Sub

            Select Case Col
                Case 1

                    If Value = "" Then

                        If Row < UBound(LocTabelaVerbas) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If

                    Else

                        If Not VerificaIncidencia(Value) Then
                            supSMsgBox("Verba não é incidência!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Values are compared numerically, so "010" and "10" count as the same
                        ' code. The row being edited is skipped.
                        For x = 1 To UBound(LocTabelaVerbas)

                            If (Val(LocTabelaVerbas(x).campo1) = Val(Value)) And (x <> Row) Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next


                        LocTabelaVerbas(Row).campo2 = Procuraverba(Val(Value), " ")

                        If LocTabelaVerbas(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If


                        ' Flags are looked up by cdIncidencia; when no row matches, campo3 and
                        ' campo4 keep their previous values.
                        glbSQL = "Select * from IncidenciaCalculo"
                        glbSQL = glbSQL & " where cdIncidencia =" & Val(Value)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                        If Not glbSnapShot.eof Then
                            LocTabelaVerbas(Row).campo3 = glbSnapShot("inSituacaoNegativo").Value
                            LocTabelaVerbas(Row).campo4 = glbSnapShot("inRetificacao").Value
                        End If

                        glbSnapShot.Close()

                        glbSQL = "Select * from VerbaTipoProcesso"
                        glbSQL = glbSQL + " where cdTipoProcesso = 5"
                        glbSQL = glbSQL + "   and cdVerba =" & Val(Value)

                        ' The same process type 5 rule that chkContabil_Click uses to load codes.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                        If glbSnapShot.eof Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        LocTabelaVerbas(Row).campo5 = -1

                        glbSnapShot.Close()

                        tgrVerbas.Refresh(0)


                    End If

                    ' Reached when the value is accepted, and also when an empty value is typed on
                    ' the last row.
                    LocTabelaVerbas(Row).campo1 = Value


            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Formats to four decimals and keeps the text up to the comma plus pDecimais characters. With
    ''' a comma decimal separator, 1234.5678 and 2 give "1.234,56", which converts to 1234.56.
    ''' </summary>
    Private Function TruncaDecimal(PValor, pDecimais) As Double
        TruncaDecimal = Mid(Format(PValor, "#,##0.0000"), 1, InStr(Format(PValor, "#,##0.0000"), ",") + pDecimais)

    End Function


    ''' <summary>
    ''' Returns True (-1) when the verba has an IncidenciaCalculo row. If the query cannot be
    ''' created, the function exits with 0, which the caller treats as "not an incidence".
    ''' </summary>
    Private Function VerificaIncidencia(PVerba) As Short

        glbSQL = "Select Verba.* from Verba, IncidenciaCalculo"
        glbSQL = glbSQL + " Where Verba.cdVerba = IncidenciaCalculo.cdVerba"
        glbSQL = glbSQL + " and Verba.cdVerba = " & Val(PVerba)
        glbSQL = glbSQL + " order by Verba.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function

        If glbSnapShot.eof Then
            VerificaIncidencia = False
        Else
            VerificaIncidencia = True
        End If

        glbSnapShot.Close()


    End Function

End Class
