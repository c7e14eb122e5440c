' Drives a payroll provision run for 13th-salary and vacation provisions, with helpers that read
' stored amounts from the FichaFinanceira, PeriodoAquisicaoProvisao and
' Periodo13sAquisicaoProvisao tables. The button bar sends Calcula to Executa, which checks the
' start month, resets module-level accumulators, opens CritProv.txt and runs the 13th-salary
' and/or vacation updates chosen by the two check boxes. sbbButtonBar_Exclui calls the same update
' routines with locExcluiProvisão set to -1 and then deletes orphaned vacation provision rows.
' Each lookup builds its query in glbSQL and reads the shared glbSnapShot, closing it after
' reading so the next query can reuse it.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrProvisao
    Inherits SUControlador

    ''' <summary>
    ''' Made visible only while Executa runs; clicking it sets glbRelatorioCancelado, which Executa
    ''' checks before the vacation step.
    ''' </summary>
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    ''' <summary>
    ''' These two boxes decide which provisions Executa and sbbButtonBar_Exclui process;
    ''' sbbButtonBar_Limpa checks both.
    ''' </summary>
    Public WithEvents chkProvisaoFerias As SUControls.ISUCheckBox
    Public WithEvents chkProvisao13 As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Returns one column of the matching FichaFinanceira row, chosen by PTipoValor: QI qtIntegral,
    ''' QM qtMensal, VI vlIntegral, VM vlMensal, BC vlBaseCalculo, VC vlComplemento. Returns 0 when
    ''' the query fails, no row matches or the code is unknown. As a side effect it stores the row's
    ''' payment date in glcDtPagto.
    ''' </summary>
    Private Function BuscaValorFicha(pInRetificacao, PTipoValor, pcdMatricula, psqContrato, PData, PtpCalculo, PsqHabilitacao, PVerba, PFicha) As Double


        BuscaValorFicha = 0
        ' Moves the date to day 1 of its month so it matches dtCompetencia, e.g. the 17th of March
        ' becomes the 1st of March; the #mm/dd/yyyy# literal below is month-first.
        PData = Format6("01/" & Month(PData) & "/" & Year(PData), "dd/mm/yyyy")
        glbSQL = "Select vlComplemento,vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, dtPagamento from FichaFinanceira "
        glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & "    and sqContrato = " & psqContrato & ")"
        glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "   and (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")"
        glbSQL = glbSQL & "   and cdVerba = " & PVerba & " and inRetificacao = '" & pInRetificacao & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            Select Case PTipoValor
                Case "QI" : BuscaValorFicha = glbSnapShot![qtIntegral].Value
                Case "QM" : BuscaValorFicha = glbSnapShot![qtMensal].Value
                Case "VI" : BuscaValorFicha = glbSnapShot![vlIntegral].Value
                Case "VM" : BuscaValorFicha = glbSnapShot![vlMensal].Value
                Case "BC" : BuscaValorFicha = glbSnapShot![vlBaseCalculo].Value
                ' vlComplemento is read only when numeric, so a null value leaves the result at 0.
                Case "VC" : If IsNumeric6(glbSnapShot![vlComplemento].Value) Then BuscaValorFicha = glbSnapShot![vlComplemento].Value
            End Select
            ' Set for any found row, whatever PTipoValor was.
            glcDtPagto = glbSnapShot![DtPagamento].Value
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Sums PCampo over every provision row of this acquisition period dated strictly before
    ''' PDtProvisao, e.g. earlier rows of 100 and 150 give 250. Gives 0 when there are no rows or
    ''' the query fails.
    ''' </summary>
    Private Function BuscaValorPagoProvFer(PMatricula, PContrato, pNrPeriodo, PdtInicioPeriodo, PDtProvisao, PCampo) As Double
        Dim valor As Double
        glbSQL = "Select * from PeriodoAquisicaoProvisao"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & "   and sqContrato =" & PContrato
        glbSQL = glbSQL & "   and nrPeriodo =" & pNrPeriodo
        glbSQL = glbSQL & "   and dtInicioPeriodo =#" & Format6(PdtInicioPeriodo, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "   and dtProvisao < #" & Format6(PDtProvisao, "mm/dd/yyyy") & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
            Exit Function
        End If
        Do While Not glbSnapShot.EOF
            valor += glbSnapShot(PCampo).Value
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        BuscaValorPagoProvFer = valor
    End Function

    ''' <summary>
    ''' Reads PCampo from the 13th-salary provision of PData's year dated exactly PData; if none
    ''' exists it retries with the last day of that month. Gives 0 when neither row exists.
    ''' </summary>
    Private Function BuscaValorProvAnt13(PMatricula, PContrato, PData, PCampo) As Double

        glbSQL = "Select * from Periodo13sAquisicaoProvisao"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & "   and sqContrato =" & PContrato
        glbSQL = glbSQL & "   and nrAnoPeriodo =" & Year(PData)
        glbSQL = glbSQL & "   and dtProvisao =#" & Format6(PData, "mm/dd/yyyy") & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
            Exit Function
        End If
        ' Set only after the first query succeeds; on failure the function returns the Double
        ' default 0.
        BuscaValorProvAnt13 = 0

        If Not glbSnapShot.EOF Then
            BuscaValorProvAnt13 = glbSnapShot(PCampo).Value
        Else
            ' Closed before the second query because supCreateRecordset reuses glbSnapShot.
            glbSnapShot.Close()
            glbSQL = "Select * from Periodo13sAquisicaoProvisao"
            glbSQL = glbSQL & " where cdMatricula =" & PMatricula
            glbSQL = glbSQL & "   and sqContrato =" & PContrato
            glbSQL = glbSQL & "   and nrAnoPeriodo =" & Year(PData)
            ' One month ahead minus one day: the 1st of April gives the 30th of April.
            glbSQL = glbSQL & "   and dtProvisao =#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                BuscaValorProvAnt13 = glbSnapShot(PCampo).Value
            End If
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns PCampo from the single vacation provision row dated exactly PDtProvisao, unlike
    ''' BuscaValorPagoProvFer, which sums earlier rows; 0 if the row is missing.
    ''' </summary>
    Private Function BuscaValorProvAntFer(PMatricula, PContrato, pNrPeriodo, PdtInicioPeriodo, PDtProvisao, PCampo) As Double
        glbSQL = "Select * from PeriodoAquisicaoProvisao"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & "   and sqContrato =" & PContrato
        glbSQL = glbSQL & "   and nrPeriodo =" & pNrPeriodo
        glbSQL = glbSQL & "   and dtInicioPeriodo =#" & Format6(PdtInicioPeriodo, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "   and dtProvisao =#" & Format6(PDtProvisao, "mm/dd/yyyy") & "#"
        Dim SaldoAnt As Double
        Dim SaldoAntAux As Double
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            SaldoAntAux = glbSnapShot(PCampo).Value
        End If
        glbSnapShot.Close()
        SaldoAnt = SaldoAntAux
        BuscaValorProvAntFer = SaldoAnt
    End Function

    ''' <summary>
    ''' Only raises the flag; the running work is what reacts to it.
    ''' </summary>
    Private Sub Cancela()
        glbRelatorioCancelado = True
    End Sub

    Private Sub Executa()
        On Error GoTo TrataErro

        ' mskDtDe holds mm/yyyy, so the "01/" prefix makes the first day of the month; the run
        ' stops if CalculoFechado rejects it.
        If Not CalculoFechado("01/" & Me.mskDtDe.FormattedText, 9) Then
            Exit Sub
        End If

        glfinFL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = False
        glfvlBaseFerias = 0

        ' Marks a run in progress until the Final block clears it.
        LocCalculando = True
        cmdCancela.Visible = True
        If supAmbienteDesktop() Then
            pnlExecucao.Visible = True
            pnlExecucao.Caption = "Aguarde Processando..."
            pnlExecucao.Refresh()
        End If


        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Exclui sets this to -1 before calling the same update routines, so a calculation run
        ' forces it back to 0.
        locExcluiProvisão = 0

        Dim Tempo As Date = Now
        ' The months are compared as mm/yyyy. When the start month is the provision start, the
        ' user must confirm rebuilding the opening balance and periods; No jumps to Final and
        ' skips both updates.
        If Format6(LocdtInicioProvisao, "mm/yyyy") = Format6("01/" & mskDtDe.FormattedText, "mm/yyyy") Then
            If supFMsgBox("A Data(De) Selecionada é a Data de Início da Provisão, Será Atualizado o" & Chr(13) &
             "Saldo Anterior e os Períodos de 13º Slr. e Férias desde o Início do Período Aquisitivo," & Chr(13) &
             "Confirma Atualização? ", vbQuestion + vbYesNo) = vbNo Then
                GoTo Final
            End If
        End If


        ' Zeroes the employer contribution accumulators and FPAS markers, so values from an
        ' earlier run in this form don't carry over.
        locInssEmpresa = 0
        locSatEmpresa = 0
        locInssEmpCConvenio = 0
        locInssEmpSConvenio = 0
        locInssEmpresaSat = 0

        locInssComConvenio = 0
        locInssSemConvenio = 0

        loccdInstalacaoFPASAux = -1
        loccdInstalacaoFPAS = 0

        Dim NArq As Short
        'Controle de arquivo para as criticas
        NArq = FreeFile6()
        ' Output mode overwrites the company's CritProv.txt on each run; VerificaCriticas runs
        ' only after it is closed.
        FileOpen6(NArq, RetornaDiretorioEmpresa() & "\CritProv.txt", OpenMode.Output)

        If chkProvisaoFerias.Value = CheckBoxConstants.vbChecked And Not glbRelatorioCancelado Then
            ' Any answer but Yes sets locSelecionaTodos to -1; Yes leaves its current value.
            If supFMsgBox("Deseja calcular somente as matrículas sem o cálculo de Provisão de Férias?", vbQuestion + vbYesNo) <> vbYes Then
                locSelecionaTodos = -1
            End If
        End If

        '13
        If chkProvisao13.Value = CheckBoxConstants.vbChecked Then
            AtualizaProvisao13s()
        End If

        'FERIAS
        If chkProvisaoFerias.Value = CheckBoxConstants.vbChecked And Not glbRelatorioCancelado Then
            ' Vacation periods are updated before the provisions computed from them.
            AtualizaPeriodosFerias()
            AtualizaProvisaoFerias()
        End If

Final:
        If supAmbienteDesktop() Then
            ' Elapsed time is the difference of the two dates as doubles, shown as HH:MM:SS.
            pnlExecucao.Caption = "Fim do Processo - Tempo de Execução => " & Format6(VB6Support.DateToDouble6(Now) - VB6Support.DateToDouble6(Tempo), "HH:MM:SS")
        End If

        FileClose6(NArq)

        VerificaCriticas()

        LocCalculando = False
        cmdCancela.Visible = False
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                FileClose6(1)
                Exit Sub

        End Select

TrataErro:
        ' On an error the criticism file is closed and the default pointer restored.
        FileClose6(NArq)
        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Returns the stored NrDiasAdquiridos only when both suspension dates are valid and equal and
    ''' dtFimPeriodo is earlier than dtInicioPeriodo plus (pNrDias − 1) months. Otherwise it
    ''' prorates the entitlement: NrDiasFeriasDireito / PqtMeses * PMesesProvisao, e.g. 30 / 12 * 5
    ''' = 12.5.
    ''' </summary>
    Public Function funBuscaDiasAdquiridos(pSnapshot As DAORecordset, pNrDias As Short, PqtMeses As Short, PMesesProvisao As Short) As Double
        If IsDate6(pSnapshot![DtFimSuspensao].Value) And IsDate6(pSnapshot![DtInicioSuspensao].Value) Then

            If pSnapshot![DtFimSuspensao].Value = pSnapshot![DtInicioSuspensao].Value Then
                ' yyyy/mm/dd strings sort in date order, so this text comparison works as a date
                ' comparison.
                If Format6(pSnapshot![dtFimPeriodo].Value, "yyyy/mm/dd") < Format6(DateAdd6("M", -1, DateAdd6("M", pNrDias, pSnapshot![dtInicioPeriodo].Value)), "yyyy/mm/dd") Then
                    funBuscaDiasAdquiridos = pSnapshot![NrDiasAdquiridos].Value
                End If
            End If
        End If
        ' Also catches a stored NrDiasAdquiridos of 0, which falls back to the prorated value.
        If funBuscaDiasAdquiridos = 0 Then
            funBuscaDiasAdquiridos = (pSnapshot![NrDiasFeriasDireito].Value / PqtMeses) * PMesesProvisao
        End If


    End Function

    Public Sub cmdCancela_Click()
        Try

            Call Cancela()

        Catch Exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Yes to the first question jumps straight to the orphan cleanup. Otherwise No to the second
    ''' ends the routine, and Yes runs the update routines with locExcluiProvisão = -1. The vacation
    ''' branch there skips AtualizaPeriodosFerias.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim Tempo As Object = Nothing
        If supAmbienteDesktop() Then
            pnlExecucao.Visible = True
            pnlExecucao.Caption = "Aguarde Processando..."
            pnlExecucao.Refresh()
        End If
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        On Error GoTo TrataErro

        Tempo = TimeOfDay
        If supFMsgBox("Deseja excluir somente os periodos inválidos?", vbQuestion + vbYesNo) = vbYes Then
            GoTo ExcluiInvalidos
        End If

        If supFMsgBox("Confirma exclusão da Provisão sem recalcular?", vbQuestion + vbYesNo) = vbNo Then
            GoTo Final
        End If

        locExcluiProvisão = -1
        If chkProvisao13.Value = CheckBoxConstants.vbChecked Then
            AtualizaProvisao13s()
        End If
        'FERIAS
        If chkProvisaoFerias.Value = CheckBoxConstants.vbChecked Then
            AtualizaProvisaoFerias()
        End If

ExcluiInvalidos:
        ' The cleanup needs the Exclui permission on the button bar menu.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub
        supBeginTrans()
        ' Deletes vacation provision rows whose matrícula, contract, period number and start date
        ' match no PeriodoAquisicao row. The commit happens only if the statement runs.
        glbSQL = "Delete FROM PeriodoAquisicaoProvisao"
        glbSQL = glbSQL & " WHERE not exists(Select * from PeriodoAquisicao"
        glbSQL = glbSQL & "    where PeriodoAquisicao.cdMatricula = PeriodoAquisicaoProvisao.cdMatricula"
        glbSQL = glbSQL & "      and PeriodoAquisicao.sqContrato = PeriodoAquisicaoProvisao.sqContrato"
        glbSQL = glbSQL & "      and PeriodoAquisicao.nrPeriodo = PeriodoAquisicaoProvisao.nrPeriodo"
        glbSQL = glbSQL & "      and PeriodoAquisicao.dtInicioPeriodo = PeriodoAquisicaoProvisao.dtInicioPeriodo)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma) Then Exit Sub
        supCommitTrans()

Final:
        ' Puts the shared flag back to its calculation value.
        locExcluiProvisão = 0

        If supAmbienteDesktop() Then
            pnlExecucao.Caption = "Fim do Processo - Tempo de Execução => " & Format6(VB6Support.DateToDouble6(TimeOfDay) - VB6Support.DateToDouble6(Tempo), "HH:MM:SS")
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                FileClose6(1)
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Sends Calcula to Executa and Seleciona to cmdSeleciona_Click, then restores the pointer;
    ''' exceptions are shown as a translated error message.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento

                Case "Calcula"

                    Call Executa()

                Case "Seleciona"

                    Call cmdSeleciona_Click()

            End Select

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch Exc As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Resets both month fields and the selection range to glbDtRef's month. When glbDtRef is the
    ''' 1st, dtAte becomes that month's last day. Both provision types are rechecked and focus goes
    ''' to chkProvisao13.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            mskDtDe.Text = Format6(glbDtRef, "mm/yyyy")
            mskdtAte.Text = Format6(glbDtRef, "mm/yyyy")
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
            chkProvisao13.Value = CheckBoxConstants.vbChecked
            chkProvisaoFerias.Value = CheckBoxConstants.vbChecked
            If supAmbienteDesktop() Then
                pnlExecucao.Visible = False
            End If
            supVoltaCampo(Me.chkProvisao13)

        Catch Exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
