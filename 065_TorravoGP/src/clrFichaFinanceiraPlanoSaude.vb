' Edits one employee contract's monthly health-plan statement with one plan operator: a header row
' in FichaFinanceiraPlanoSaude and one row per beneficiary in FichaFinanceiraPlanoSaudeBenef. The
' user picks the employee through SelecaoFuncionario, then a month and an operator. SubLeitura
' then loads the operator's pay-item (verba) setup, the saved beneficiary rows into glfTabFicha
' and the payroll amounts of the month, and locks the operator field. The grid trgFicha holds no
' data itself: Fetch reads glfTabFicha, the cell events write back to it, and glfInValidate
' coordinates CellWillChange and CellValidate on the plan column. Grava and Exclui rewrite or
' delete statements inside one transaction, "Carga Inicial" bulk-imports earlier months, and
' funGeraRelatorioValoresPlano writes a text comparison report into a file its caller has opened.
Imports SUControls
Imports GARMETIX.GP.AcessoDados
Imports VBLibrary
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6Array
Imports VBLibrary.Events
Imports VBLibrary.VB6Variant
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6SpecialMethods

Imports SULibrary

Public Class clrFichaFinanceiraPlanoSaude
    Inherits SUControlador

    ''' <summary>
    ''' Selection filter object; this class only sets its dtAte, to the reference date, in
    ''' Form_Load.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Backing store for trgFicha. There is one element per grid row and index 0 is unused, so grid
    ''' row N is glfTabFicha(N) and trgFicha.Rows is kept equal to UBound. campo1 holds the
    ''' dependent number, campo2 the name, campo3 the kinship code, campo4 the plan as
    ''' "code-description" (bare code while it is edited), campo6 the age band as "from-to anos",
    ''' campo7..campo11 the typed company, employee, enrolment, INSS and expense amounts, campo12
    ''' the bare plan code and campo15 the automatic age progression flag as text.
    ''' </summary>
    Dim glfTabFicha() As typQualquer
    ''' <summary>
    ''' True when saving must insert the header row instead of updating it. mskcdOperadora_Leave
    ''' sets it before calling SubLeitura, which sets it back to False when saved beneficiary rows
    ''' exist for the month.
    ''' </summary>
    Dim glfInclui As Boolean
    ''' <summary>
    ''' Verba codes configured for the operator and month. SubLeitura loads them from
    ''' OperadoraConvenioVerba, Grava writes them into the header row, and sbbButtonBar_Limpa resets
    ''' them to 0.
    ''' </summary>
    Dim glfCdVerbaBaseEmpresa As Short
    Dim glfCdVerbaBaseFuncionario As Short
    Dim glfCdVerbaDifBaseFuncionario As Short
    Dim glfCdVerbaBaseFaixaPart As Short
    Dim glfCdVerbaInscricaoFuncionario As Short
    ''' <summary>
    ''' Reference date printed, formatted MM/YYYY, in the report header written by
    ''' funGeraRelatorioValoresPlano.
    ''' </summary>
    Dim glfDataRef As String = ""
    ''' <summary>
    ''' Copy of the operator's inMensalidadeValor setting for the month. A nonzero value shows the
    ''' plan and age-band columns and lets the grid handlers manage them. Zero hides those columns,
    ''' makes the handlers return early, and makes Grava store plan code 1 on every row it writes.
    ''' </summary>
    Dim glfinMensalidadeValor As Short
    ''' <summary>
    ''' Set by Form_Load so that the first Form_Paint clears the form once.
    ''' </summary>
    Dim glfInPrimeiraVez As Boolean
    ''' <summary>
    ''' Prevents the plan column from being validated twice. When CellWillChange has already
    ''' validated column 4 itself, it leaves this flag False. The grid's own CellValidate call for
    ''' that cell then sees False, sets the flag back to True and returns without repeating the
    ''' database checks. SubLeitura sets it True when a statement is loaded.
    ''' </summary>
    Dim glfInValidate As Boolean
    ''' <summary>
    ''' Employee picker bound in Form_Load to the name, registration and contract fields. Its
    ''' Matricula and Contrato values identify the employee in the queries and deletes of this form.
    ''' </summary>
    Dim WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' Years before the reference date: one year earlier here, two and three years earlier in the
    ''' next two fields, all set in Form_Load. A reference date in 2024 gives 2023, 2022 and 2021.
    ''' Deletion, saving and the initial load compare against the second one.
    ''' </summary>
    Private glfExercicio_1 As Short
    Private glfExercicio_2 As Short
    Private glfExercicio_3 As Short
    ''' <summary>
    ''' Grand totals kept across calls of funGeraRelatorioValoresPlano: payroll (Fic) and plan
    ''' statement (Pla) amounts. Each call adds its own section's totals to them.
    ''' </summary>
    Dim glfTotGerFunFic
    Dim glfTotGerEmpFic
    Dim glfTotGerFunPla
    Dim glfTotGerEmpPla As Decimal
    ''' <summary>
    ''' Cleared by funBuscaRegistro. The next field keeps the last result of
    ''' funBuscaRegistroMatricula.
    ''' </summary>
    Dim glfTemBuscaRegistro As Boolean

    Dim glfTemBuscaRegistroFuncionario As Boolean
    ''' <summary>
    ''' Set when an age-band lookup is started on a row that has no plan, so CellValidate then
    ''' accepts the empty age band instead of reporting it as required.
    ''' </summary>
    Dim glfConsultandoFaixa As Boolean

    ''' <summary>
    ''' Grid column of the age band. Its Editable property is switched per row according to the
    ''' plan's automatic age progression.
    ''' </summary>
    Const COL_FAIXAETARIA As Short = 5

    ''' <summary>
    ''' Controls of the form passed to the constructor; the methods below named after a control and
    ''' an event handle them.
    ''' </summary>
    Public WithEvents trgFicha As SUControls.ISUGrid
    Public WithEvents mskcdOperadora As SUControls.ISUMask
    Public WithEvents cmdMesAnterior As SUControls.ISUCommandButton
    Public WithEvents mskMesAno As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents cmdMesProximo As SUControls.ISUCommandButton
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents lblVerbaBaseFunc As SUControls.ISULabel
    Public WithEvents lblVerbaDifFunc As SUControls.ISULabel
    Public WithEvents lblVerbaFaixaPart As SUControls.ISULabel
    Public WithEvents lblVerbaInscricao As SUControls.ISULabel
    Public WithEvents lblvlEmpresa As SUControls.ISULabel
    Public WithEvents lblvlFuncionario As SUControls.ISULabel
    Public WithEvents lblvlInscricao As SUControls.ISULabel
    Public WithEvents lblTotalEmpresa As SUControls.ISULabel
    Public WithEvents lblTotalFuncionario As SUControls.ISULabel
    Public WithEvents lblTotalInscricao As SUControls.ISULabel
    Public WithEvents lblDataPagamento As SUControls.ISULabel
    Public WithEvents Label10 As SUControls.ISULabel

    ''' <summary>
    ''' Removes the array entry of the current grid row by shifting the later entries down one place
    ''' and shrinking the array. Deleting row 2 of 3 copies entry 3 onto entry 2 and leaves UBound
    ''' at 2. When the last data row goes, a blank row is appended so the grid keeps one row to type
    ''' into.
    ''' </summary>
    Private Sub excluilinha()

        Dim Cont As Short

        ' Row 0 is not a data row, so nothing is removed when no row is current.
        If trgFicha.RowIndex > 0 Then
            ' Exclui uma linha do array
            For Cont = trgFicha.RowIndex + 1 To trgFicha.Rows
                ' The loop runs up to trgFicha.Rows, which equals UBound of the array, so the last
                ' entry is copied down and then dropped by the ReDim.
                glfTabFicha(Cont - 1) = glfTabFicha(Cont)
            Next Cont

            ' Atualiza a dimensão do Array
            ReDim Preserve glfTabFicha(UBound6(glfTabFicha, 1) - 1)

            ' Atualiza o grid
            If UBound6(glfTabFicha, 1) = 0 Then
                subIncluiNovaLinha()
            Else
                trgFicha.Rows = UBound6(glfTabFicha, 1)
                trgFicha.Refresh(0)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads the operator plan's inProgressaoAutomaticaFaixaEtaria flag, which locks the age-band
    ''' cell because the band then follows automatically. Returns False when the query fails or the
    ''' plan has no row. SubLeitura calls it for each loaded row to fill campo15.
    ''' </summary>
    Private Function funVerificaProgressaoAutomatica(ByVal parcdPlano As Short) As Boolean

        Dim rstTemp As DAORecordset

        Try
            funVerificaProgressaoAutomatica = False

            If Not supCreateRecordset("SELECT TOP 1 inProgressaoAutomaticaFaixaEtaria
                    FROM OperadoraPlano
                    WHERE cdoperadora = " & Val(mskcdOperadora.Text) & " AND cdplano = " & parcdPlano, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, glbPlataforma, rstTemp) Then
                Exit Function
            End If

            ' With no row for the plan, the result stays False and the age band remains editable.
            If Not rstTemp.EOF Then
                funVerificaProgressaoAutomatica = CBool(rstTemp("inProgressaoAutomaticaFaixaEtaria").Value)
            End If

        Finally
            ' The recordset is still Nothing when the query failed, so it is closed only if it
            ' exists.
            If TypeOf rstTemp Is DAORecordset Then
                rstTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Appends one blank entry to glfTabFicha and grows the grid to match. campo15 "0" marks the
    ''' new row's age band as editable.
    ''' </summary>
    Private Sub subIncluiNovaLinha()

        Dim iLinha As Short

        iLinha = UBound6(glfTabFicha, 1) + 1
        ReDim Preserve glfTabFicha(iLinha)
        glfTabFicha(iLinha).campo15 = "0"
        trgFicha.Rows = UBound6(glfTabFicha, 1)
    End Sub

    ''' <summary>
    ''' Moves the month back by one and reloads. An empty field starts at the reference month.
    ''' Otherwise "01/" is prefixed to the MM/YYYY text and one month is subtracted, so 03/2024
    ''' becomes 02/2024 and 01/2024 becomes 12/2023. This handler matches cmdMesProximo_Click except
    ''' for the direction.
    ''' </summary>
    Public Sub cmdMesAnterior_Click()

        Try

            If mskMesAno.Text = "" Then
                mskMesAno.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            Else
                mskMesAno.Text = Format6(DateAdd6("m", -1, "01/" & mskMesAno.FormattedText), "mmyyyy", 0, 0)
            End If

            ' The resulting text must still form a valid date with day 01; otherwise focus goes
            ' back to the month.
            If Not IsDate6("01/" & mskMesAno.FormattedText) Then
                supSMsgBox("Data inválida " & mskMesAno.FormattedText & ".", vbExclamation)
                supVoltaCampo(mskMesAno)
                Exit Sub
            End If

            ' A registration is required before anything is read.
            If txtCdMatricula.Text = "" Or Val(txtCdMatricula.Text) = 0 Then
                supSMsgBox("Informe o número da matrícula.", vbExclamation)
                If supAmbienteDesktop() Then
                    CObj(txtCdMatricula).SetFocus()
                Else
                    supVoltaCampo(txtCdMatricula)
                End If
                Exit Sub
            End If

            ' With no operator yet, only the month changes; the operator field's Leave handler
            ' does the first read.
            If mskcdOperadora.Text = "" Or Val(mskcdOperadora.Text) = 0 Then
                Exit Sub
            End If

            SubLeitura()

            ' SubLeitura enables the grid only when it reaches the beneficiary query. Focus then
            ' goes to column 1 of the last row, which is the blank row appended for new entries.
            If trgFicha.Enabled Then
                supVoltaCampo(trgFicha)
                trgFicha.RowIndex = UBound6(glfTabFicha, 1)
                trgFicha.ColumnIndex = 1
            Else
                supVoltaCampo(mskMesAno)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Moves the month forward by one and reloads, as cmdMesAnterior_Click does backwards; 12/2023
    ''' becomes 01/2024.
    ''' </summary>
    Public Sub cmdMesProximo_Click()

        Try

            If mskMesAno.Text = "" Then
                mskMesAno.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            Else
                mskMesAno.Text = Format6(DateAdd6("m", 1, "01/" & mskMesAno.FormattedText), "mmyyyy", 0, 0)
            End If

            If Not IsDate6("01/" & mskMesAno.FormattedText) Then
                supSMsgBox("Data inválida " & mskMesAno.FormattedText & ".", vbExclamation)
                supVoltaCampo(mskMesAno)
                Exit Sub
            End If

            If txtCdMatricula.Text = "" Or Val(txtCdMatricula.Text) = 0 Then
                supSMsgBox("Informe o número da matrícula.", vbExclamation)
                If supAmbienteDesktop() Then
                    CObj(txtCdMatricula).SetFocus()
                Else
                    supVoltaCampo(txtCdMatricula)
                End If
                Exit Sub
            End If

            If mskcdOperadora.Text = "" Or Val(mskcdOperadora.Text) = 0 Then
                Exit Sub
            End If

            SubLeitura()

            If trgFicha.Enabled Then
                supVoltaCampo(trgFicha)
                trgFicha.RowIndex = UBound6(glfTabFicha, 1)
                trgFicha.ColumnIndex = 1
            Else
                supVoltaCampo(mskMesAno)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one employee's plan comparison section to file number parFile, which the caller has
    ''' already opened for output. It expands formula verbas into their component codes and sums the
    ''' employee's payroll entries for the month. It then lists each beneficiary's company and
    ''' employee amounts from FichaFinanceiraPlanoSaudeBenef, prints both sets of totals, adds them
    ''' to the glfTotGer fields and returns True. It returns False when a verba or payroll query
    ''' fails, when the payroll has no matching entries, or on any exception.
    ''' </summary>
    Public Function funGeraRelatorioValoresPlano(ByVal parCdMatricula As Integer, _
                                                 ByVal parSqContrato As Short, _
                                                 ByVal parcdOperadora As Short, _
                                                 ByVal pardtMes As Short, _
                                                 ByVal pardtAno As Short, _
                                                 Optional ByVal parcdVerbaBaseEmpresa As Short = 0, _
                                                 Optional ByVal parcdVerbaBaseFuncionario As Short = 0, _
                                                 Optional ByVal parcdVerbaDifBaseFuncionario As Short = 0, _
                                                 Optional ByVal parcdVerbaBaseFaixaPart As Short = 0, _
                                                 Optional ByVal parcdVerbaInscricaoFuncionario As Short = 0, _
                                                 Optional ByVal parvlEmpresa As Decimal = 0, _
                                                 Optional ByVal parvlFuncionario As Decimal = 0, _
                                                 Optional ByVal parvlInscricao As Decimal = 0, _
                                                 Optional ByVal parFile As Short = 0, _
                                                 Optional ByVal parAchouInconsistencia As Boolean = False) As Boolean

        Dim rstTemp As DAORecordset

        Dim rstFicha As DAORecordset

        Dim rstPlano As DAORecordset

        Dim rstVerba As DAORecordset

        Dim itemRelatorio As String = ""

        Dim FileNum As Short

        Dim glfTotalBase As Decimal
        Dim glfTotalEmpresa As Decimal
        Dim glfTotalFuncionario As Decimal

        Dim wVerbaBaseEmpFunc As String = ""
        Dim wVerbaDifBaseFunc As String = ""
        Dim wVerbaBaseFaixaPart As String = ""
        Dim wVerbaInscricao As String = ""

        Try

            funGeraRelatorioValoresPlano = False

            Dim wimpreposto As Boolean = False

            ' All output lines go through FilePrintLine6 to this file number.
            FileNum = parFile

            wVerbaBaseEmpFunc = ""

            ' If the employee base verba is a formula (TpCategoria "F"), its component codes are
            ' collected into wVerbaBaseEmpFunc. Payroll entries booked under any of those
            ' components are then found and summed too. The same recordset variable is reused for
            ' the Formula query.
            If Not supCreateRecordset("SELECT *
                    FROM VERBA
                    WHERE cdVerba = " & parcdVerbaBaseFuncionario, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstVerba) Then
                funGeraRelatorioValoresPlano = False
                Exit Function
            End If

            Dim wsql As String
            Dim wbusca As String = ""
            Dim wVerba As String
            Dim wVirgula As Short
            If Not rstVerba.EOF Then
                If rstVerba("TpCategoria").Value = "F" Then
                    If Not supCreateRecordset("SELECT * FROM Formula WHERE cdFormula = " & rstVerba("cdFormula").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, glbPlataforma, rstVerba) Then
                        funGeraRelatorioValoresPlano = False
                        Exit Function
                    End If
                    If Not rstVerba.EOF Then
                        wbusca = rstVerba("dsComposicaoFormula").Value
                        ' Extracts verba codes from the formula text. It finds the next "VM",
                        ' reads the four characters after it as a number and appends it to the
                        ' comma list, then drops six characters and repeats while more than five
                        ' remain. "VM0123+VM0456" gives 123, the remainder "+VM0456" gives 456,
                        ' and the list becomes "123,456". Text without "VM" is consumed six
                        ' characters at a time without adding codes.
                        While Len6(wbusca) > 5
                            wVirgula = InStr(1, wbusca, "VM")
                            If wVirgula > 0 Then
                                wbusca = Mid(wbusca, wVirgula)
                                ' CShort turns "0123" into 123, so the list holds plain numbers.
                                ' Non-numeric characters here throw, and the Catch makes the
                                ' function return False.
                                wVerba = CShort(Mid(wbusca, 3, 4))
                                If Trim(wVerbaBaseEmpFunc) = "" Then
                                    wVerbaBaseEmpFunc = wVerbaBaseEmpFunc & wVerba
                                Else
                                    wVerbaBaseEmpFunc = wVerbaBaseEmpFunc & "," & wVerba
                                End If

                            End If

                            wbusca = Mid(wbusca, 7)
                        End While

                    End If
                End If
            End If

            wVerbaInscricao = ""

            ' Same expansion for the company base verba, collected into wVerbaInscricao.
            If Not supCreateRecordset("SELECT *
                    FROM VERBA
                    WHERE cdVerba = " & parcdVerbaBaseEmpresa, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstVerba) Then
                funGeraRelatorioValoresPlano = False
                Exit Function
            End If

            wbusca = ""
            If Not rstVerba.EOF Then
                If rstVerba("TpCategoria").Value = "F" Then
                    If Not supCreateRecordset("SELECT * FROM Formula WHERE cdFormula = " & rstVerba("cdFormula").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, glbPlataforma, rstVerba) Then
                        funGeraRelatorioValoresPlano = False
                        Exit Function
                    End If
                    If Not rstVerba.EOF Then
                        wbusca = rstVerba("dsComposicaoFormula").Value
                        While Len6(wbusca) > 5
                            wVirgula = InStr(1, wbusca, "VM")
                            If wVirgula > 0 Then
                                wbusca = Mid(wbusca, wVirgula)
                                wVerba = CShort(Mid(wbusca, 3, 4))
                                If Trim(wVerbaInscricao) = "" Then
                                    wVerbaInscricao = wVerbaInscricao & wVerba
                                Else
                                    wVerbaInscricao = wVerbaInscricao & "," & wVerba
                                End If
                            End If
                            wbusca = Mid(wbusca, 7)
                        End While
                    End If
                End If
            End If

            wVerbaBaseFaixaPart = ""
            ' Same expansion for the difference verba, collected into wVerbaBaseFaixaPart.
            If Not supCreateRecordset("SELECT *
                    FROM VERBA
                    WHERE cdVerba = " & parcdVerbaDifBaseFuncionario, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstVerba) Then
                funGeraRelatorioValoresPlano = False
                Exit Function
            End If

            wbusca = ""
            If Not rstVerba.EOF Then
                If rstVerba("TpCategoria").Value = "F" Then
                    If Not supCreateRecordset("SELECT * FROM Formula WHERE cdFormula = " & rstVerba("cdFormula").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, glbPlataforma, rstVerba) Then
                        funGeraRelatorioValoresPlano = False
                        Exit Function
                    End If
                    If Not rstVerba.EOF Then
                        wbusca = rstVerba("dsComposicaoFormula").Value
                        While Len6(wbusca) > 5
                            wVirgula = InStr(1, wbusca, "VM")
                            If wVirgula > 0 Then
                                wbusca = Mid(wbusca, wVirgula)
                                wVerba = CShort(Mid(wbusca, 3, 4))
                                If Trim(wVerbaBaseFaixaPart) = "" Then
                                    wVerbaBaseFaixaPart = wVerbaBaseFaixaPart & wVerba
                                Else
                                    wVerbaBaseFaixaPart = wVerbaBaseFaixaPart & "," & wVerba
                                End If
                            End If

                            wbusca = Mid(wbusca, 7)
                        End While
                    End If
                End If
            End If

            ' Each expanded list replaces its verba code in the IN list, and the age-band and
            ' enrolment codes are added when nonzero. With no formulas and codes 10, 20, 30, 0 and
            ' 40 in parameter order, the list reads "in (10, 20, 30, 40)".
            wsql = "SELECT *
                    FROM fichafinanceira
                    WHERE FichaFinanceira.cdVerba in ("
            If wVerbaInscricao <> "" Then
                wsql = wsql & wVerbaInscricao
            Else
                wsql = wsql & parcdVerbaBaseEmpresa
            End If

            If wVerbaBaseEmpFunc <> "" Then
                wsql = wsql & String.Format("   , {0}", wVerbaBaseEmpFunc)
            Else
                wsql = wsql & String.Format("   , {0}", parcdVerbaBaseFuncionario)
            End If
            If wVerbaBaseFaixaPart <> "" Then
                wsql = wsql & String.Format("   , {0}", wVerbaBaseFaixaPart)
            Else
                wsql = wsql & String.Format("   , {0}", parcdVerbaDifBaseFuncionario)
            End If

            If Val(parcdVerbaBaseFaixaPart) <> 0 Then
                wsql = wsql & String.Format("   , {0}", parcdVerbaBaseFaixaPart)
            End If

            If Val(parcdVerbaInscricaoFuncionario) <> 0 Then
                wsql = wsql & String.Format("   , {0}", parcdVerbaInscricaoFuncionario)
            End If
            wsql = wsql & "   )"
            ' The company's income tax regime chooses the date filter. "M" matches entries by
            ' competence month and "C" by payment month; any other value adds no date filter.
            Dim tpRegIrf As String = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")

            If tpRegIrf = "M" Then
                ' Building "01/MM/YYYY" and taking Year and Month from it gives the parameters
                ' back as a date, e.g. month 3 and year 2024 match competence March 2024.
                wsql = wsql & String.Format("   AND ( Year(FichaFinanceira.dtCompetencia) = {0} and Month(FichaFinanceira.DtCompetencia) = {1})", Year(Format6("01/" & pardtMes & "/" & pardtAno, "DD/MM/YYYY", 0, 0)), Month(Format6("01/" & pardtMes & "/" & pardtAno, "DD/MM/YYYY", 0, 0)))
            ElseIf tpRegIrf = "C" Then
                ' wimpreposto is still False at this point, so the payment year and month are the
                ' parameters as given.
                If Not wimpreposto Then
                    wsql = wsql & String.Format("   and ( Year(FichaFinanceira.dtPagamento) = {0} and Month(FichaFinanceira.dtPagamento) = {1})", pardtAno, pardtMes)
                Else
                    wsql = wsql & String.Format("   and ( Year(FichaFinanceira.dtPagamento) = {0}  and Month(FichaFinanceira.dtPagamento) = {1})", Year(DateAdd6("M", 1, pardtMes & "/" & pardtAno)), Month(DateAdd6("M", 1, pardtMes & "/" & pardtAno)))
                End If
            End If

            ' This pass reads calculation types 9, 6 and 7 only, and under regime "C" only entries
            ' whose competence month differs from their payment month.
            If Not wimpreposto Then
                wsql = wsql & " and (FichaFinanceira.tpCalculo in (9,6,7) )"
                If tpRegIrf = "C" Then
                    wsql = wsql & " and ( MONTH(FichaFinanceira.dtCompetencia) <> " & _
                                    " MONTH(fichafinanceira.dtPagamento) )"
                End If
                wimpreposto = True
            Else
                wsql = wsql & "   and (FichaFinanceira.tpCalculo = 1 or " & _
                                    " FichaFinanceira.tpCalculo = 2 )"
                wimpreposto = False
            End If
            ' Restricts the rows to this registration and contract, with positive sqHabilitacao.
            wsql = wsql & "   and FichaFinanceira.sqHabilitacao > 0 "
            wsql = wsql & String.Format("   and FichaFinanceira.cdMatricula = {0}", parCdMatricula)
            wsql = wsql & String.Format("   and FichaFinanceira.sqContrato = {0}", parSqContrato)

            If Not supCreateRecordset(wsql, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstFicha) Then

                Exit Function
            End If

            ' With no payroll entries for the month, no section is written and the result is
            ' False.
            If rstFicha.EOF Then

                funGeraRelatorioValoresPlano = False
                Exit Function

            End If

            If Not rstFicha.EOF Then
                ' Reads the titular's name and the beneficiary rows of this contract and operator,
                ' dependents first by descending number. Dep takes the dependent's person when
                ' cdPessoaDep is nonzero and the titular's person otherwise. The section header is
                ' printed only when at least one beneficiary row exists.
                If Not supCreateRecordset("SELECT Tit.nmPessoa NomeTitular, Dep.nmPessoa NomeDependente, Pla.*
                        FROM Pessoa Tit, PlanoBeneficiarioDep Pla
                        LEFT JOIN Pessoa Dep ON Dep.CdPessoa = case Pla.cdPessoaDep when 0 then Pla.cdPessoa else Pla.cdPessoaDep end
                        WHERE Pla.cdMatricula = " & rstFicha("cdMatricula").Value & "
                            AND Pla.sqContrato = " & rstFicha("Sqcontrato").Value & "
                            AND Tit.CdPessoa = Pla.cdPessoa
                            AND Pla.cdOperadora = " & parcdOperadora & "
                        ORDER BY Pla.nrDependente DESC", 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
                glbPlataforma, rstPlano) Then

                    Exit Function
                End If
                If Not rstPlano.EOF Then
                    ' The column header matches the detail layout: a 35-character name, a space, a
                    ' 22-character plan, a space and two right-aligned 10-character amounts.
                    FilePrintLine6(FileNum, "Detalhamento Plano de Saúde" & Space(36) & _
                                           "Data Ref. " & Format6(glfDataRef, "MM/YYYY", 0, 0))

                    FilePrintLine6(FileNum, "Operadora " & parcdOperadora & " - " & _
                            BuscaDescricao("OperadoraConvenio", parcdOperadora, "cdOperadora", "dsOperadora", ""))
                    FilePrintLine6(FileNum, "NOME DEP                            PLANO                     VLR EMP   VLR FUNC")
                    FilePrintLine6(FileNum, "")
                    FilePrintLine6(FileNum, "")
                    ' The registration is formatted "######-#" and the contract as two digits, so
                    ' 123456 with contract 1 prints "12345-6/01".
                    FilePrintLine6(FileNum, "Titular: " & Format6(parCdMatricula, "######-#", 0, 0) & "/" & Format6(parSqContrato, "00", 0, 0) & " " & rstPlano("NomeTitular").Value)
                    FilePrintLine6(FileNum, "")

                    If Not rstPlano.EOF Then
                        glfTotalBase = CDec(0)
                        glfTotalEmpresa = CDec(0)
                        glfTotalFuncionario = 0

                        ' Rewinds the payroll rows, already visited by the EOF test, before
                        ' summing them.
                        rstFicha.MoveFirst()

                        ' Sums vlMensal by verba. The company base code goes to glfTotalBase, the
                        ' employee base and difference codes to glfTotalEmpresa, and the enrolment
                        ' code to glfTotalFuncionario. Codes found in the expanded lists are added
                        ' on top: the difference list to glfTotalEmpresa and the employee base
                        ' list to glfTotalBase. An entry that matches both the Select Case and a
                        ' list is counted once for each match.
                        While Not rstFicha.EOF

                            Select Case rstFicha("cdVerba").Value
                                Case parcdVerbaBaseEmpresa
                                    glfTotalBase = glfTotalBase + rstFicha("vlMensal").Value
                                Case parcdVerbaBaseFuncionario, parcdVerbaDifBaseFuncionario
                                    glfTotalEmpresa = glfTotalEmpresa + rstFicha("vlMensal").Value
                                Case parcdVerbaInscricaoFuncionario
                                    glfTotalFuncionario = glfTotalFuncionario + rstFicha("vlMensal").Value
                            End Select
                            If InStr(1, wVerbaBaseFaixaPart, rstFicha("cdVerba").Value) <> 0 Then
                                glfTotalEmpresa = glfTotalEmpresa + rstFicha("vlMensal").Value
                            End If

                            If InStr(1, wVerbaDifBaseFunc, rstFicha("cdVerba").Value) <> 0 Then
                                glfTotalEmpresa = glfTotalEmpresa + rstFicha("vlMensal").Value
                            End If
                            If InStr(1, wVerbaBaseEmpFunc, rstFicha("cdVerba").Value) <> 0 Then
                                glfTotalBase = glfTotalBase + rstFicha("vlMensal").Value
                            End If

                            rstFicha.MoveNext()

                        End While
                    End If

                End If
            End If

            ' The sum loop left the payroll recordset at EOF. Rewinding makes DtCompetencia below
            ' come from the first payroll row, and that date fixes the statement month being
            ' listed.
            rstFicha.MoveFirst()
            ' Query Busca itens da Ficha Financeira Detalhada
            wsql = "SELECT Pes.nmPessoa, Dep.*, Fic.* "
            wsql = wsql & "  FROM   FichaFinanceiraPlanoSaudeBenef Fic"
            wsql = wsql & "                 LEFT JOIN PlanoBeneficiarioDep Dep ON Fic.cdMatricula = Dep.cdMatricula"
            wsql = wsql & "                                                   AND Fic.sqContrato = Dep.sqContrato"
            wsql = wsql & "                                                   AND Fic.nrDependente = Dep.nrDependente,"
            wsql = wsql & "          PESSOA Pes"
            wsql = wsql & String.Format("   WHERE Fic.cdMatricula = {0}", parCdMatricula)
            wsql = wsql & String.Format("     AND Fic.sqContrato = {0}", parSqContrato)
            wsql = wsql & String.Format("     AND Fic.dtMesAno = #{0}#", Format6(rstFicha("DtCompetencia").Value, "MM/DD/YYYY", 0, 0))
            wsql = wsql & "     AND Pes.CdPessoa = case Dep.cdPessoaDep when 0 then Dep.cdPessoa else Dep.cdPessoaDep end"
            wsql = wsql & "     AND Fic.cdOperadora = Dep.cdOperadora"
            If Trim(parcdOperadora) <> "" Then
                wsql = wsql & String.Format(" AND Dep.cdOperadora = {0}", parcdOperadora)

            End If

            Dim tVlPleno As Object = 0
            Dim tVlFuncionario As Decimal = 0
            If Not supCreateRecordset(wsql, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstTemp) Then
                Exit Function
            End If

            Dim NomeDep As String = ""
            While Not rstTemp.EOF

                ' Each line pads the name to 35 characters and the plan description to 22. Each
                ' amount is formatted with two decimals and right-aligned in 10 characters, so
                ' 1234.5 becomes "1234.50" and then "   1234.50".
                NomeDep = Mid(Trim(rstTemp("NmPessoa").Value), 1, 35)
                itemRelatorio = NomeDep & Space(35 - Len6(NomeDep)) & Space(1)
                NomeDep = Mid(Trim(BuscaDescricao("OperadoraPlano", rstTemp("cdPlano").Value, "cdPlano", "dsPlano", "")), 1, 22)
                itemRelatorio = itemRelatorio & NomeDep & Space(22 - Len6(NomeDep)) & Space(1)
                itemRelatorio = itemRelatorio & Format6(Format6(rstTemp("vlEmpresa").Value, "######0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1)
                itemRelatorio = itemRelatorio & Format6(Format6(rstTemp("vlFuncionario").Value, "######0.00", 0, 0), "@@@@@@@@@@", 0, 0)

                ' Running sums of the listed company and employee amounts, printed below as TOTAL
                ' FICHA PLANO.
                tVlPleno += rstTemp("vlEmpresa").Value
                tVlFuncionario += rstTemp("vlFuncionario").Value

                FilePrintLine6(FileNum, itemRelatorio)

                rstTemp.MoveNext()

            End While

            FilePrintLine6(FileNum, "")
            ' Both total lines start their amounts at character 60, the same column as the detail
            ' amounts: 40 spaces plus the 19-character label, or 35 spaces plus the 24-character
            ' label, match the 35+1+22+1 characters before the detail amounts.
            FilePrintLine6(FileNum, Space(40) & "TOTAL FICHA PLANO: " & Format6(Format6(tVlPleno, "######0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & _
                          Format6(Format6(tVlFuncionario, "######0.00", 0, 0), "@@@@@@@@@@", 0, 0))

            FilePrintLine6(FileNum, Space(35) & "TOTAL FICHA FINANCEIRA: " & _
                          Format6(Format6(glfTotalBase, "######0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & _
                   Format6(Format6(glfTotalEmpresa, "######0.00", 0, 0), "@@@@@@@@@@", 0, 0))


            FilePrintLine6(FileNum, "")
            FilePrintLine6(FileNum, "")


            ' Adds this section's totals to the grand totals kept across calls. The payroll
            ' company base goes to glfTotGerEmpFic and glfTotalEmpresa to glfTotGerFunFic.
            glfTotGerFunFic += glfTotalEmpresa
            glfTotGerEmpFic += glfTotalBase
            glfTotGerFunPla += tVlFuncionario
            glfTotGerEmpPla += tVlPleno

            rstTemp.Close()

            funGeraRelatorioValoresPlano = True

        Catch ex As Exception
            ' Any exception, including a non-numeric formula code, makes the result False. Finally
            ' then closes whichever recordsets were opened.
            funGeraRelatorioValoresPlano = False

        Finally
            If TypeOf rstTemp Is DAORecordset Then
                rstTemp.Close()
            End If
            If TypeOf rstFicha Is DAORecordset Then
                rstFicha.Close()
            End If
            If TypeOf rstPlano Is DAORecordset Then
                rstPlano.Close()
            End If
            If TypeOf rstVerba Is DAORecordset Then
                rstVerba.Close()
            End If
        End Try
    End Function

    Public Sub Form_Paint()

        Try

            ' Clears the form on the first paint after Form_Load only.
            If glfInPrimeiraVez Then
                glfInPrimeiraVez = False
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup for operators. The glb* variables are the lookup's parameters, read
    ''' by supConsultaTabela. glbItemSelect holds the chosen code afterwards and is empty when the
    ''' user cancels.
    ''' </summary>
    Public Sub mskcdOperadora_ButtonClick()

        Try

            ' Operators are listed per month, so a month is required first.
            If Not supCampoPreenchido(mskMesAno) Then
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Operadora de Convênio"
            glbNomeTabela = "OperadoraConvenio"
            glbCampo = "[cdOperadora] [dsOperadora]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOperadora"
            glbSQL = ""
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' Lists only operators that have a verba setup in OperadoraConvenioVerba for the
            ' chosen month. The year is the last four characters of the MM/YYYY text and the month
            ' its first two, so "03/2024" gives year 2024 and month 03.
            glbSQL = String.Format("SELECT Distinct OperadoraConvenio.cdOperadora as cdOperadora, OperadoraConvenio.dsOperadora as dsOperadora
                    FROM OperadoraConvenio
                    INNER JOIN OperadoraConvenioVerba on OperadoraConvenioVerba.cdOperadora = OperadoraConvenio.cdOperadora
                    WHERE Year(OperadoraConvenioVerba.dtMesAno) = {0}
                        AND month(OperadoraConvenioVerba.dtMesAno) = {1}", Right(mskMesAno.FormattedText, 4), Left(mskMesAno.FormattedText, 2))

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                mskcdOperadora.Text = glbItemSelect
                ' TAB moves focus on as if the user had typed the code.
                SendKeys("{TAB}", False)

            Else
                supVoltaCampo(mskcdOperadora)
                Exit Sub

            End If

            ' A selected code that evaluates to 0 sends focus back to the field.
            If Val(mskcdOperadora.Text) = 0 Then
                supVoltaCampo(mskcdOperadora)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            ' Finally restores the pointer even when the lookup fails.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Checks the operator against the chosen month and the employee's enrolment, then loads the
    ''' statement. Operator, registration, contract and month must all be filled. Otherwise the
    ''' handler returns quietly and waits for the remaining fields.
    ''' </summary>
    Public Sub mskcdOperadora_Leave()

        Dim rstTemp As DAORecordset

        Try

            If Not supValidaCampo(mskcdOperadora) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdOperadora) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskMesAno) Then
                Exit Sub
            End If

            DoEvents6()

            ' The operator must have a verba setup for the month; its description is then shown
            ' next to the code.
            If Not supCreateRecordset(String.Format("SELECT TOP 1 OperadoraConvenio.dsOperadora as dsOperadora
                    FROM OperadoraConvenio
                    INNER JOIN OperadoraConvenioVerba on OperadoraConvenioVerba.cdOperadora = OperadoraConvenio.cdOperadora
                    WHERE Year(OperadoraConvenioVerba.dtMesAno) = {0}
                        AND month(OperadoraConvenioVerba.dtMesAno) = {1}
                        AND OperadoraConvenio.cdOperadora = {2}", _
                            Right(mskMesAno.FormattedText, 4), _
                            Left(mskMesAno.FormattedText, 2), _
                            Val(mskcdOperadora.Text)), 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstTemp) Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If rstTemp.EOF Then
                rstTemp.Close()
                supSMsgBox("Operadora não cadastrada!", vbInformation)
                supVoltaCampo(mskcdOperadora)
                Exit Sub

            Else
                mskcdOperadora.Description = rstTemp("dsOperadora").Value
            End If

            rstTemp.Close()

            ' At least one beneficiary row of this registration and contract must exist for the
            ' operator.
            If Not supCreateRecordset("SELECT planobeneficiariodep.cdOperadora
                    FROM planobeneficiariodep, Pessoa
                    WHERE planobeneficiariodep.cdOperadora = " & Val(mskcdOperadora.Text) & "
                        AND planobeneficiariodep.cdMatricula = " & Val(SelecaoFuncionario.Matricula) & "
                        AND planobeneficiariodep.sqContrato = " & SelecaoFuncionario.Contrato & "
                        ORDER BY planobeneficiariodep.nrDependente", 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstTemp) Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If
            If rstTemp.EOF Then

                supSMsgBox("O funcionário selecionado não está configurado como beneficiário da operadora.", vbInformation)
                supVoltaCampo(mskcdOperadora)

                Exit Sub

            End If

            ' Marca flag de inclusão
            glfInclui = True

            'verifica se a ficha já existe para datas de pagamento
            SubLeitura()

            ' Focus goes to the grid's blank last row when SubLeitura enabled the grid, otherwise
            ' back to the operator.
            If trgFicha.Enabled Then
                supVoltaCampo(trgFicha)
                trgFicha.RowIndex = UBound6(glfTabFicha, 1)
                trgFicha.ColumnIndex = 1
            Else
                supVoltaCampo(mskcdOperadora)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            ' Se ocorreu algum erro fecha Recordset
            If TypeOf rstTemp Is DAORecordset Then
                rstTemp.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Desktop only. Opens the calendar dialog just below the month field, placed from the
    ''' control's and form's coordinates. glbdtCalendario comes back as "0" on cancel; otherwise the
    ''' chosen date is stored as MMYYYY.
    ''' </summary>
    Public Sub mskMesAno_ButtonClick()

        Try

            If Not supAmbienteDesktop() Then Exit Sub

            glbdtCalendario = Format6("01/" & mskMesAno.FormattedText, "dd/mm/yyyy", 0, 0)
            glbTopCalendario = CObj(mskMesAno).Top + CObj(Form).Top + 1700
            glbLeftCalendario = CObj(mskMesAno).Left + CObj(Form).Left - 100

            GPForms.frmCalendario.Show(1, Nothing)

            If glbdtCalendario = "0" Then
                supVoltaCampo(mskMesAno)
                Exit Sub

            End If

            mskMesAno.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)

            supVoltaCampo(mskMesAno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskMesAno_Enter()
        ' Procedimentos a serem realizados quando o foco estiver sobre o
        ' controle mskMesAno

        Try

            ' An empty month field starts at the reference month.
            If Trim(mskMesAno.Text) = "" Then
                mskMesAno.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskMesAno_Leave()
        ' Procedimentos a serem realizados quando o foco deixar o
        ' controle mskMesAno
        Try

            If Not supValidaCampo(mskMesAno) Then
                Exit Sub
            End If

            ' Leaving towards the month arrows is ignored, because their Click handlers set the
            ' month and reload by themselves.
            If Form.ActiveControl6 Is cmdMesAnterior Or Form.ActiveControl6 Is cmdMesProximo Then
                Exit Sub
            End If

            If Not ValidaData(mskMesAno) Then
                Exit Sub
            End If

            If mskMesAno.Text <> "" Then
                ' Characters 4 to 7 of "MM/YYYY" are the year; years below 1753 are rejected.
                If Mid(mskMesAno.FormattedText, 4, 4) < 1753 Then
                    supSMsgBox("Data inválida.", vbExclamation)
                    supVoltaCampo(mskMesAno)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a data!", vbExclamation)
                supVoltaCampo(mskMesAno)
                Exit Sub

            End If

            ' An incomplete month, or a field without a mask, stops here without loading.
            If mskMesAno.Mask = "MM/YYYY" Then
                If Not IsDate6("01/" & mskMesAno.FormattedText) Then
                    Exit Sub
                End If
            End If

            If mskMesAno.Mask = "" Then
                Exit Sub
            End If

            ' SubLeitura disables the operator field once a statement is loaded. After that a
            ' month change reloads at once; before that, loading waits for the operator field's
            ' Leave handler.
            If Not mskcdOperadora.Enabled Then
                SubLeitura()

                If trgFicha.Enabled Then
                    supVoltaCampo(trgFicha)
                    trgFicha.RowIndex = UBound6(glfTabFicha, 1)
                    trgFicha.ColumnIndex = 1
                Else
                    supVoltaCampo(mskMesAno)

                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Deletes plan statements inside one transaction, logs both tables, commits and clears the
    ''' form. Which rows go depends on the reference year compared with glfExercicio_2. When the
    ''' years are equal, the user chooses a scope. When the reference year is later, the employee's
    ''' calculation is removed and the statement of this employee, operator and month is deleted.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim wOpcao As Short
        Dim BotaoMsg As Short
        Dim wSQL As String

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            Try

                ' The prompt has three answers. Yes (6) keeps the employee and operator filters
                ' and limits the delete to the year in the month field. No (7) sets option 9,
                ' which adds no filter, so both DELETEs run with only "where 1=1" and remove every
                ' row of the two tables. Cancel leaves without changes.
                If Year(glbDtRef) = glfExercicio_2 Then
                    wOpcao = 1
                    BotaoMsg = supFMsgBox("Deseja excluir TODAS as Fichas Financeiras do Plano de Saúde do funcionário selecionado desta operadora de convênios?" & vbCrLf & _
                                    "Clique em 'Não' para excluir TODAS as Fichas Financeiras do Plano de Saúde de 'TODOS' os funcionários da operadora selecionada.", vbYesNoCancel + vbQuestion, 0)
                    If BotaoMsg = vbCancel Then
                        Exit Sub
                    End If

                    If BotaoMsg = 7 Then
                        wOpcao = 9
                    Else
                        wOpcao = 2
                    End If

                    supBeginTrans()

                    ' Beneficiary rows are deleted before header rows, with the same filters.
                    wSQL = "DELETE * "
                    wSQL = wSQL & " FROM FichaFinanceiraPlanoSaudeBenef where 1=1 "
                    If wOpcao <> 9 Then
                        wSQL = wSQL & String.Format(" AND CdMatricula = {0} AND SqContrato = {1}", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato)
                        wSQL = wSQL & String.Format(" AND cdOperadora = {0}", Val(mskcdOperadora.Text))
                    End If
                    If wOpcao = 2 Then
                        wSQL = wSQL & String.Format(" and year(dtMesAno) = {0}", Right(mskMesAno.FormattedText, 4))
                    End If
                    If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                        supTrataErro(Err, Nothing)
                        supRollback()
                    End If

                    wSQL = "DELETE * FROM FichaFinanceiraPlanoSaude where 1=1 "
                    If wOpcao <> 9 Then
                        wSQL = wSQL & String.Format(" AND cdMatricula = {0}", Val(SelecaoFuncionario.Matricula))
                        wSQL = wSQL & String.Format(" AND   sqContrato = {0}", SelecaoFuncionario.Contrato)
                        wSQL = wSQL & String.Format(" AND  cdOperadora = {0}", Val(mskcdOperadora.Text))
                    End If
                    If wOpcao = 2 Then
                        wSQL = wSQL & String.Format(" and year(dtMesAno) = {0}", Right(mskMesAno.FormattedText, 4))
                    End If

                    If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                        supTrataErro(Err, Nothing)
                        supRollback()
                    End If

                Else
                    ' Otherwise only the transaction is opened here; the next branch does the
                    ' deletes.
                    supBeginTrans()
                End If

                If Year(glbDtRef) > glfExercicio_2 Then

                    ' Removes the employee's existing calculation for the reference date before
                    ' the month's statement rows are deleted.
                    DeletaCalculoMatricula(0, Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)

                    ' Deleta Funcionário da tabela de Ficha Financeira detalhada
                    wSQL = String.Format("DELETE *
                            FROM FichaFinanceiraPlanoSaudeBenef
                            WHERE CdMatricula = {0}
                                AND SqContrato = {1}
                                AND cdOperadora = {2}
                                AND year(dtMesAno) = {3}
                                AND month(dtmesano) = {4}", Val(SelecaoFuncionario.Matricula), _
                                                                SelecaoFuncionario.Contrato, _
                                                                Val(mskcdOperadora.Text), _
                                                                Right(mskMesAno.FormattedText, 4), _
                                                                Left(mskMesAno.FormattedText, 2))

                    ' A failing delete rolls back, reports the error and stops before anything is
                    ' logged.
                    If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                        supTrataErro(Err, Nothing)
                        supRollback()
                        Exit Sub

                    End If

                    ' Deleta Funcionário da tabela de Ficha Financeira
                    wSQL = String.Format("DELETE *
                            FROM FichaFinanceiraPlanoSaude
                            WHERE CdMatricula = {0}
                                AND SqContrato = {1}
                                AND cdOperadora = {2}
                                AND year(dtMesAno) = {3}
                                AND month(dtmesano) = {4}", Val(SelecaoFuncionario.Matricula), _
                                                                SelecaoFuncionario.Contrato, _
                                                                Val(mskcdOperadora.Text), _
                                                                Right(mskMesAno.FormattedText, 4), _
                                                                Left(mskMesAno.FormattedText, 2))

                    If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                        supTrataErro(Err, Nothing)
                        supRollback()
                        Exit Sub

                    End If
                End If

                ' Both tables are logged with registration, contract, month and operator. The
                ' commit is reached only after both log entries succeed.
                If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC " & "FichaFinanceiraPlanoSaudeBenef" & " - " & _
                                 "cdMatricula:" & txtCdMatricula.Text & _
                                 ";sqContrato:" & mskSqContrato.Text & _
                                 ";MesAno:" & mskMesAno.FormattedText _
                                 & ";Operadora:" & Val(mskcdOperadora.Text)) Then
                    Exit Sub
                End If

                If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC " & "FichaFinanceiraPlanoSaude" & " - " & _
                                 "cdMatricula:" & txtCdMatricula.Text & _
                                 ";sqContrato:" & mskSqContrato.Text & _
                                 ";MesAno:" & mskMesAno.FormattedText _
                                 & ";Operadora:" & Val(mskcdOperadora.Text)) Then
                    Exit Sub
                End If

                supCommitTrans()

            Catch excecao As Exception
                ' Any exception inside rolls back and is rethrown to the outer handler, which
                ' reports it. The form is cleared only after a commit.
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub


    ''' <summary>
    ''' Turns a typed amount into SQL literal text that does not depend on the machine's culture.
    ''' The value from supConverteNumeroFormatoAmericano is parsed with NumberStyles.Number under
    ''' the invariant culture and printed back under the same culture. The result therefore uses "."
    ''' for decimals and has no group separators; a parsed 1234.5 prints as "1234.5". Text that does
    ''' not parse throws FormatException, which Grava's handler turns into a rollback.
    ''' </summary>
    Private Function funValorNumericoSql(ByVal parValor As String) As String
        Return Decimal.Parse(CStr(supConverteNumeroFormatoAmericano(parValor)), _
                             Globalization.NumberStyles.Number, _
                             Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' True when the month field and the reference date give the same MMYYYY text. Grava uses it to
    ''' decide whether the employee's existing calculation must be deleted.
    ''' </summary>
    Private Function EhCompetenciaAtual() As Boolean
        EhCompetenciaAtual = Format6(glbDtRef, "mmyyyy", 0, 0) = _
                    Format6(mskMesAno.FormattedText, "mmyyyy", 0, 0)
    End Function

    ''' <summary>
    ''' Saves the loaded month in one transaction. When glfInclui is True, any header row with the
    ''' same key is deleted and a new one inserted; otherwise the header is updated in place. Then
    ''' all beneficiary rows of the month are deleted and re-inserted from the non-blank grid rows.
    ''' A failing statement rolls back, reports and stops.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim Cont As Short
        Dim wSQL As String

        ' A grid holding only its blank row has no beneficiaries, so there is nothing to save.
        If trgFicha.Rows = 1 And Trim(glfTabFicha(1).campo1) = "" Then
            supSMsgBox("Falta informar os dependentes.", vbExclamation)
            supVoltaCampo(trgFicha)
            Exit Sub
        End If

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try

                supBeginTrans()

                If glfInclui Then
                    ' Dates go into the SQL as #MM/DD/YYYY# literals of the month's first day, so
                    ' "03/2024" becomes #03/01/2024#.
                    wSQL = String.Format("DELETE *
                            FROM FichaFinanceiraPlanoSaude
                            WHERE CdMatricula = {0}
                                AND SqContrato = {1}
                                AND cdOperadora = {2}
                                AND dtMesAno = #{3}#", Val(SelecaoFuncionario.Matricula), _
                                                                 SelecaoFuncionario.Contrato, _
                                                                 Val(mskcdOperadora.Text), _
                                                                 Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0))

                    If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                        supRollback()
                        supTrataErro(Err, Nothing)
                        Exit Sub
                    End If

                    wSQL = String.Format("INSERT INTO FichaFinanceiraPlanoSaude (
                            cdMatricula,
                            sqContrato,
                            cdOperadora,
                            dtMesAno,
                            cdVerbaBaseEmpresa,
                            cdVerbaBaseFuncionario,
                            cdVerbaDifBaseFuncionario,
                            cdVerbaBaseFaixaPart,
                            cdVerbaInscricaoFuncionario)
                        VALUES (
                            {0},
                            {1},
                            {2},
                            #{3}#,
                            {4},
                            {5},
                            {6},
                            {7},
                            {8})", Val(SelecaoFuncionario.Matricula), _
                                  SelecaoFuncionario.Contrato, _
                                  Val(mskcdOperadora.Text), _
                                  Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0), _
                                  glfCdVerbaBaseEmpresa, _
                                  glfCdVerbaBaseFuncionario, _
                                  glfCdVerbaDifBaseFuncionario, _
                                  glfCdVerbaBaseFaixaPart, _
                                  glfCdVerbaInscricaoFuncionario)

                    If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                        supRollback()
                        supTrataErro(Err, Nothing)
                        Exit Sub
                    End If

                Else
                    ' The update writes the key columns with the same values it filters on, so
                    ' only the verba codes actually change.
                    wSQL = String.Format("UPDATE FichaFinanceiraPlanoSaude
                            SET cdMatricula = {0}
                                , sqContrato = {1}
                                , cdOperadora = {2}
                                , dtMesAno = #{3}#
                                , cdVerbaBaseEmpresa = {4}
                                , cdVerbaBaseFuncionario = {5}
                                , cdVerbaDifBaseFuncionario = {6}
                                , cdVerbaBaseFaixaPart = {7}
                                , cdVerbaInscricaoFuncionario = {8}
                            WHERE cdMatricula = {9}
                                AND sqContrato = {10}
                                AND cdOperadora = {11}
                                AND dtMesAno = #{12}#", Val(SelecaoFuncionario.Matricula), _
                                  SelecaoFuncionario.Contrato, _
                                  Val(mskcdOperadora.Text), _
                                  Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0), _
                                  glfCdVerbaBaseEmpresa, _
                                  glfCdVerbaBaseFuncionario, _
                                  glfCdVerbaDifBaseFuncionario, _
                                  glfCdVerbaBaseFaixaPart, _
                                  glfCdVerbaInscricaoFuncionario, _
                                  Val(SelecaoFuncionario.Matricula), _
                                  SelecaoFuncionario.Contrato, _
                                  Val(mskcdOperadora.Text), _
                                  Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0))

                    If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                        supRollback()
                        supTrataErro(Err, Nothing)
                        Exit Sub
                    End If
                End If

                ' Replacing all beneficiary rows of the month makes rows removed from the grid
                ' disappear from the table too.
                wSQL = String.Format("DELETE *
                        FROM FichaFinanceiraPlanoSaudeBenef
                        WHERE CdMatricula = {0}
                            AND SqContrato = {1}
                            AND cdOperadora = {2}
                            AND dtMesAno = #{3}#", Val(SelecaoFuncionario.Matricula), _
                                                            SelecaoFuncionario.Contrato, _
                                                            Val(mskcdOperadora.Text), _
                                                            Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0))

                If Not supCreateRecordset(wSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.sulExecucao, glbPlataforma) Then
                    supRollback()
                    supTrataErro(Err, Nothing)
                    Exit Sub
                End If

                ' Rows without a dependent number, such as the trailing blank row, are skipped.
                For Cont = 1 To UBound6(glfTabFicha, 1)

                    If Trim(glfTabFicha(Cont).campo1) <> "" Then

                        ' With glfinMensalidadeValor zero, Not gives -1, so the plan code is set
                        ' to "1" because the hidden plan column was never filled.
                        If Not glfinMensalidadeValor Then

                            glfTabFicha(Cont).campo4 = "1"

                        End If

                        wSQL = "INSERT INTO FichaFinanceiraPlanoSaudeBenef ("
                        wSQL = wSQL & "cdMatricula,"
                        wSQL = wSQL & "sqContrato,"
                        wSQL = wSQL & "cdOperadora,"
                        wSQL = wSQL & "dtMesAno,"
                        wSQL = wSQL & "nrDependente,"
                        wSQL = wSQL & "cdGrauParentesco,"
                        wSQL = wSQL & "cdPlano,"
                        wSQL = wSQL & "nrFaixaEtariaDe,"
                        wSQL = wSQL & "vlEmpresa,"
                        wSQL = wSQL & "vlFuncionario,"
                        wSQL = wSQL & "vlInscricao,"
                        wSQL = wSQL & "vlINSS,"
                        wSQL = wSQL & "vlDespesa,"
                        wSQL = wSQL & "InGerado)"
                        wSQL = wSQL & " VALUES ("
                        wSQL = wSQL & (String.Format("{0}", Val(SelecaoFuncionario.Matricula)))
                        wSQL = wSQL & (String.Format(", {0}", SelecaoFuncionario.Contrato))
                        wSQL = wSQL & (String.Format(", {0}", Val(mskcdOperadora.Text)))
                        wSQL = wSQL & (String.Format(", #{0}#", (Format6("01/" & mskMesAno.FormattedText, "mm/dd/yyyy", 0, 0))))
                        wSQL = wSQL & (String.Format(", {0}", glfTabFicha(Cont).campo1))
                        wSQL = wSQL & (String.Format(", {0}", glfTabFicha(Cont).campo3))

                        ' After validation the plan cell holds "code-description", so the code is
                        ' the text before the first "-": "12-Basic" gives 12. Without a dash, Val
                        ' reads the bare code, so "12" also gives 12.
                        If InStr(glfTabFicha(Cont).campo4, "-") > 0 Then
                            wSQL = wSQL & (String.Format(", {0}", Mid(glfTabFicha(Cont).campo4, 1, InStr(glfTabFicha(Cont).campo4, "-") - 1)))
                        Else
                            wSQL = wSQL & (String.Format(", {0}", Val(glfTabFicha(Cont).campo4)))
                        End If

                        ' An age band "18-23 anos" stores 18 as nrFaixaEtariaDe; a band without a
                        ' dash stores 0.
                        If InStr(glfTabFicha(Cont).campo6, "-") > 0 Then
                            wSQL = wSQL & (String.Format(", {0}", Mid(glfTabFicha(Cont).campo6, 1, InStr(glfTabFicha(Cont).campo6, "-") - 1)))
                        Else
                            wSQL = wSQL & (", 0")
                        End If

                        ' Amount cells hold typed text. Blank cells become 0, and the rest go
                        ' through funValorNumericoSql for a culture-independent literal.
                        If Trim(glfTabFicha(Cont).campo7) <> "" Then
                            wSQL = wSQL & (String.Format(", {0}", funValorNumericoSql(glfTabFicha(Cont).campo7)))
                        Else
                            wSQL = wSQL & (", 0")
                        End If

                        If Trim(glfTabFicha(Cont).campo8) <> "" Then
                            wSQL = wSQL & (String.Format(", {0}", funValorNumericoSql(glfTabFicha(Cont).campo8)))
                        Else
                            wSQL = wSQL & (", 0")
                        End If

                        If Trim(glfTabFicha(Cont).campo9) <> "" Then
                            wSQL = wSQL & (String.Format(", {0}", funValorNumericoSql(glfTabFicha(Cont).campo9)))
                        Else
                            wSQL = wSQL & (", 0")
                        End If

                        If Trim(glfTabFicha(Cont).campo10) <> "" Then
                            wSQL = wSQL & (String.Format(", {0}", funValorNumericoSql(glfTabFicha(Cont).campo10)))
                        Else
                            wSQL = wSQL & (", 0")
                        End If

                        If Trim(glfTabFicha(Cont).campo11) <> "" Then
                            wSQL = wSQL & (String.Format(", {0}", funValorNumericoSql(glfTabFicha(Cont).campo11)))
                        Else
                            wSQL = wSQL & (", 0")
                        End If
                        ' Every beneficiary row inserted here gets InGerado 'U'.
                        wSQL = wSQL & ", 'U' )"

                        If Not supCreateRecordset(wSQL, 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.sulExecucao, glbPlataforma) Then
                            supRollback()
                            supTrataErro(Err, Nothing)
                            Exit Sub
                        End If

                    End If

                Next Cont

                'Verificar se é competência atual
                'para deletar o calculo já existente

                If Not VerificaCalculoFechado(0, 9) Then
                    ' The employee's calculation is deleted only while the month's calculation is
                    ' still open, the month is the reference month and the reference year is after
                    ' glfExercicio_2.
                    If EhCompetenciaAtual() Then
                        If Year(glbDtRef) > glfExercicio_2 Then
                            DeletaCalculoMatricula(0, Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                        End If
                    End If
                End If

                ' The header is logged as INC or ALT according to glfInclui. Beneficiary rows are
                ' logged as INC because they are re-inserted.
                If Not supLogAtualizacao(sbbButtonBar.Menu, If(glfInclui, "INC", "ALT") & " " & "FichaFinanceiraPlanoSaude" & " - " & _
                                 "cdMatricula:" & txtCdMatricula.Text & _
                                 ";sqContrato:" & mskSqContrato.Text & _
                                 ";MesAno:" & mskMesAno.FormattedText _
                                 & ";Operadora:" & Val(mskcdOperadora.Text)) Then
                    Exit Sub
                End If

                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC " & "FichaFinanceiraPlanoSaudeBenef" & " - " & _
                                 "cdMatricula:" & txtCdMatricula.Text & _
                                 ";sqContrato:" & mskSqContrato.Text & _
                                 ";MesAno:" & mskMesAno.FormattedText _
                                 & ";Operadora:" & Val(mskcdOperadora.Text)) Then
                    Exit Sub
                End If


                supCommitTrans()

            Catch excecao As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes plan statements before an initial load. Regime "M" clears the whole year
    ''' glfExercicio_1. Other regimes clear 01 December of glfExercicio_2 through 01 November of
    ''' glfExercicio_1, inclusive. With a reference date in 2024 that is year 2023, or 12/01/2022 to
    ''' 11/01/2023. A failing statement stops the remaining ones.
    ''' </summary>
    Private Sub LimpaFicha2011()

        Dim wSQL As String

        If BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "") = "M" Then

            wSQL = String.Format("DELETE FROM FichaFinanceiraPlanoSaude WHERE YEAR(dtMesAno) = {0}", glfExercicio_1)

            ' The filled text fields decide whether to narrow the delete to one registration or
            ' contract; the values come from SelecaoFuncionario.
            If Val(txtCdMatricula.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND cdmatricula = {0}", Val(SelecaoFuncionario.Matricula))
            End If

            If Val(mskSqContrato.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND sqContrato = {0}", SelecaoFuncionario.Contrato)
            End If

            If Not supCreateRecordset(wSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.sulExecucao, glbPlataforma) Then
                Exit Sub
            End If

            wSQL = String.Format("DELETE FROM FichaFinanceiraPlanoSaudeBenef WHERE YEAR(dtMesAno) = {0}", glfExercicio_1)

            If Val(txtCdMatricula.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND cdmatricula = {0}", Val(SelecaoFuncionario.Matricula))
            End If

            If Val(mskSqContrato.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND sqContrato = {0}", SelecaoFuncionario.Contrato)
            End If

            If Not supCreateRecordset(wSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.sulExecucao, glbPlataforma) Then
                Exit Sub
            End If
        Else
            wSQL = String.Format("DELETE FROM FichaFinanceiraPlanoSaude WHERE dtMesAno BETWEEN #12/01/{0}# and #11/01/{1}# ", glfExercicio_2, glfExercicio_1)

            If Val(txtCdMatricula.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND cdmatricula = {0}", Val(SelecaoFuncionario.Matricula))
            End If

            If Val(mskSqContrato.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND sqContrato = {0}", SelecaoFuncionario.Contrato)
            End If

            If Not supCreateRecordset(wSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.sulExecucao, glbPlataforma) Then
                Exit Sub
            End If

            wSQL = String.Format("DELETE FROM FichaFinanceiraPlanoSaudeBenef WHERE dtMesAno BETWEEN #12/01/{0}# and #11/01/{1}# ", glfExercicio_2, glfExercicio_1)

            If Val(txtCdMatricula.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND cdmatricula = {0}", Val(SelecaoFuncionario.Matricula))
            End If

            If Val(mskSqContrato.Text) > 0 Then
                wSQL = wSQL & String.Format(" AND sqContrato = {0}", SelecaoFuncionario.Contrato)
            End If

            If Not supCreateRecordset(wSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.sulExecucao, glbPlataforma) Then
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles extra toolbar buttons, of which "Carga Inicial" runs the initial load. The first
    ''' prompt asks whether to import titulars only or dependents too. The second asks whether to
    ''' keep each value in its own competence or group them all in December of glfExercicio_1. Each
    ''' of the four answers clears old rows with LimpaFicha2011 and runs the matching import. Cancel
    ''' at either prompt just clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        If parEvento = "Carga Inicial" Then

            Dim tRes As Short
            Dim tRes1 As Short
            Dim retorno As Short

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            tRes = supFMsgBox("Deseja importar os valores das fichas financeiras somente para os titulares? Clique em ""Não"" para importar para os dependentes também.", vbYesNoCancel + vbQuestion, 0)
            If tRes = vbYes Then
                tRes1 = supFMsgBox("Titulares - " & _
                                    "Deseja que os valores sejam importados em sua respectiva competência? Clique em ""Não"" para que os valores sejam agrupados na competência 12/" & glfExercicio_1 & ".", vbYesNoCancel + vbQuestion, 0)
                If tRes1 = vbYes Then
                    LimpaFicha2011()
                    ' With no employee selected, zeros are passed instead of registration and
                    ' contract.
                    If Val(SelecaoFuncionario.Matricula) = 0 Then
                        retorno = fugCargaInicialFichaFinanceiraTitularTodosMeses(0, 0, 0, 0, #12/30/1899#, 0, True)
                    Else
                        retorno = fugCargaInicialFichaFinanceiraTitularTodosMeses(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, 0, 0, #12/30/1899#, 0, True)
                    End If
                ElseIf tRes1 = vbNo Then
                    LimpaFicha2011()
                    If Val(SelecaoFuncionario.Matricula) = 0 Then
                        retorno = fugCargaInicialFichaFinanceiraTitularMes12(0, 0, 0, 0, #12/30/1899#, 0, True)
                    Else
                        retorno = fugCargaInicialFichaFinanceiraTitularMes12(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, 0, 0, #12/30/1899#, 0, True)
                    End If
                ElseIf tRes1 = vbCancel Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    sbbButtonBar_Limpa()
                    Exit Sub
                End If
            ElseIf tRes = vbNo Then
                Dim tRes2 As Short
                tRes2 = supFMsgBox("Titulares e Dependentes - " & _
                                    "Deseja que os valores sejam importados em sua respectiva competência para os titulares e seus dependentes? Clique em ""Não"" para que os valores sejam agrupados na competência 12/" & glfExercicio_1 & ".", vbYesNoCancel + vbQuestion, 0)
                If tRes2 = vbYes Then
                    LimpaFicha2011()
                    If Val(SelecaoFuncionario.Matricula) = 0 Then
                        retorno = fugCargaInicialFichaFinanceiraPlanoSaude(0, 0, 0, 0, #12/30/1899#, 0, True)
                    Else
                        retorno = fugCargaInicialFichaFinanceiraPlanoSaude(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, 0, 0, #12/30/1899#, 0, True)
                    End If
                ElseIf tRes2 = vbNo Then
                    LimpaFicha2011()
                    If Val(SelecaoFuncionario.Matricula) = 0 Then
                        retorno = fugCargaInicialFichaFinanceiraTodosMes12(0, 0, 0, 0, #12/30/1899#, 0, True)
                    Else
                        retorno = fugCargaInicialFichaFinanceiraTodosMes12(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, 0, 0, #12/30/1899#, 0, True)
                    End If
                ElseIf tRes2 = vbCancel Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    sbbButtonBar_Limpa()
                    Exit Sub
                End If
            ElseIf tRes = vbCancel Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                sbbButtonBar_Limpa()
                Exit Sub
            End If

            ' Interprets the import's return code. 0 and -95 mean failure. -99 means success with
            ' inconsistencies written to FichaFinanceiraPlanoSaude.txt in the directory from
            ' RetornaDiretorioGPG, which the user may open. Any other value is plain success,
            ' after which that file is deleted; On Error Resume Next lets the delete pass when the
            ' file is missing.
            If retorno = 0 Then
                supSMsgBox("Não foi possível efetuar a carga inicial das fichas financeiras dos planos de saúde!", vbInformation)
            ElseIf retorno = -99 Then
                If supFMsgBox("A carga inicial das fichas financeiras dos planos de saúde foi efetuada com sucesso, mas existem inconsistências entre as fichas financeiras do sistema e as fichas financeiras do plano de saúde! Verifique o arquivo " & RetornaDiretorioGPG() & "\FichaFinanceiraPlanoSaude.txt para verificar as situações! Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    supVisualizacaoRelatorio(True, Trim(RetornaDiretorioGPG() & "\FichaFinanceiraPlanoSaude.txt"))
                End If
            ElseIf retorno = -95 Then
                supSMsgBox("Não foi possível efetuar a carga inicial das fichas financeiras dos planos de saúde.", vbInformation)
            Else
                supSMsgBox("A carga inicial das fichas financeiras dos planos de saúde foi efetuada com sucesso!", vbInformation)
                On Error Resume Next
                Kill(Trim(RetornaDiretorioGPG() & "\FichaFinanceiraPlanoSaude.txt"))
            End If

        End If

        ' Reached for other events too, which only reset the pointer and clear the form.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar_Limpa()
    End Sub


    ''' <summary>
    ''' Runs when a grid cell is clicked while the plan columns are shown. It locks the age-band
    ''' column for rows whose plan has automatic age progression; both "-1" and "TRUE" in campo15
    ''' count as set. Clicking the plan column puts the bare code from campo12 back into the cell
    ''' for editing.
    ''' </summary>
    Public Sub trgFicha_Click()

        ' Procedimentos a serem realizados quando o item de um
        ' controle trgFicha for Clickado
        Dim wrow As Short

        Dim conteudoCampo As String = ""

        Try

            If Not glfinMensalidadeValor Then
                Exit Sub
            End If

            wrow = trgFicha.RowIndex
            conteudoCampo = glfTabFicha(wrow).campo15
            If UCase(conteudoCampo) = "TRUE" Or conteudoCampo = "-1" Then

                trgFicha.Column(COL_FAIXAETARIA).Editable = False

            Else
                If trgFicha.Column(COL_FAIXAETARIA).Editable = False Then
                    trgFicha.Column(COL_FAIXAETARIA).Editable = True
                End If

            End If

            Select Case trgFicha.ColumnIndex
                Case 4
                    glfTabFicha(wrow).campo4 = glfTabFicha(wrow).campo12
                Case 5
            End Select

            trgFicha.Refresh(wrow)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup for the current column. Column 1 lists this employee's beneficiaries with
    ''' the operator, column 4 the plans the operator offers in the month, and column 5 the age
    ''' bands of the row's plan in the month. supTGItemSelect writes the choice into the cell, then
    ''' TAB is sent.
    ''' </summary>
    Public Sub trgFicha_ButtonClick()
        ' Procedimentos a serem realizados quando o botão de um controle
        ' trgFicha for Clickado

        Try

            ' Conecta a consulta à tabela

            glbItemSelect = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            Select Case trgFicha.ColumnIndex
                Case 1
                    glbTituloConsulta = "Dependente"
                    glbNomeTabela = "planobeneficiariodep"
                    glbCampo = "[nrDependente] [nmPessoa]"
                    glbTamanhoColunas = "8 45"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "nrDependente"
                    ' The person shown is the dependent when cdpessoadep is nonzero and the
                    ' titular otherwise.
                    glbSQL = String.Format("SELECT planobeneficiariodep.nrDependente, pessoa.nmPessoa
                            FROM planobeneficiariodep, Pessoa
                            WHERE planobeneficiariodep.cdOperadora = {0}
                                AND planobeneficiariodep.cdMatricula = {1}
                                AND planobeneficiariodep.sqContrato = {2}
                                AND pessoa.cdpessoa = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end
                            ORDER BY planobeneficiariodep.nrDependente", Val(mskcdOperadora.Text), Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato)

                Case 4
                    glbTituloConsulta = "Plano de Convênio"
                    glbCampo = "[cdPlano][dsPlano]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdPlano"

                    glbSQL = String.Format("SELECT OperadoraPlanoMes.cdPlano as cdPlano, OperadoraPlano.dsPlano as dsPlano
                            FROM OperadoraPlanoMes
                            INNER JOIN OperadoraPlano on OperadoraPlano.cdPlano = OperadoraPlanoMes.cdPlano and OperadoraPlano.cdoperadora = OperadoraPlanoMes.cdoperadora
                            Where OperadoraPlanoMes.cdOperadora = {0}
                                AND year(OperadoraPlanoMes.dtMesAno) = {1}
                                AND MONTH(OperadoraPlanoMes.dtmesano) = {2}
                            ORDER BY cdPlano", Val(mskcdOperadora.Text), Right(mskMesAno.FormattedText, 4), Left(mskMesAno.FormattedText, 2))


                Case 5

                    ' Without a plan the age-band lookup is refused. glfConsultandoFaixa lets the
                    ' empty band pass validation, and focus moves to the plan column.
                    If glfTabFicha(trgFicha.RowIndex).campo4 = "" Then
                        supSMsgBox("Plano não cadastrado.", vbExclamation)
                        glfConsultandoFaixa = True
                        trgFicha.ColumnIndex = 4
                        Exit Sub

                    End If

                    glbTituloConsulta = "Faixa Etária"
                    glbNomeTabela = "OperadoraPlanoFaixas"
                    glbCampo = "@[nrFaixaEtariaDe][nrFaixaEtariaAte]"
                    glbNomeColunas = "[Faixa Etária De] [Faixa Etária Até]"
                    glbTamanhoColunas = "20 10"
                    glbRetorno = "nrFaixaEtariaDe"
                    ' The plan code is the text of campo4 before its "-", so this needs the
                    ' "code-description" form.
                    glbSQL = String.Format("SELECT Distinct nrFaixaEtariaDe, nrFaixaEtariaAte
                            FROM OperadoraPlanoFaixas
                            WHERE CdOperadora = {0}
                                AND CdPlano = {1}
                                AND dtMEsAno = #{2}#
                            ORDER BY nrFaixaEtariaDe", Val(mskcdOperadora.Text), _
                                                              Mid(glfTabFicha(trgFicha.RowIndex).campo4, 1, InStr(glfTabFicha(trgFicha.RowIndex).campo4, "-") - 1), _
                                                              Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0))
            End Select

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Se algum item foi selecionado, exibe-o
                supTGItemSelect(trgFicha)
                SendKeys("{TAB}", False)
                ' glbItemSelect is reset so a later lookup cannot reuse the previous choice.
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On entering the plan or age-band column, the description is removed so the cell edits only
    ''' the code: "12-Basic" becomes "12" and "18-23 anos" becomes "18". Then the age band is locked
    ''' for rows with automatic progression, and landing on it moves on to column 6.
    ''' </summary>
    Public Sub trgFicha_ColumnChange()

        Dim conteudoCampo As String = ""

        Try

            If Not glfinMensalidadeValor Then
                Exit Sub
            End If

            If trgFicha.ColumnIndex = 4 Then

                If InStr(glfTabFicha(trgFicha.RowIndex).campo4, "-") > 0 Then

                    glfTabFicha(trgFicha.RowIndex).campo4 = Mid(glfTabFicha(trgFicha.RowIndex).campo4, 1, InStr(glfTabFicha(trgFicha.RowIndex).campo4, "-") - 1)

                    trgFicha.Refresh(trgFicha.RowIndex)

                End If

            End If

            If trgFicha.ColumnIndex = 5 Then

                If InStr(glfTabFicha(trgFicha.RowIndex).campo6, "-") > 0 Then

                    glfTabFicha(trgFicha.RowIndex).campo6 = Mid(glfTabFicha(trgFicha.RowIndex).campo6, 1, InStr(glfTabFicha(trgFicha.RowIndex).campo6, "-") - 1)

                    trgFicha.Refresh(trgFicha.RowIndex)

                End If

            End If

            conteudoCampo = glfTabFicha(trgFicha.RowIndex).campo15

            If UCase(conteudoCampo) = "TRUE" Or conteudoCampo = "-1" Then
                trgFicha.Column(COL_FAIXAETARIA).Editable = False
                If trgFicha.ColumnIndex = 5 Then
                    trgFicha.ColumnIndex = 6
                End If
            Else
                If trgFicha.Column(COL_FAIXAETARIA).Editable = False Then
                    trgFicha.Column(COL_FAIXAETARIA).Editable = True
                End If

            End If

            trgFicha.Refresh(trgFicha.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for permission, removes the row's array entry, and reruns ColumnChange so the column
    ''' locks match the row now current.
    ''' </summary>
    Public Sub trgFicha_RowDelete(ByVal Row As Integer)
        ' Procedimentos a serem realizados quando o item de um
        ' controle trgFicha for deletado
        Try

            If Not supPermiteExclusao(Form, False, False) Then
                Exit Sub
            End If

            ' Exclui a linha do array utilizado para armazenar os dados do grid
            excluilinha()

            trgFicha_ColumnChange()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each cell's text from glfTabFicha; negative rows are ignored.
    ''' </summary>
    Public Sub trgFicha_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFicha.Fetch
        ' Procedimentos a serem realizados quando uma informação estiver sendo
        ' lida para o controle trgFicha
        Try

            If Row < 0 Then
                Exit Sub
            End If
            Select Case Col
                Case 1
                    Value = glfTabFicha(Row).campo1
                Case 2
                    Value = glfTabFicha(Row).campo2
                ' Column 3 is computed: dependent 0 shows "0-Titular", other dependents show the
                ' kinship code with its GrauDependencia description, and a blank row shows
                ' nothing.
                Case 3
                    Value = ""
                    If Trim(glfTabFicha(Row).campo1) = "0" Then
                        Value = "0-Titular"
                    ElseIf Trim(glfTabFicha(Row).campo1) <> "" Then
                        Value = glfTabFicha(Row).campo3 & "-" & BuscaDescricao("GrauDependencia", _
                                                           glfTabFicha(Row).campo3, "cdGrauDependencia", "dsGrauDependencia", "")
                    End If
                Case 4
                    Value = glfTabFicha(Row).campo4
                ' Column 5 shows campo6; campo5 is not displayed, and columns 6 to 10 show campo7
                ' to campo11.
                Case 5
                    Value = glfTabFicha(Row).campo6
                Case 6
                    Value = glfTabFicha(Row).campo7
                Case 7
                    Value = glfTabFicha(Row).campo8
                Case 8
                    Value = glfTabFicha(Row).campo9
                Case 9
                    Value = glfTabFicha(Row).campo10
                Case 10
                    Value = glfTabFicha(Row).campo11
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Each grid insert appends one blank array entry at the end.
    ''' </summary>
    Public Sub trgFicha_RowInsert(ByVal Row As Integer)
        ' Procedimentos a serem realizados quando uma nova linha foi inserida
        ' no controle trgFicha
        Try

            ' Inclui uma NOVA LINHA

            subIncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' In the plan and age-band columns, only digits (ASCII 48 to 57) and backspace (8) are
    ''' accepted; any other key becomes 0 and is discarded. Nothing is filtered when
    ''' glfinMensalidadeValor is 0.
    ''' </summary>
    Public Sub trgFicha_keyPress(ByRef KeyAscii As Short)
        ' Procedimentos a serem realizados quando uma tecla foi premida
        ' com o foco no controle trgFicha

        Try

            If glfinMensalidadeValor = 0 Then
                Exit Sub
            End If


            If trgFicha.ColumnIndex = 4 Then

                If (KeyAscii < 48 Or KeyAscii > 57) And _
                         KeyAscii <> 8 Then
                    KeyAscii = 0
                End If

            End If

            If trgFicha.ColumnIndex = 5 Then

                If (KeyAscii < 48 Or KeyAscii > 57) And _
                         KeyAscii <> 8 Then
                    KeyAscii = 0
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgFicha_Leave()
        ' Procedimentos a serem realizados quando o foco deixar o controle
        ' trgFicha
        Try

            If Not supValidaCampo(trgFicha) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same code stripping and age-band locking as ColumnChange to the new current row.
    ''' Indexes outside 1..UBound are ignored because they have no array entry.
    ''' </summary>
    Public Sub trgFicha_RowChange() Handles trgFicha.RowChange
        ' Procedimentos a serem realizados quando a linha do
        ' controle trgFicha for alterada

        Dim conteudoCampo As String = ""

        Try

            If trgFicha.RowIndex < 1 Then
                Exit Sub
            End If

            If trgFicha.RowIndex > UBound6(glfTabFicha, 1) Then
                Exit Sub
            End If

            If Not glfinMensalidadeValor Then
                Exit Sub
            End If

            If trgFicha.ColumnIndex = 4 Then

                If InStr(glfTabFicha(trgFicha.RowIndex).campo4, "-") > 0 Then

                    glfTabFicha(trgFicha.RowIndex).campo4 = Mid(glfTabFicha(trgFicha.RowIndex).campo4, 1, InStr(glfTabFicha(trgFicha.RowIndex).campo4, "-") - 1)

                    trgFicha.Refresh(trgFicha.RowIndex)

                End If

            End If

            If trgFicha.ColumnIndex = 5 Then

                If InStr(glfTabFicha(trgFicha.RowIndex).campo6, "-") > 0 Then

                    glfTabFicha(trgFicha.RowIndex).campo6 = Mid(glfTabFicha(trgFicha.RowIndex).campo6, 1, InStr(glfTabFicha(trgFicha.RowIndex).campo6, "-") - 1)

                    trgFicha.Refresh(trgFicha.RowIndex)

                End If

            End If

            conteudoCampo = glfTabFicha(trgFicha.RowIndex).campo15

            If UCase(conteudoCampo) = "TRUE" Or conteudoCampo = "-1" Then

                trgFicha.Column(COL_FAIXAETARIA).Editable = False

            Else
                If trgFicha.Column(COL_FAIXAETARIA).Editable = False Then
                    trgFicha.Column(COL_FAIXAETARIA).Editable = True
                End If

            End If

            trgFicha.Refresh(trgFicha.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates an edited cell, writes it into glfTabFicha, then refreshes the row and the totals.
    ''' Setting Cancel refuses the value. Nothing is checked while focus is moving to the month
    ''' arrows, which reload the grid anyway.
    ''' </summary>
    Public Sub trgFicha_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFicha.CellValidate
        ' Procedimentos a serem validados com a saída do foco do
        ' controle trgFicha

        Dim wcont As Short

        Dim rst As DAORecordset

        Dim wsql As String

        Dim wDescricao As String = ""

        Dim wProgressaoFaixa As Short = 0

        Try

            If Form.ActiveControl6 Is cmdMesAnterior Or Form.ActiveControl6 Is cmdMesProximo Then Exit Sub

            If Not supValidaCampo(trgFicha) Then
                Exit Sub
            End If

            Select Case Col

                Case 1
                    'DEPENDENTE
                    'Da mensagem e sai se o número do dependente não for informado
                    If Trim(Value) = "" Then
                        Cancel = True
                        Exit Sub
                    End If

                    'Verifica se o dependente já foi informado
                    For wcont = 1 To UBound6(glfTabFicha, 1)
                        If glfTabFicha(wcont).campo1 = Value And Not wcont = Row Then
                            glfTabFicha(Row).campo1 = ""
                            supSMsgBox("Dependente já informado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next wcont
                    ' Verifica se o dependente existe no plano de saúde da operadora selecionado

                    wsql = String.Format("SELECT pessoa.nmPessoa, planobeneficiariodep.cdGrauParentesco
                            FROM planobeneficiariodep, Pessoa
                            WHERE planobeneficiariodep.cdOperadora = {0}
                                AND planobeneficiariodep.cdMatricula = {1}
                                AND planobeneficiariodep.sqContrato = {2}
                                AND pessoa.cdpessoa = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end
                                AND planobeneficiariodep.nrDependente = {3}", Val(mskcdOperadora.Text), Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, Val(Value))

                    If Not supCreateRecordset(wsql, 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.sulConsulta, glbPlataforma, rst) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If Not rst.EOF Then
                        glfTabFicha(Row).campo2 = rst("NmPessoa").Value
                        glfTabFicha(Row).campo3 = rst("cdGrauParentesco").Value
                    Else

                        supSMsgBox("Não foi encontrado o dependente informado!", vbInformation)
                        Cancel = True

                        Exit Sub

                    End If
                    ' Stored through Val, so "05" is kept as "5".
                    glfTabFicha(Row).campo1 = Val(Value)

                Case 4

                    ' When CellWillChange has already validated this cell the flag is False: it is
                    ' set back and the second validation is skipped.
                    If Not glfInValidate Then
                        glfInValidate = True
                        Exit Sub
                    End If

                    ' A plan code of 0, or non-numeric text, is refused.
                    If Val(Value) = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Verifica se o Plano está cadastrado nesta Competência
                    wsql = String.Format("SELECT TOP 1 OperadoraPlano.dsPlano as dsPlano
                            FROM OperadoraPlanoMes
                            INNER JOIN OperadoraPlano on OperadoraPlano.cdPlano = OperadoraPlanoMes.cdPlano and OperadoraPlano.cdoperadora = OperadoraPlanoMes.cdoperadora
                            WHERE OperadoraPlanoMes.cdOperadora = {0}
                                AND year(OperadoraPlanoMes.dtMesAno) = {1}
                                AND MONTH(OperadoraPlanoMes.dtmesano) = {2}
                                AND OperadoraPlanoMes.cdPlano = {3}", Val(mskcdOperadora.Text), Right(mskMesAno.FormattedText, 4), Left(mskMesAno.FormattedText, 2), Val(Value))

                    If Not supCreateRecordset(wsql, 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.sulConsulta, glbPlataforma, rst) Then
                        Cancel = True
                        trgFicha.Refresh(Row)
                        SomaGrid()
                        Exit Sub

                    End If

                    If rst.EOF Then

                        rst.Close()

                        supSMsgBox("Plano não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub

                    Else
                        wDescricao = rst("dsPlano").Value

                    End If

                    rst.Close()

                    ' The plan's automatic age progression flag decides whether the age band can
                    ' be edited.
                    wProgressaoFaixa = BuscaDescricao_2("OperadoraPlano", Val(mskcdOperadora.Text), "cdOperadora", Val(Value), "cdPlano", "inProgressaoAutomaticaFaixaEtaria")
                    If wProgressaoFaixa Then
                        trgFicha.Column(COL_FAIXAETARIA).Editable = False
                    Else
                        trgFicha.Column(COL_FAIXAETARIA).Editable = True
                    End If

                    ' Changing to a different plan clears the age band, since the bands are looked
                    ' up per plan. campo12 keeps the bare code and campo4 the "code-description"
                    ' text, e.g. "12-Basic". campo15 stores the flag as "-1" or "0".
                    If glfTabFicha(Row).campo12 <> Value Then
                        glfTabFicha(Row).campo6 = ""
                    End If
                    glfTabFicha(Row).campo12 = Val(Value)

                    glfTabFicha(Row).campo4 = Val(Value) & "-" & wDescricao

                    glfTabFicha(Row).campo15 = wProgressaoFaixa

                Case 5

                    ' An empty age band is refused as required, except after a lookup that was
                    ' turned back for lack of a plan.
                    If Trim(Value) = "" Then
                        If glfConsultandoFaixa Then
                            Exit Sub

                        Else
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Cancel = True
                            trgFicha.Refresh(Row)
                            SomaGrid()
                            Exit Sub
                        End If
                    End If


                    ' Verifica se a Faixa Etaria está cadastrada

                    wsql = String.Format("SELECT nrFaixaEtariaAte
                            FROM OperadoraPlanoFaixas
                            WHERE nrFaixaEtariaDe = {0}
                                AND CdOperadora = {1}", Val(Value), Val(mskcdOperadora.Text))
                    ' The plan code is taken before the "-" when campo4 holds the description, and
                    ' read from the bare code otherwise.
                    If InStr(glfTabFicha(Row).campo4, "-") > 0 Then

                        wsql = wsql & String.Format(" AND CdPlano = {0}", (Mid(glfTabFicha(Row).campo4, 1, InStr(glfTabFicha(Row).campo4, "-") - 1)))

                    Else
                        wsql = wsql & String.Format(" AND CdPlano = {0}", Val(glfTabFicha(Row).campo4))

                    End If

                    wsql = wsql & String.Format(" AND dtMesAno = #{0}#", Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0))

                    If Not supCreateRecordset(wsql, 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.sulConsulta, glbPlataforma, rst) Then
                        Exit Sub
                    End If

                    If rst.EOF Then
                        supSMsgBox("Faixa Etária não cadastrada.", vbExclamation)

                        Cancel = True

                        Exit Sub

                    Else
                        ' Stored as "from-to" plus " ano" when the upper bound is 1 and " anos"
                        ' otherwise, so a band from 18 with upper bound 23 becomes "18-23 anos".
                        glfTabFicha(Row).campo6 = Val(Value) & "-" & rst("nrFaixaEtariaAte").Value & If(Val(rst("nrFaixaEtariaAte").Value) = 1, " ano", " anos")
                    End If

                    rst.Close()

                Case 6

                    ' Amount columns keep the typed text; SomaGrid and Grava parse it later.
                    glfTabFicha(Row).campo7 = Value

                Case 7

                    glfTabFicha(Row).campo8 = Value

                Case 8

                    glfTabFicha(Row).campo9 = Value

                Case 9

                    glfTabFicha(Row).campo10 = Value

                Case 10

                    glfTabFicha(Row).campo11 = Value


            End Select

            trgFicha.Refresh(Row)

            ' Totals are recomputed after every validated cell, so the labels follow each edit.
            SomaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            If TypeOf rst Is DAORecordset Then
                rst.Close()

            End If
        End Try
    End Sub
    ''' <summary>
    ''' Decides whether focus may move to cell (lin, Col), which is compared with the current cell
    ''' as the target. Leaving the plan column for any column other than the age band validates the
    ''' plan at once through CellValidate. Moving into the age band checks the progression flag and
    ''' refuses the move when it is set. The flag is re-read for the typed plan when coming straight
    ''' from the same row's plan column, because campo15 still holds the old plan's flag.
    ''' </summary>
    Public Sub trgFicha_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)

        Dim wFaixaEditavel As String = ""

        Try

            If Not glfinMensalidadeValor Then
                Exit Sub
            End If

            ' Row 0, column 0 and rows past the array have no data to check.
            If lin = 0 Then
                Exit Sub
            End If

            If Col = 0 Then
                Exit Sub
            End If

            If lin > UBound6(glfTabFicha, 1) Then
                Exit Sub
            End If

            If Col <> COL_FAIXAETARIA Then

                ' glfInValidate is cleared after the direct call, so the grid's own validation of
                ' the same cell is skipped.
                If trgFicha.ColumnIndex = 4 And Not glfInValidate Then
                    glfInValidate = True
                    trgFicha_CellValidate(ByVal6(trgFicha.RowIndex), ByVal6(trgFicha.ColumnIndex), ByVal6(trgFicha.Text), False)
                    glfInValidate = False

                Else
                    glfInValidate = True
                End If

            Else

                glfInValidate = True

                If trgFicha.ColumnIndex = 4 And Col = 5 And trgFicha.RowIndex = lin Then
                    glfInValidate = True
                    ' Verifica se a faixa eh editável novamente, caso tenha havido troca do plano deve ser verificado
                    wFaixaEditavel = BuscaDescricao_2("OperadoraPlano", Val(mskcdOperadora.Text), "cdOperadora", trgFicha.Text, "cdPlano", "inProgressaoAutomaticaFaixaEtaria")
                Else
                    wFaixaEditavel = glfTabFicha(lin).campo15
                End If

                ' With automatic progression, the column is locked and the move cancelled. When
                ' coming from the plan column, the bare plan code is put back and glfInValidate
                ' cleared so the pending grid validation of the plan is skipped.
                If UCase(wFaixaEditavel) = "TRUE" Or wFaixaEditavel = "-1" Then
                    trgFicha.Column(COL_FAIXAETARIA).Editable = False
                    If trgFicha.ColumnIndex = 4 Then
                        glfTabFicha(trgFicha.RowIndex).campo4 = glfTabFicha(trgFicha.RowIndex).campo12
                        glfInValidate = False
                        trgFicha.Refresh(trgFicha.RowIndex)
                    End If
                    Cancel = True
                Else
                    If Not trgFicha.Column(COL_FAIXAETARIA).Editable Then
                        trgFicha.Column(COL_FAIXAETARIA).Editable = True
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Resets the form for a new entry. When both the name and registration fields are editable,
    ''' everything is cleared and focus goes to the name. Otherwise the employee fields are
    ''' re-enabled, focus goes to the registration, Grava and Exclui are disabled and the grid is
    ''' reset. Either way the operator field is re-enabled, the grid disabled, and the verba codes,
    ''' labels and glbCdAtivo cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        ' Procedimentos a serem executados quando o botão de limpar formulário
        ' for premido

        Try

            ' funBuscaRegistro returns False, so "Carga Inicial" ends up enabled.
            sbbButtonBar.Buttons("Carga Inicial").Enabled = False

            If Not funBuscaRegistro() Then
                sbbButtonBar.Buttons("Carga Inicial").Enabled = True
            End If

            ' Limpa os controles não utilizados na verificação das propriedades
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                mskcdOperadora.Clear()
                mskMesAno.Clear()
                Limpa_Grid()

                ' Prepara o formulário para uma nova entrada de dados
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else

                ' Atualiza as propriedades dos demais controles
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                mskcdOperadora.Clear()
                mskMesAno.Clear()

                If supAmbienteDesktop() Then
                    CObj(txtCdMatricula).SetFocus()
                Else
                    supVoltaCampo(txtCdMatricula)
                End If
                Limpa_Grid()
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                ReDim glfTabFicha(0)
                trgFicha.Rows = UBound6(glfTabFicha, 1)
            End If

            mskcdOperadora.Enabled = True
            mskcdOperadora.Clear()

            trgFicha.Enabled = False

            lblVerbaBaseFunc.Caption = ""
            lblVerbaDifFunc.Caption = ""
            lblVerbaFaixaPart.Caption = ""
            lblVerbaInscricao.Caption = ""
            glfCdVerbaBaseEmpresa = 0
            glfCdVerbaBaseFuncionario = 0
            glfCdVerbaDifBaseFuncionario = 0
            glfCdVerbaBaseFaixaPart = 0
            glfCdVerbaInscricaoFuncionario = 0
            lblvlEmpresa.Caption = ""
            lblvlFuncionario.Caption = ""
            lblvlInscricao.Caption = ""
            lblTotalEmpresa.Caption = ""
            lblTotalFuncionario.Caption = ""
            lblTotalInscricao.Caption = ""
            lblDataPagamento.Caption = ""
            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the employee picker over the name, registration and contract fields, starts
    ''' glfTabFicha with one blank grid row, and derives the exercise years from the reference date.
    ''' </summary>
    Public Sub Form_Load()

        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "Ficha Financeira Plano Saude", False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            ReDim glfTabFicha(0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            dadosSelecaoFuncionario.dtAte = glbDtRef

            Limpa_Grid()

            If Not funBuscaRegistro() Then
                sbbButtonBar.Buttons("Carga Inicial").Enabled = True
            End If

            ' For a reference date in 2024 these become 2023, 2022 and 2021.
            glfExercicio_1 = Year(glbDtRef) - 1
            glfExercicio_2 = Year(glbDtRef) - 2
            glfExercicio_3 = Year(glbDtRef) - 3

            ' The previous-value labels are hidden when the reference year is at least
            ' glfExercicio_1, one year before it.
            If Format6(glbDtRef, "YYYY", 0, 0) >= glfExercicio_1 Then

                Label10.Visible = False
                lblvlEmpresa.Visible = False
                lblvlFuncionario.Visible = False
                lblvlInscricao.Visible = False

            End If
            glfConsultandoFaixa = False
            ' Makes the first paint clear the form.
            glfInPrimeiraVez = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the array, sets the grid to zero rows and adds the single blank row.
    ''' </summary>
    Private Sub Limpa_Grid()

        Try

            ReDim glfTabFicha(0)

            trgFicha.Rows = 0

            subIncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the statement for the chosen operator, month and employee. It reads the operator's
    ''' verba setup first, stopping with a message and with Grava and Exclui disabled if none
    ''' exists. It then loads the saved beneficiary rows into glfTabFicha plus a blank row, the grid
    ''' totals, the payroll amounts for the configured verbas and the payment date. Finally it
    ''' disables saving when the month's calculation is closed. Errors are caught without a message,
    ''' and Finally closes the recordsets.
    ''' </summary>
    Private Sub SubLeitura()

        Dim rst As DAORecordset

        Dim rst1 As DAORecordset

        Dim rs2 As DAORecordset

        Dim dtfinal As Date

        Dim wsql As String

        Dim wverbaBaseEmpresa As String = ""

        Dim wverbaBaseFuncionario As String = ""

        Dim wverbaDifBaseFunc As String = ""

        Dim wtotalBase1 As Decimal
        Dim wtotalEmpresa As Decimal
        Dim wtotalFuncionario As Decimal

        Try

            ' Grava starts enabled according to the user's permission; the later checks can only
            ' disable it.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            ' Lê a Ficha Financeira: Cabeçalho

            wsql = String.Format("SELECT *
                    FROM OperadoraConvenioVerba
                    WHERE cdOperadora = {0}
                        AND dtMesAno = #{1}#", Val(mskcdOperadora.Text), Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0))

            If Not supCreateRecordset(wsql, 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.sulConsulta, glbPlataforma, rs2) Then
                Exit Sub
            End If

            If rs2.EOF Then

                supSMsgBox("Não foi encontrada a operadora de convênios: " & Val(mskcdOperadora.Text) & " - " & Trim(mskcdOperadora.Description) & " para o mês " & Format6(mskMesAno.FormattedText, "MM/YYYY", 0, 0) & ".", vbExclamation)

                sbbButtonBar.Buttons.Item("Grava").Enabled = False
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False

                Exit Sub

            End If

            ' Plan-column validation is on after a load.
            glfInValidate = True

            If Not rs2.EOF Then


                ' Each nonzero verba is shown as "code - description".
                If Val(rs2("cdVerbaBaseFuncionario").Value) <> 0 Then
                    lblVerbaBaseFunc.Caption = rs2("cdVerbaBaseFuncionario").Value & " - " & BuscaDescricao("Verba", rs2("cdVerbaBaseFuncionario").Value, "cdVerba", "dsVerba", "")
                End If

                If Val(rs2("cdVerbaDifBaseFuncionario").Value) <> 0 Then
                    lblVerbaDifFunc.Caption = rs2("cdVerbaDifBaseFuncionario").Value & " - " & BuscaDescricao("Verba", rs2("cdVerbaDifBaseFuncionario").Value, "cdVerba", "dsVerba", "")
                End If

                If Val(rs2("cdVerbaBaseFaixaPart").Value) <> 0 Then
                    lblVerbaFaixaPart.Caption = rs2("cdVerbaBaseFaixaPart").Value & " - " & BuscaDescricao("Verba", rs2("cdVerbaBaseFaixaPart").Value, "cdVerba", "dsVerba", "")
                End If

                If Val(rs2("cdVerbaInscricaoFuncionario").Value) <> 0 Then
                    lblVerbaInscricao.Caption = rs2("cdVerbaInscricaoFuncionario").Value & " - " & BuscaDescricao("Verba", rs2("cdVerbaInscricaoFuncionario").Value, "cdVerba", "dsVerba", "")
                End If

                ' The company code comes from column cdVerbaEmpresa.
                glfCdVerbaBaseEmpresa = rs2("cdVerbaEmpresa").Value
                glfCdVerbaBaseFuncionario = rs2("cdVerbaBaseFuncionario").Value
                glfCdVerbaDifBaseFuncionario = rs2("cdVerbaDifBaseFuncionario").Value
                glfCdVerbaBaseFaixaPart = rs2("cdVerbaBaseFaixaPart").Value
                glfCdVerbaInscricaoFuncionario = rs2("cdVerbaInscricaoFuncionario").Value
            End If
            glfinMensalidadeValor = rs2("inMensalidadeValor").Value

            ' A nonzero value shows the plan and age-band columns and narrows the name column from
            ' 63 to 25.
            If glfinMensalidadeValor <> 0 Then
                trgFicha.ColumnVisible(4) = True
                trgFicha.ColumnVisible(5) = True
                trgFicha.Column(2).Width = 25
            Else
                trgFicha.ColumnVisible(4) = False
                trgFicha.ColumnVisible(5) = False
                trgFicha.Column(2).Width = 63
            End If

            ' Lê Funcionário da Ficha Financeira Detalhada

            dtfinal = DateAdd6("d", -1, DateAdd6("m", 1, CDate6("01/" & mskMesAno.FormattedText)))

            ' Loads only beneficiaries active in the month: included by its last day and not ended
            ' before its first.
            wsql = String.Format("SELECT FichaFinanceiraPlanoSaudeBenef.*, planobeneficiariodep.cdPessoaDep, planobeneficiariodep.cdPessoa
                    FROM FichaFinanceiraPlanoSaudeBenef
                    INNER JOIN planobeneficiariodep on (planobeneficiariodep.cdMatricula = FichaFinanceiraPlanoSaudeBenef.cdmatricula
                        AND planobeneficiariodep.sqcontrato = FichaFinanceiraPlanoSaudeBenef.sqcontrato
                        AND planobeneficiariodep.cdoperadora = FichaFinanceiraPlanoSaudeBenef.cdOperadora
                        AND planobeneficiariodep.nrDependente = FichaFinanceiraPlanoSaudeBenef.nrDependente
                        )
                    WHERE FichaFinanceiraPlanoSaudeBenef.cdOperadora = {0}
                        AND FichaFinanceiraPlanoSaudeBenef.dtMesAno = #{1}#
                        AND FichaFinanceiraPlanoSaudeBenef.cdMatricula = {2}
                        AND FichaFinanceiraPlanoSaudeBenef.sqContrato = {3}
                        AND  ( planobeneficiariodep.dtInclusao <= #{4}# )
                        AND ( planobeneficiariodep.dtFim IS NULL OR planobeneficiariodep.dtFim >= FichaFinanceiraPlanoSaudeBenef.dtMesAno )
                    ORDER BY FichaFinanceiraPlanoSaudeBenef.nrDependente", Val(mskcdOperadora.Text), _
                        Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0), Val(SelecaoFuncionario.Matricula), _
                        SelecaoFuncionario.Contrato, _
                        Format6(dtfinal, "MM/DD/YYYY", 0, 0))

            If Not supCreateRecordset(wsql, 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.sulConsulta, glbPlataforma, rst) Then
                Exit Sub
            End If

            ' The grid is enabled from here on, which the callers use to decide where focus goes.
            trgFicha.Enabled = True

            ReDim glfTabFicha(0)

            If Not rst.EOF Then


                While Not rst.EOF

                    ' Each row grows the array by one and fills the new last entry. The titular
                    ' (dependent 0) takes the name from cdPessoa, dependents from cdPessoaDep.
                    ReDim Preserve glfTabFicha(UBound6(glfTabFicha, 1) + 1)
                    glfTabFicha(UBound6(glfTabFicha, 1)).campo1 = rst("nrDependente").Value

                    If rst("nrDependente").Value = 0 Then
                        glfTabFicha(UBound6(glfTabFicha, 1)).campo2 = BuscaDescricao("Pessoa", rst("cdPessoa").Value, "cdPessoa", "nmPessoa", "")
                    Else
                        glfTabFicha(UBound6(glfTabFicha, 1)).campo2 = BuscaDescricao("Pessoa", rst("cdPessoaDep").Value, "cdPessoa", "nmPessoa", "")
                    End If
                    glfTabFicha(UBound6(glfTabFicha, 1)).campo3 = rst("cdGrauParentesco").Value

                    glfTabFicha(UBound6(glfTabFicha, 1)).campo4 = rst("cdPlano").Value & "-" & BuscaDescricao_2("OperadoraPlano", Val(mskcdOperadora.Text), "cdOperadora", Val(rst("cdPlano").Value), "cdPlano", "dsPlano")

                    glfTabFicha(UBound6(glfTabFicha, 1)).campo12 = rst("cdPlano").Value

                    glfTabFicha(UBound6(glfTabFicha, 1)).campo5 = BuscaDescricao_2("OperadoraPlano", Val(mskcdOperadora.Text), "cdOperadora", Val(rst("cdPlano").Value), "cdPlano", "dsPlano")

                    ' Amounts are truncated to two decimals; null INSS and expense values show as
                    ' 0.
                    glfTabFicha(UBound6(glfTabFicha, 1)).campo7 = TruncaDecimal(rst("vlEmpresa").Value, 2)
                    glfTabFicha(UBound6(glfTabFicha, 1)).campo8 = TruncaDecimal(rst("vlFuncionario").Value, 2)
                    glfTabFicha(UBound6(glfTabFicha, 1)).campo9 = TruncaDecimal(rst("vlInscricao").Value, 2)
                    glfTabFicha(UBound6(glfTabFicha, 1)).campo10 = TruncaDecimal(If(IsNull(rst("vlINSS").Value), 0, rst("vlINSS")), 2)
                    glfTabFicha(UBound6(glfTabFicha, 1)).campo11 = TruncaDecimal(If(IsNull(rst("vlDespesa").Value), 0, rst("vlDespesa")), 2)

                    ' The progression flag is looked up only when the plan columns are shown;
                    ' otherwise it is "0".
                    If glfinMensalidadeValor Then
                        If funVerificaProgressaoAutomatica(rst("cdPlano").Value) Then
                            glfTabFicha(UBound6(glfTabFicha, 1)).campo15 = "-1"
                        Else
                            glfTabFicha(UBound6(glfTabFicha, 1)).campo15 = "0"
                        End If
                    Else
                        glfTabFicha(UBound6(glfTabFicha, 1)).campo15 = "0"

                    End If

                    ' Rebuilds the age-band text "from-to ano(s)" from the band table for the plan
                    ' and month; a band missing there leaves the cell empty. A null
                    ' nrFaixaEtariaDe is searched as 0.
                    If Not supCreateRecordset(String.Format("SELECT nrFaixaEtariaAte
                            FROM OperadoraPlanoFaixas
                            WHERE nrFaixaEtariaDe = {0}
                                AND CdOperadora = {1}
                                AND CdPlano = {2}
                                AND dtMesAno = #{3}#", Val(If(IsNull(rst("nrFaixaEtariaDe").Value), 0, rst("nrFaixaEtariaDe").Value)), _
                                                 Val(mskcdOperadora.Text), _
                                                 Val(rst("cdPlano").Value), _
                                                 Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0)), _
                                                 0, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                        TipoRecordset.sulConsulta, glbPlataforma, rst1) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If rst1.EOF Then
                        glfTabFicha(UBound6(glfTabFicha, 1)).campo6 = ""

                    Else
                        glfTabFicha(UBound6(glfTabFicha, 1)).campo6 = Format6(rst("nrFaixaEtariaDe").Value, "##0", 0, 0) & "-" & rst1("nrFaixaEtariaAte").Value _
                                                                            & If(Val(rst1("nrFaixaEtariaAte").Value) = 1, " ano", " anos")

                    End If

                    rst1.Close()

                    rst.MoveNext()

                End While

                ' Sets the grid to the loaded rows, then RowInsert appends the blank row for new
                ' entries. With rows found, Grava updates rather than inserts the header, and
                ' deleting is enabled by permission.
                trgFicha.Rows = UBound6(glfTabFicha, 1)

                trgFicha_RowInsert(UBound6(glfTabFicha, 1) + 1)

                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)

                glfInclui = False

            Else

                ' With no saved rows, the grid holds one blank row.
                trgFicha_RowInsert(1)

                trgFicha.Rows = UBound6(glfTabFicha, 1)

            End If

            SomaGrid()

            'Calcular verbas de empresa, funcionario e inscrição
            wverbaBaseFuncionario = ""

            wsql = String.Format("SELECT *
                    FROM VERBA
                    WHERE cdVerba = {0}", glfCdVerbaBaseFuncionario)

            If Not supCreateRecordset(wsql, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rst) Then

                Exit Sub
            End If

            Dim wbusca As String = ""
            Dim wvirgula As Short
            Dim wverba As String
            If Not rst.EOF Then
                If rst("TpCategoria").Value = "F" Then
                    If Not supCreateRecordset("SELECT * FROM Formula WHERE cdFormula = " & rst("cdFormula").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, glbPlataforma, rst) Then

                        Exit Sub
                    End If
                    If Not rst.EOF Then

                        wbusca = rst("dsComposicaoFormula").Value

                        While Len6(wbusca) > 5
                            wvirgula = InStr(1, wbusca, "VM")
                            If wvirgula > 0 Then
                                wbusca = Mid(wbusca, wvirgula)
                                wverba = CShort(Mid(wbusca, 3, 4))
                                If Trim(wverbaBaseFuncionario) = "" Then
                                    wverbaBaseFuncionario = wverbaBaseFuncionario & wverba
                                Else
                                    wverbaBaseFuncionario = wverbaBaseFuncionario & "," & wverba
                                End If

                            End If

                            wbusca = Mid(wbusca, 7)
                        End While

                    End If
                End If
            End If

            wverbaBaseEmpresa = ""
            wsql = String.Format("SELECT *
                    FROM VERBA
                    WHERE cdVerba = {0}", glfCdVerbaBaseEmpresa)

            If Not supCreateRecordset(wsql, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rst) Then

                Exit Sub

            End If

            wbusca = ""
            If Not rst.EOF Then
                If rst("TpCategoria").Value = "F" Then
                    If Not supCreateRecordset("SELECT * FROM Formula WHERE cdFormula = " & rst("cdFormula").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, glbPlataforma, rst) Then
                        Exit Sub
                    End If
                    If Not rst.EOF Then
                        wbusca = rst("dsComposicaoFormula").Value
                        While Len6(wbusca) > 5
                            wvirgula = InStr(1, wbusca, "VM")
                            If wvirgula > 0 Then
                                wbusca = Mid(wbusca, wvirgula)
                                wverba = CShort(Mid(wbusca, 3, 4))
                                If Trim(wverbaBaseEmpresa) = "" Then
                                    wverbaBaseEmpresa = wverbaBaseEmpresa & wverba
                                Else
                                    wverbaBaseEmpresa = wverbaBaseEmpresa & "," & wverba
                                End If
                            End If
                            wbusca = Mid(wbusca, 7)
                        End While
                    End If
                End If
            End If
            wverbaDifBaseFunc = ""

            wsql = String.Format("SELECT *
                    FROM VERBA
                    WHERE cdVerba = {0}", glfCdVerbaDifBaseFuncionario)

            If Not supCreateRecordset(wsql, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rst) Then

                Exit Sub
            End If

            wbusca = ""
            Dim wvirgula1 As Short
            Dim wverba1 As String
            Dim wbusca1 As String
            If Not rst.EOF Then
                If rst("TpCategoria").Value = "F" Then
                    If Not supCreateRecordset("SELECT * FROM Formula WHERE cdFormula = " & rst("cdFormula").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, glbPlataforma, rst) Then
                        Exit Sub
                    End If
                    If Not rst.EOF Then
                        wbusca1 = rst("dsComposicaoFormula").Value
                        While Len6(wbusca1) > 5
                            wvirgula1 = InStr(1, wbusca1, "VM")
                            If wvirgula1 > 0 Then
                                wbusca1 = Mid(wbusca1, wvirgula1)
                                wverba1 = CShort(Mid(wbusca1, 3, 4))
                                If Trim(wverbaDifBaseFunc) = "" Then
                                    wverbaDifBaseFunc = wverbaDifBaseFunc & wverba1
                                Else
                                    wverbaDifBaseFunc = wverbaDifBaseFunc & "," & wverba1
                                End If
                            End If
                            wbusca1 = Mid(wbusca1, 7)
                        End While
                    End If
                End If
            End If
            Dim tpRegIrf As String
            Dim wimpreposto As Boolean = False
            ' Runs at most twice. The first pass reads calculation types 9, 6 and 7 and sets
            ' wimpreposto. If all three totals are zero, a second pass reads types 1 and 2 and
            ' clears wimpreposto, which ends the loop.
            Do

                wsql = "Select * from fichafinanceira "
                wsql = wsql & "   WHERE FichaFinanceira.cdVerba in ("
                ' The IN list uses the expanded list or the plain code for the company base,
                ' employee base and difference, plus the age-band and enrolment codes when
                ' nonzero.
                If wverbaBaseEmpresa <> "" Then
                    wsql = wsql & wverbaBaseEmpresa
                Else
                    wsql = wsql & CStr(glfCdVerbaBaseEmpresa)
                End If

                If wverbaBaseFuncionario <> "" Then
                    wsql = wsql & String.Format("   , {0}", wverbaBaseFuncionario)
                Else
                    wsql = wsql & String.Format("   , {0}", glfCdVerbaBaseFuncionario)
                End If

                If wverbaDifBaseFunc <> "" Then
                    wsql = wsql & String.Format("   , {0}", wverbaDifBaseFunc)
                Else
                    wsql = wsql & String.Format("   , {0}", glfCdVerbaDifBaseFuncionario)
                End If

                If Val(glfCdVerbaBaseFaixaPart) <> 0 Then
                    wsql = wsql & String.Format("   , {0}", glfCdVerbaBaseFaixaPart)
                End If

                If Val(glfCdVerbaInscricaoFuncionario) <> 0 Then
                    wsql = wsql & String.Format("   , {0}", glfCdVerbaInscricaoFuncionario)
                End If

                wsql = wsql & "    )"

                tpRegIrf = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")

                ' Regime "M" matches the competence month. Regime "C" matches payment dates: on
                ' the first pass the month after the chosen one, on the second pass the year of
                ' that following month with the chosen month.
                If tpRegIrf = "M" Then
                    wsql = wsql & String.Format("   AND ( Year(FichaFinanceira.dtCompetencia) = {0} AND Month(FichaFinanceira.DtCompetencia) = {1})", Year(Format6("01/" & mskMesAno.FormattedText, "DD/MM/YYYY", 0, 0)), Month(Format6("01/" & mskMesAno.FormattedText, "DD/MM/YYYY", 0, 0)))
                ElseIf tpRegIrf = "C" Then
                    If Not wimpreposto Then
                        wsql = wsql & String.Format("   AND ( Year(FichaFinanceira.dtPagamento) = {0} AND Month(FichaFinanceira.dtPagamento) = {1})", Year(DateAdd6("M", 1, mskMesAno.FormattedText)), Month(DateAdd6("M", 1, mskMesAno.FormattedText)))
                    Else
                        wsql = wsql & String.Format("   AND ( Year(FichaFinanceira.dtPagamento) = {0} AND Month(FichaFinanceira.dtPagamento) = {1})", Year(DateAdd6("M", 1, mskMesAno.FormattedText)), Month(CDate(mskMesAno.FormattedText)))
                    End If
                End If

                ' On the first pass under regime "C", only entries whose competence month differs
                ' from their payment month count.
                If Not wimpreposto Then
                    wsql = wsql & " and (FichaFinanceira.tpCalculo in ( 9, 6,7) )"
                    If tpRegIrf = "C" Then
                        wsql = wsql & " and ( MONTH(FichaFinanceira.dtCompetencia) <> " & _
                                        " MONTH(fichafinanceira.dtPagamento) )"
                    End If
                    wimpreposto = True
                Else
                    wsql = wsql & "   AND (  FichaFinanceira.tpCalculo = 1 or " & _
                                         " FichaFinanceira.tpCalculo = 2 )"
                    wimpreposto = False

                End If

                wsql = wsql & "   AND FichaFinanceira.sqHabilitacao > 0 "
                wsql = wsql & String.Format("   AND FichaFinanceira.cdMatricula = {0}", Val(SelecaoFuncionario.Matricula))
                wsql = wsql & String.Format("   AND FichaFinanceira.sqContrato = {0}", SelecaoFuncionario.Contrato)

                If Not supCreateRecordset(wsql, 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
                glbPlataforma, rst1) Then
                    Exit Sub
                End If
                ' The labels and totals restart at zero on each pass, so the shown values come
                ' from the last pass.
                lblvlEmpresa.Caption = "0,00"
                lblvlFuncionario.Caption = "0,00"
                lblvlInscricao.Caption = "0,00"
                wtotalBase1 = CDec(0)
                wtotalEmpresa = CDec(0)
                wtotalFuncionario = CDec(0)
                Dim vverba As Object

                If Not rst1.EOF Then

                    While Not rst1.EOF

                        vverba = rst1("cdVerba").Value

                        ' The company base code adds to the company total, the employee base code
                        ' to the employee total, and the enrolment code to the total shown in
                        ' lblvlInscricao. Codes in the employee-base and difference lists add to
                        ' the employee total, and those in the company-base list to the company
                        ' total.
                        Select Case vverba
                            Case glfCdVerbaBaseEmpresa
                                wtotalEmpresa = wtotalEmpresa + rst1("vlMensal").Value
                            Case glfCdVerbaBaseFuncionario
                                wtotalFuncionario = wtotalFuncionario + rst1("vlMensal").Value
                            Case glfCdVerbaInscricaoFuncionario
                                wtotalBase1 = wtotalBase1 + rst1("vlMensal").Value
                        End Select
                        If InStr(1, wverbaBaseFuncionario, rst1("cdVerba").Value) Then
                            wtotalFuncionario = wtotalFuncionario + rst1("vlMensal").Value
                        End If
                        If InStr(1, wverbaDifBaseFunc, rst1("cdVerba").Value) Then
                            wtotalFuncionario = wtotalFuncionario + rst1("vlMensal").Value
                        End If
                        If InStr(1, wverbaBaseEmpresa, rst1("cdVerba").Value) Then
                            wtotalEmpresa = wtotalEmpresa + rst1("vlMensal").Value
                        End If
                        rst1.MoveNext()
                    End While

                End If
            Loop While wimpreposto And wtotalEmpresa = 0 And wtotalFuncionario = 0 And wtotalBase1 = 0

            lblvlEmpresa.Caption = Format6(wtotalEmpresa, "#####0.00", 0, 0)
            lblvlFuncionario.Caption = Format6(wtotalFuncionario, "#####0.00", 0, 0)
            lblvlInscricao.Caption = Format6(wtotalBase1, "#####0.00", 0, 0)

            ' Locks the operator, so the loaded statement's key changes only through the month
            ' field or by clearing the form.
            mskcdOperadora.Enabled = False

            ' Lê data do pagamento da ficha financeira

            wsql = String.Format("SELECT DISTINCT FF.dtPagamento
                    FROM FichaFinanceiraPlanoSaude FP, FichaFinanceira FF
                    WHERE FP.cdMatricula = {0}
                        AND FP.sqContrato = {1}
                        AND FP.cdmatricula = FF.cdMatricula
                        AND FP.dtMesAno = FF.dtCompetencia
                        AND FP.dtMesAno = #{2}#
                        AND FF.tpCalculo = 9", Val(SelecaoFuncionario.Matricula), _
                                                   SelecaoFuncionario.Contrato, _
                                                   Format6("01/" & mskMesAno.FormattedText, "MM/DD/YYYY", 0, 0))

            If Not supCreateRecordset(wsql, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rst) Then
                Exit Sub
            End If

            If rst.EOF Then
                lblDataPagamento.Caption = ""
            Else
                lblDataPagamento.Caption = rst("DtPagamento").Value
            End If

            ' For months after glfExercicio_2 with payroll movement, a closed calculation blocks
            ' both saving and deleting.
            If Year(CDate6("01/" & mskMesAno.FormattedText)) > glfExercicio_2 Then
                If VerificaDataMovimentoFolha("01/" & mskMesAno.FormattedText, "01/" & mskMesAno.FormattedText) Then
                    If VerificaCalculoFechado(0, 9) Then
                        supSMsgBox("Não é possível gravar a alteração do beneficiário, pois o cálculo da competência " & mskMesAno.FormattedText & " já está fechado.", vbExclamation)
                        sbbButtonBar.Buttons.Item("Grava").Enabled = False
                        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                    End If
                End If
            End If

        Catch ex As Exception

        Finally
            If TypeOf rst Is DAORecordset Then
                rst.Close()

            End If

            If TypeOf rst1 Is DAORecordset Then
                rst1.Close()

            End If

            If TypeOf rs2 Is DAORecordset Then
                rs2.Close()

            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns False and clears glfTemBuscaRegistro; both callers enable "Carga Inicial" on False.
    ''' </summary>
    Private Function funBuscaRegistro() As Boolean

        funBuscaRegistro = False

        glfTemBuscaRegistro = False

    End Function

    ''' <summary>
    ''' True when the registration and contract have at least one header row in
    ''' FichaFinanceiraPlanoSaude; False when the query fails or no row exists. After a successful
    ''' query the result is also kept in glfTemBuscaRegistroFuncionario.
    ''' </summary>
    Private Function funBuscaRegistroMatricula(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Boolean

        Dim rstTemp As DAORecordset

        Try

            funBuscaRegistroMatricula = True


            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                    FROM FichaFinanceiraPlanoSaude
                    WHERE cdmatricula = {0}
                        AND sqContrato = {1}", parCdMatricula, parSqContrato), 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sulConsulta, _
            glbPlataforma, rstTemp) Then

                funBuscaRegistroMatricula = False
                Exit Function
            End If

            If rstTemp.EOF Then
                funBuscaRegistroMatricula = False
            End If

            glfTemBuscaRegistroFuncionario = funBuscaRegistroMatricula

        Finally
            If TypeOf rstTemp Is DAORecordset Then
                rstTemp.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Recomputes the three total labels from the non-blank grid rows. The company total sums
    ''' campo7 and the enrolment total campo9. The employee total sums campo8 plus the INSS
    ''' (campo10) and expense (campo11) amounts.
    ''' </summary>
    Private Sub SomaGrid()

        Dim wtotalEmpresa As Decimal = CDec(0)

        Dim wtotalFuncionario As Decimal = CDec(0)

        Dim wtotalInscricao As Decimal = CDec(0)

        Dim wcont As Short

        For wcont = 1 To UBound6(glfTabFicha, 1)

            If Trim(glfTabFicha(wcont).campo1) <> "" Then

                If Trim(glfTabFicha(wcont).campo7) <> "" Then

                    ' Commas become dots because Val reads only "." as the decimal separator, so
                    ' "12,50" is summed as 12.5.
                    wtotalEmpresa = wtotalEmpresa + Val(Replace(glfTabFicha(wcont).campo7, ",", "."))

                End If

                If Trim(glfTabFicha(wcont).campo9) <> "" Then

                    wtotalInscricao = wtotalInscricao + Val(Replace(glfTabFicha(wcont).campo9, ",", "."))

                End If

                If Trim(glfTabFicha(wcont).campo8) <> "" Then

                    wtotalFuncionario = wtotalFuncionario + Val(Replace(glfTabFicha(wcont).campo8, ",", "."))

                End If

                If Trim(glfTabFicha(wcont).campo11) <> "" Then

                    wtotalFuncionario = wtotalFuncionario + Val(Replace(glfTabFicha(wcont).campo11, ",", "."))

                End If

                If Trim(glfTabFicha(wcont).campo10) <> "" Then

                    wtotalFuncionario = wtotalFuncionario + Val(Replace(glfTabFicha(wcont).campo10, ",", "."))

                End If

            End If

        Next wcont

        ' The labels use grouped format "###,##0.00".
        lblTotalInscricao.Caption = Format6(wtotalInscricao, "###,##0.00", 0, 0)

        lblTotalEmpresa.Caption = Format6(wtotalEmpresa, "###,##0.00", 0, 0)

        lblTotalFuncionario.Caption = Format6(wtotalFuncionario, "###,##0.00", 0, 0)

    End Sub

    ''' <summary>
    ''' After an employee is picked, "Carga Inicial" is enabled when that registration and contract
    ''' have no plan statement yet.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not funBuscaRegistroMatricula(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato) Then
            sbbButtonBar.Buttons("Carga Inicial").Enabled = True
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Releases the employee picker when the form closes.
    ''' </summary>
    Sub Form_Unload(ByRef value As Short)

        ' Procedimentos a serem realizados quando o formulário for destruído
        SelecaoFuncionario.Finalize()

    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
