' Part of the vacation-concession controller. It holds the controls the class reacts to and steps
' through an employee's acquisition periods (PeriodoAquisicao) for the current matricula and
' contract. It also resets the screen, checks interrupted-vacation balances, and deletes
' 13th-salary installments and temporary tables. The four navigation handlers follow one sequence:
' require a matricula, act only when the clicked button is the active control, lock navigation,
' load snpPeriodoAquisicao, copy the chosen period into mskNrPeriodo, enable Grava when no
' rescission date exists, call ObterSncFuncionario and then mostraFerias, and unlock navigation.
' They share glbSQL, snpPeriodoAquisicao, LoccdMatricula, mskSqContrato and mskNrPeriodo.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary

Partial Public Class clrConcessaoFerias
	Inherits SULibrary.SUControlador


#Region "Variáveis"
#End Region

       ''' <summary>
       ''' Declared WithEvents so the class can receive these controls' events; the four period
       ''' buttons at the end are always enabled or disabled together through
       ''' HabilitarDesabilitarNavegacao.
       ''' </summary>
       Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
       Public WithEvents mskDtInicioConcLot As ISUMask
       Public WithEvents mskDtFimConcLot As ISUMask
       Public WithEvents mskDtFimPeriodo As ISUMask
       Public WithEvents txtNmFuncionario As ISUMask
       Public WithEvents mskDtAdmissao As ISUMask
       Public WithEvents lblDsVinculoEmpresa As ISULabel
       Public WithEvents mskDtVenc As ISUMask
       Public WithEvents mskPrescricao As ISUMask
       Public WithEvents chkInPagtoFeriasDobro As ISUCheckBox
       Public WithEvents mskdtAfastamento As ISUMask
       Public WithEvents cmdPrimeiroPeriodo As ISUCommandButton
       Public WithEvents cmdPeriodoAnterior As ISUCommandButton
       Public WithEvents cmdProximoPeriodo As ISUCommandButton
       Public WithEvents cmdUltimoPeriodo As ISUCommandButton


       ''' <summary>
       ''' Verifica se o funcionário possui o mesmo total de dias interrompidos aqueles que
       ''' não foram modificados. 
       ''' </summary>
       Private Function PossuiSaldoFeriasInterrompidas() As Boolean

           ' Each PERIODOCONCESSAO row contributes its inclusive day count, so an interruption on
           ' day 10 with the concession ending on day 14 adds 14 - 10 + 1 = 5.
           Dim sql As String = "         SELECT SUM((DATEDIFF(d,dtInterrupcao, DtFimConcessao) + 1)) as DiasInterrompidos"
           Dim cntInterrupto As New SULibrary.clsContainer
           Dim DiasInterrompidos, DiasModificados As Short
           ' The function is declared Boolean but is assigned numbers; with Option Strict Off,
           ' zero becomes False and any other number becomes True.
           PossuiSaldoFeriasInterrompidas = 0

           sql = sql & "  FROM PERIODOCONCESSAO"
           sql = sql & " WHERE cdMatricula = " & LoccdMatricula
           sql = sql & "   AND sqContrato = " & Val(mskSqContrato.Text)
           cntInterrupto.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
           'conta os dias interrompidos

           DiasInterrompidos = cntInterrupto.Fields("DiasInterrompidos").AsInteger
           ' The container is emptied so the second query can reuse it without mixing in the first
           ' result.
           cntInterrupto.DeleteAll()

           ' A Short used as a condition, so this branch runs for any nonzero sum, negative
           ' included.
           If DiasInterrompidos Then
               'conta os dias modificados na interrupcao
               sql = "        SELECT SUM(nrDias) as nrDias "
               sql = sql & " FROM PERIODOCONCESSAOSEMREMUN "
               sql = sql & "WHERE cdMatricula = " & LoccdMatricula
               sql = sql & "  AND sqContrato = " & Val(mskSqContrato.Text)
               cntInterrupto.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
               DiasModificados = cntInterrupto.Fields("nrDias").AsInteger

               'verifica a quantidade de dias interrompidos em relação aos modificados
               PossuiSaldoFeriasInterrompidas = DiasInterrompidos - DiasModificados
           Else
               ' DiasInterrompidos is zero here, so the result is False.
               PossuiSaldoFeriasInterrompidas = DiasInterrompidos
           End If

       End Function


       Private Sub DestroiTabelaTemp(ByVal parnmTabela As String)

           ' The table name is concatenated unquoted, so parnmTabela must already be a valid SQL
           ' identifier.
           glbSQL = "Drop Table " & parnmTabela

           ' The outcome of the drop is not reported; a failure and a success both just leave the
           ' sub.
           If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
               Exit Sub
           End If

       End Sub


       Public Sub sbbButtonBar_Limpa()

           Try

               ' Raised before any control is reset; this sub never sets it back to False.
               locLimpando = True

               'Matriz que guardara os registros a serem gravados na tabela de afastamento 
               VB6ArrayMethods.Redim6(GlbProgramacaoFerias, 0, 0)
               VB6ArrayMethods.Redim6(glfProgramacaoFerias_Original, 0, 0)
               ReDim locConcessaoCalculada(0)

               ' Zero rows followed by a refresh empties the grid that displays
               ' GlbProgramacaoFerias.
               trgDataFerias.Rows = 0
               trgDataFerias.Refresh(0)
               chkHistoricos.Enabled = True

               chkHistoricos.Value = False

               ' Saving and deleting stay disabled until a new period is loaded; the navigation
               ' handlers re-enable Grava.
               sbbButtonBar.Buttons("Grava").Enabled = False
               sbbButtonBar.Buttons("Exclui").Enabled = False

               glfVinculoEmpregaticio = ""

               modCALCULO.glfdtFechamentoColetivo = ""

               glfObservacoes.FieldByName("rowField").AsInteger = 0
               ' #12:00:00 AM# is the default Date value, used here as the empty date.
               glfObservacoes.FieldByName("dtPeriodo").AsDate = #12:00:00 AM#
               glfObservacoes.FieldByName("dtConcessao").AsDate = #12:00:00 AM#
               glfObservacoes.FieldByName("nrPeriodo").AsInteger = 0
               glfObservacoes.FieldByName("cdMatricula").AsInteger = 0
               glfObservacoes.FieldByName("sqContrato").AsInteger = 0

               If optIndividual.Value Then
                   ' A disabled period field means a period is currently loaded. That period is
                   ' dropped by putting 0 back in the field, the form is cleared, focus returns to
                   ' the period field and the concession receipt is closed.
                   If Not mskNrPeriodo.Enabled Then
                       mskNrPeriodo.Text = "0"
                       mskNrPeriodo.Enabled = True
                       Limpa_form()
                       supVoltaCampo(mskNrPeriodo)
                       FinalizaReciboConcessao()
                   ElseIf txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                       txtNmFuncionario.Clear()
                       txtCdMatricula.Clear()
                       mskSqContrato.Clear()
                       mskDtAdmissao.Clear()
                       glbCdMatricula = ""
                       glbSqContrato = 0
                       GlbDarExitSub = ""
                       glbCdPessoa = 0
                       lblDsVinculoEmpresa.Caption = ""

                       txtNmFuncionario.Enabled = True
                       supVoltaCampo(txtNmFuncionario)

                   Else
                       mskNrPeriodo.Text = "0"
                       mskDtInicioPeriodo.Clear()
                       mskDtFimPeriodo.Clear()
                       mskDtVenc.Clear()
                       mskPrescricao.Clear()
                       lblDsVinculoEmpresa.Caption = ""

                       txtNmFuncionario.Enabled = True
                       txtCdMatricula.Enabled = True
                       CmdBotaoConsultaEspecifica.Enabled = True
                       supVoltaCampo(txtCdMatricula)
                   End If
               ElseIf optLotacao.Value Then
                   mskDtInicioConcLot.Clear()
                   mskDtFimConcLot.Clear()
                   mskDtPagamentoLot.Clear()
                   mskDtFolha.Clear()
                   lblDsVinculoEmpresa.Caption = ""

                   mskDiasFeriasLot.Text = "0"
                   mskDiasAbonoLot.Text = "0"
                   chkInPagtoFolha.Value = 0
                   optTransitaVerbasPgto.Value = False
                   optTransitaVerbasInicio.Value = False
                   chkinFechaPeriodo.Value = 0

                   chkinFeriasProporcional.Value = 0
                   chkinMediaProporcional.Value = 0
                   chkinPgtoMediaAbono.Value = 0
                   chkinPgtoVerbasFerias.Value = 0
                   chkInPagtoFeriasDobro.Value = 0

                   mskdtAfastamento.Clear()
                   mskdtFechamento.Clear()

                   supVoltaCampo(mskDiasFeriasLot)
               End If

           Catch ex As Exception
               ' Any exception raised during the reset goes to the shared error handler, so a
               ' partly cleared screen can remain.
               supTrataErro(Err, vbNullString)

           End Try

       End Sub

       ''' <summary>
       ''' Permite habilitar e desabilitar botões de navegação de período
       ''' </summary>
       ''' <param name="habDesb">1-Habilita 0-Desabilita</param>
       Private Sub HabilitarDesabilitarNavegacao(ByVal habDesb As Boolean)
           ' Called with False before each period query so a second click cannot start another
           ' load; every Exit Sub after that point calls it with True again.
           cmdPrimeiroPeriodo.Enabled = habDesb
           cmdPeriodoAnterior.Enabled = habDesb
           cmdProximoPeriodo.Enabled = habDesb
           cmdUltimoPeriodo.Enabled = habDesb
       End Sub

       Public Sub cmdPeriodoAnterior_Click()

           Try
               ' Every navigation handler queries by LoccdMatricula, so nothing runs until a
               ' matricula has been typed.
               If txtCdMatricula.Text = "" Then

                   supSMsgBox("Falta informar a matrícula com dígito.", vbExclamation)

                   supVoltaCampo(txtCdMatricula)
                   supSelecionaCampo(txtCdMatricula)
                   Exit Sub
               End If

               ' The handler acts only when this button is the form's active control; calling it
               ' in any other way does nothing.
               If Me.Form.ActiveControl6 Is cmdPeriodoAnterior Then
                   HabilitarDesabilitarNavegacao(False)

                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                   glbSQL = "SELECT cdTipoFerias, CdMatricula, SqContrato, NrPeriodo, DtInicioPeriodo, DtFimPeriodo, " &
                           " DtInicioSuspensao, DtFimSuspensao, NrDiasAdquiridos, NrDiasSaldoAquisicao, NrDiasFeriasDireito, NrDiasAbonoDireito,"

                   glbSQL = glbSQL & " NrDiasAusencia, NrDiasPerdeAusencia, NrDiasAfastamento, nrDiasPerdeAfastamento, NrDiasFeriasCalculadas, NrDiasAbonoCalculadas, NrDiasSaldoFeriasPeriodo, NrDiasSaldoAbonoPeriodo, NrDiasFeriasProgramadas,"

                   glbSQL = glbSQL & " NrDiasAbonoProgramadas, NrDiasAbonoAusencia, NrDiasAbonoAfastamento, vlBaseFeriasProv, vlProvFeriasMaisTerco, vlBaseMediaProv, dtUltimaProvisao, vlProvFerAdqAnt, vlProvFerAdqAntFGTS, vlProvFerAdqAntINSS,"

                   glbSQL = glbSQL & " vlProvFerPerdAnt, vlProvFerAdqAno, vlProvFerAdqAnoFGTS, vlProvFerAdqAnoINSS, vlProvFerAdqMes, vlProvFerAdqMesFGTS, vlProvFerAdqMesINSS, vlProvFerPerdAno, vlProvFerPerdMes, vlProvFerGozMes, vlProvFerGozMesFGTS,"

                   glbSQL = glbSQL & " vlProvFerGozMesINSS, inSituacaoOrigem, nrDiasSaldoSemRemuner, dtPrescricao, nrSaldoPrescritoAquisicao, nrSaldoPrescritoPeriodo"

                   ' Only periods numbered below the current one are read, with the highest first,
                   ' so the first row is the immediately preceding period.
                   glbSQL = glbSQL & " FROM PeriodoAquisicao where CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskSqContrato.Text) & " and nrPeriodo <" & Val(mskNrPeriodo.Text) & " order by nrPeriodo DESC"

                   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoAquisicao) Then
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   ' When no earlier period exists, the handler restores the cursor and buttons
                   ' and leaves without a message, unlike the first/last handlers.
                   If snpPeriodoAquisicao.EOF Then
                       VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   ' A "0" period means nothing is loaded, so the cursor goes to the last row,
                   ' which is the lowest period number because of the DESC order.
                   If mskNrPeriodo.Text = "0" Then
                       snpPeriodoAquisicao.MoveLast(0)
                   Else
                       ' From the first row, MovePrevious reaches BOF and the check below returns
                       ' the cursor to the first row. For example, with period 3 shown and rows 2
                       ' and 1, the cursor ends on period 2.
                       snpPeriodoAquisicao.MovePrevious()
                   End If

                   If snpPeriodoAquisicao.BOF Then
                       snpPeriodoAquisicao.MoveFirst()
                   End If


                   mskNrPeriodo.Text = snpPeriodoAquisicao("NrPeriodo").Value
                   mskDtInicioPeriodo.Text = snpPeriodoAquisicao("dtInicioPeriodo").Value

                   ' Grava is recalculated only for employees whose rescission lookup does not
                   ' return a date; for rescinded employees its current state is left unchanged.
                   If Not VB6Methods.IsDate6(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao")) Then

                       sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                   End If

                   ' Both period fields are filled before these two calls run, and the calls
                   ' always run in this order.
                   ObterSncFuncionario()

                   Call mostraFerias()

                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                   HabilitarDesabilitarNavegacao(True)

               End If

           Catch ex As Exception
               supTrataErro(Err, vbNullString)

           End Try

       End Sub

       Public Sub cmdPrimeiroPeriodo_Click()

           Try
               If txtCdMatricula.Text = "" Then

                   supSMsgBox("Falta informar a matrícula com dígito.", vbExclamation)

                   supVoltaCampo(txtCdMatricula)
                   supSelecionaCampo(txtCdMatricula)

                   Exit Sub
               End If

               If Me.Form.ActiveControl6 Is cmdPrimeiroPeriodo Then
                   HabilitarDesabilitarNavegacao(False)

                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                   ' TOP 1 with ascending order returns only the lowest period number of the
                   ' matricula and contract.
                   glbSQL = "SELECT top 1 * from PeriodoAquisicao where CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskSqContrato.Text) & " order by NrPeriodo "

                   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoAquisicao) Then
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   ' An employee with no acquisition periods gets the "Tabela vazia." warning
                   ' instead of a silent return.
                   If snpPeriodoAquisicao.RecordCount = 0 Then
                       supSMsgBox("Tabela vazia.", vbExclamation)
                       VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   snpPeriodoAquisicao.MoveFirst()

                   ' Unlike the previous and next handlers, only the period number is copied here;
                   ' mskDtInicioPeriodo keeps its earlier contents.
                   mskNrPeriodo.Text = snpPeriodoAquisicao("NrPeriodo").Value

                   If Not VB6Methods.IsDate6(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao")) Then

                       sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                   End If

                   ObterSncFuncionario()

                   Call mostraFerias()

                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                   HabilitarDesabilitarNavegacao(True)

               End If

           Catch ex As Exception
               supTrataErro(Err, vbNullString)

           End Try

       End Sub

       Public Sub cmdProximoPeriodo_Click()
           Try
               If txtCdMatricula.Text = "" Then

                   supSMsgBox("Falta informar a matrícula com dígito.", vbExclamation)

                   supVoltaCampo(txtCdMatricula)
                   supSelecionaCampo(txtCdMatricula)
                   Exit Sub
               End If

               If Me.Form.ActiveControl6 Is cmdProximoPeriodo Then
                   HabilitarDesabilitarNavegacao(False)
                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                   glbSQL = "Select cdTipoFerias, CdMatricula, SqContrato, NrPeriodo, DtInicioPeriodo, DtFimPeriodo, " &
                           " DtInicioSuspensao, DtFimSuspensao, NrDiasAdquiridos, NrDiasSaldoAquisicao, NrDiasFeriasDireito, NrDiasAbonoDireito,"

                   glbSQL = glbSQL & " NrDiasAusencia, NrDiasPerdeAusencia, NrDiasAfastamento, nrDiasPerdeAfastamento, NrDiasFeriasCalculadas, NrDiasAbonoCalculadas, NrDiasSaldoFeriasPeriodo, NrDiasSaldoAbonoPeriodo, NrDiasFeriasProgramadas,"

                   glbSQL = glbSQL & " NrDiasAbonoProgramadas, NrDiasAbonoAusencia, NrDiasAbonoAfastamento, vlBaseFeriasProv, vlProvFeriasMaisTerco, vlBaseMediaProv, dtUltimaProvisao, vlProvFerAdqAnt, vlProvFerAdqAntFGTS, vlProvFerAdqAntINSS,"

                   glbSQL = glbSQL & " vlProvFerPerdAnt, vlProvFerAdqAno, vlProvFerAdqAnoFGTS, vlProvFerAdqAnoINSS, vlProvFerAdqMes, vlProvFerAdqMesFGTS, vlProvFerAdqMesINSS, vlProvFerPerdAno, vlProvFerPerdMes, vlProvFerGozMes, vlProvFerGozMesFGTS,"

                   glbSQL = glbSQL & " vlProvFerGozMesINSS, inSituacaoOrigem, nrDiasSaldoSemRemuner, dtPrescricao, nrSaldoPrescritoAquisicao, nrSaldoPrescritoPeriodo "

                   glbSQL = glbSQL & " from PeriodoAquisicao "

                   ' The >= filter keeps the current period as the first row, so MoveNext below
                   ' steps past it.
                   glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskSqContrato.Text) & " and nrPeriodo >=" & Val(mskNrPeriodo.Text) & " order by nrPeriodo "

                   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoAquisicao) Then
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   If snpPeriodoAquisicao.EOF Then
                       supSMsgBox("Tabela vazia.", vbExclamation)
                       VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   ' With no period loaded ("0"), the first row is the lowest period. Otherwise
                   ' MoveNext goes forward one row: with period 2 shown and rows 2, 3 and 4, it
                   ' lands on 3.
                   If Me.mskNrPeriodo.Text = "0" Then
                       snpPeriodoAquisicao.MoveFirst()
                   Else
                       snpPeriodoAquisicao.MoveNext()
                   End If


                   ' Past the end, the cursor goes back to the last row, so clicking Next on the
                   ' highest period keeps that period shown.
                   If snpPeriodoAquisicao.EOF Then
                       snpPeriodoAquisicao.MoveLast(0)
                   End If

                   mskNrPeriodo.Text = snpPeriodoAquisicao("NrPeriodo").Value
                   mskDtInicioPeriodo.Text = snpPeriodoAquisicao("dtInicioPeriodo").Value

                   If Not VB6Methods.IsDate6(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao")) Then

                       sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                   End If

                   ObterSncFuncionario()

                   Call mostraFerias()

                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                   HabilitarDesabilitarNavegacao(True)

               End If

           Catch ex As Exception
               supTrataErro(Err, vbNullString)

           End Try
       End Sub

       Public Sub cmdUltimoPeriodo_Click()

           Try

               If txtCdMatricula.Text = "" Then

                   supSMsgBox("Falta informar a matrícula com dígito.", vbExclamation)

                   supVoltaCampo(txtCdMatricula)
                   supSelecionaCampo(txtCdMatricula)

                   Exit Sub
               End If

               If Me.Form.ActiveControl6 Is cmdUltimoPeriodo Then
                   HabilitarDesabilitarNavegacao(False)

                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                   ' TOP 1 with DESC order returns only the highest period number.
                   glbSQL = "SELECT top 1 * from PeriodoAquisicao where CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskSqContrato.Text) & " order by nrPeriodo DESC"

                   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoAquisicao) Then
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   If snpPeriodoAquisicao.RecordCount = 0 Then
                       supSMsgBox("Tabela vazia.", vbExclamation)
                       VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                       HabilitarDesabilitarNavegacao(True)
                       Exit Sub
                   End If

                   ' The recordset holds at most one row, so MoveLast stays on that single row.
                   snpPeriodoAquisicao.MoveLast(0)

                   mskNrPeriodo.Text = snpPeriodoAquisicao("NrPeriodo").Value

                   If Not VB6Methods.IsDate6(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao")) Then

                       sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                   End If

                   ObterSncFuncionario()

                   Call mostraFerias()

                   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                   HabilitarDesabilitarNavegacao(True)

               End If

           Catch ex As Exception
               supTrataErro(Err, vbNullString)

           End Try

       End Sub

       ''' <summary>
       ''' The parameters have no declared type. PData must convert to a date for Month and Year to
       ''' work, and PContrato passes through Val, so non-numeric text becomes 0.
       ''' </summary>
       Private Sub EliminaParcela13Salario(ByVal PMatricula, ByVal PContrato, ByVal PData)
           'Elimina a parcela 13 Salario do mes de referencia que, devido a uma suspensão ou uma ferias, 
           'não ira acontecer no acerto alem do 13 Salario ja ter sido pago em folha paralela 13 Salario.

           glbSQL = "Delete from Periodo13SParcelas"
           ' Rows match on matricula, contract, the month and year of PData, and InParcela 'F'.
           ' For example, a PData in March deletes every 'F' installment dated in March of that
           ' same year.
           glbSQL = glbSQL & " where CdMatricula =" & PMatricula
           glbSQL = glbSQL & " and SqContrato = " & Val(PContrato)
           glbSQL = glbSQL & " and month(DtParcela) = " & Month(PData)
           glbSQL = glbSQL & " and year(DtParcela) = " & Year(PData)
           glbSQL = glbSQL & " and InParcela ='F'"

           ' Operation code 4 is used as for the other statements that return no rows; a failure
           ' only ends the sub.
           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
               Exit Sub
           End If

       End Sub

       Public Sub Desabilita_Campos(ByVal PForm As ISUForm)

           'Ao realizar uma consulta de programação, desabilita todos campos do recibo de concessão, exceto OK.

           Dim locContador As Short

           Try

               ' Every control of PForm is disabled first; the OK button is enabled afterwards on
               ' glfClrReciboConcessao, which is the receipt form and not necessarily PForm.
               For locContador = 0 To PForm.Controls6.Count - 1
                   PForm.Controls6(locContador).Enabled = False
               Next

               glfClrReciboConcessao.cmdOK.Enabled = True

               ' -1 is the VB6 True value, so this block runs whenever the abono-payment box is
               ' not checked.
               If glfClrReciboConcessao.chkInPgtoAbono.Value <> -1 Then
                   ' The folding runs when the selected row's situation is "F" or inAlterado has
                   ' content. Its abono days are moved into vacation days: 20 vacation and 10
                   ' abono become 30 and 0.
                   If Not (GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value <> "F" And Trim$(GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado) = "") Then
                       GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas + GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas
                       GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0
                   End If
               End If

               'aqui ele disponibiliza a alteraçao de periodo na concessao de ferias do mes vigente
               'aqui ele disponibiliza a alteraçao de periodo na concessao de ferias do mes vigente
               If VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) And
           VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/yyyy", 0, 0) Then
                   ' Comparing "mm/yyyy" strings ignores the day but includes the year. The
                   ' period-change combo appears only when the concession starts in the glbDtRef
                   ' month and payroll payment fell in the month before it, for example a start in
                   ' May with payment in April.
                   With glfClrReciboConcessao
                       .cboinAlterado.Visible = True
                       .lblinAlterado.Caption = "  Altera Período:"
                       .lblinAlterado.Visible = True

                       ' These two controls are enabled after the global disable loop, so they
                       ' stay editable.
                       .cboinAlterado.Enabled = True
                       .lblinAlterado.Enabled = True
                   End With
               End If

           Catch ex As Exception
               ' Any exception here goes to the shared error handler, so the form can remain
               ' partly disabled.
               supTrataErro(Err, vbNullString)

           End Try

       End Sub

   End Class
