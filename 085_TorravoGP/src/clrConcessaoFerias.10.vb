' Loads one acquisition period of vacation for the employee and contract typed on the form,
' recomputes its entitlement and balances, and fills the concession grid. mostraFerias reads the
' vacation setup row into snpInstalacaoFerias, has AtualizaPeriodoFerias refresh the period, then
' reads the PeriodoAquisicao row. When the recomputed entitlement or abono days differ from the
' stored ones, it writes them back and restarts at the REFAZ label. Each PeriodoConcessao row is
' copied into GlbProgramacaoFerias, with a per-row snapshot in LocPeriodosAnt and a copy in
' glfProgramacaoFerias_Original. It ends by locking the period field and enabling the Grava button
' only when every payment-month check and the termination check pass and supPermiteGravacao allows
' saving.
Option Strict Off
Option Explicit On

Imports GarmeTix.Senior.Dominio
Imports GARMETIX.GP.Utils
Imports GP.DAO
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Expects LoccdMatricula, LoccdTipoFerias, mskSqContrato and mskNrPeriodo to be set and
    ''' SnpInstalacao13Salario to be open before it runs. Results go to form fields, form-level Loc*
    ''' variables and the global programming arrays; it returns nothing.
    ''' </summary>
    Private Sub mostraFerias()
        ' Short index, so a period with more than 32767 concession rows would overflow the loops.
        Dim inIndex As Short
        ' Holds the inTipoPeriodo of the earliest concession; the value "F" blocks the write-back
        ' of recomputed entitlement.
        Dim locTipoPeriodoAnt As String

        trgDataFerias.Enabled = True

        ' These accumulators are summed over the concession rows below, so they must start at zero
        ' on every call.
        LocnrDiasFerias = 0
        LocNrDiasAbono = 0
        ' Set to True only when the period row cannot be found, so callers can tell that failure
        ' apart from the others.
        locMensagem = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locnrDiasSaldoSemRemuner = 0

        ' The setup row read here supplies qtMesesConcessao, qtMesesAquisicao and
        ' nrMesesPrescricao for the date arithmetic further down.
        glbSQL = "SELECT  CdTipoFerias, DsTipoFerias, qtMesesAquisicao, qtMesesConcessao, qtMesesCritica, inPgto13Salario, inPgtoFerias, inPgtoAbono, inPgtoMediaFerias, inPgtoSalarioMesFerias,"
        glbSQL = glbSQL & " inPgtoDiferencaFerias, inPgtoDiferencaSalario, inPgtoSalarioFamilia, vlPercTercoFerias, vlPercTercoAbono, vlPercTercoMedia, cdTipoMediaPerAberto, cdTipoMediaPerFechado,"
        glbSQL = glbSQL & " inPgtoDifFeriasProporc, InPagtoFolha, InTransicaoVerbas, CdTextoCabecalhoRecibo, CdTextoDetalheRecibo, CdTextoObservacaoRecibo, inPgtoDiferencaMedia, inFeriasProporcional,"
        glbSQL = glbSQL & " inMediaProporcional,inPagarComoAdto, inPagaAdtoAnalitico, cdAfastamento, inHorasMesCompetencia, nrMesesPrescricao, inPgtoDifFeriasProporcAberto, NR_DIASMESCELETISTA,"
        glbSQL = glbSQL & " NR_DIASMESESTATUTARIO, IN_PAGAADIANTAMENTOLIQUIDO, DT_ATEAFASTAMENTOCOLETIVA, DT_FECHAMENTO, FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA, InPagtoFeriasDobro, inTransitarIntegMesInicio"
        glbSQL = glbSQL & " from InstalacaoFerias where CdTipoferias = " & LoccdTipoFerias
        ' On a failed query the procedure stops at once, before any field is filled.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpInstalacaoFerias) Then Exit Sub
        ' No setup for this vacation type is treated as fatal. The button bar is cleared and focus
        ' returns to the employee code.
        If snpInstalacaoFerias.EOF Then
            supSMsgBox("Não existe instalação de férias.", vbExclamation + vbOKOnly)
            sbbButtonBar_Limpa()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(txtCdMatricula)
            Exit Sub
        End If

        ' The 13th-salary setup must already be open with at least one row. Otherwise focus goes
        ' back to the period number and nothing is loaded.
        If SnpInstalacao13Salario.RecordCount = 0 Then
            supSMsgBox("Não existe instalação de 13º salário.", vbExclamation + vbOKOnly)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskNrPeriodo)
            Exit Sub
        End If

        ' A zero PcLimite only warns; loading continues.
        If SnpInstalacao13Salario.Fields("PcLimite").Value = 0 Then
            supSMsgBox("Não existe percentual de 13º salário.", vbExclamation + vbOKOnly)
        End If


        ' This first, lighter read of the period's end date only chooses the calculation date for
        ' AtualizaPeriodoFerias.
        glbSQL = "select dtFimPeriodo from PeriodoAquisicao "
        glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " And NrPeriodo = " & mskNrPeriodo.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            ' The "yyyy/mm" strings sort in date order, so this compares months. For example, a
            ' period ending 15/03/2023 against glbDtRef 01/06/2024 gives "2023/03" < "2024/06",
            ' and the calculation date becomes "01/03/2023".
            If VB6Methods.Format6(glbSnapShot.Fields("dtFimPeriodo").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                glcDataCalculo = "01/" & VB6Methods.Format6(glbSnapShot.Fields("dtFimPeriodo").Value, "mm/yyyy", 0, 0)
            Else
                glcDataCalculo = glbDtRef
            End If
            ' AtualizaPeriodoFerias runs twice: first at the chosen month, then again at glbDtRef.
            ' When the period has not yet ended by the reference month, both calls use glbDtRef.
            AtualizaPeriodoFerias(LoccdMatricula, mskSqContrato.Text)
            glcDataCalculo = glbDtRef
            AtualizaPeriodoFerias(LoccdMatricula, mskSqContrato.Text)
        Else
            ' The snapshot is closed here only when no row came back; in the other branch it stays
            ' open.
            glbSnapShot.Close()
        End If

' Re-entry point after the entitlement figures are written back below, so every field is reloaded
' from the updated row.
REFAZ:
        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Full read of the acquisition period; every balance and provision column used later comes
        ' from snpPeriodoAquisicao.
        glbSQL = "Select cdTipoFerias, CdMatricula, SqContrato, NrPeriodo, DtInicioPeriodo, DtFimPeriodo, " & _
            " DtInicioSuspensao, DtFimSuspensao, NrDiasAdquiridos, NrDiasSaldoAquisicao, NrDiasFeriasDireito, NrDiasAbonoDireito,"
        glbSQL = glbSQL & " NrDiasAusencia, NrDiasPerdeAusencia, NrDiasAfastamento, nrDiasPerdeAfastamento, NrDiasFeriasCalculadas, NrDiasAbonoCalculadas, NrDiasSaldoFeriasPeriodo, NrDiasSaldoAbonoPeriodo, NrDiasFeriasProgramadas,"
        glbSQL = glbSQL & " NrDiasAbonoProgramadas, NrDiasAbonoAusencia, NrDiasAbonoAfastamento, vlBaseFeriasProv, vlProvFeriasMaisTerco, vlBaseMediaProv, dtUltimaProvisao, vlProvFerAdqAnt, vlProvFerAdqAntFGTS, vlProvFerAdqAntINSS,"
        glbSQL = glbSQL & " vlProvFerPerdAnt, vlProvFerAdqAno, vlProvFerAdqAnoFGTS, vlProvFerAdqAnoINSS, vlProvFerAdqMes, vlProvFerAdqMesFGTS, vlProvFerAdqMesINSS, vlProvFerPerdAno, vlProvFerPerdMes, vlProvFerGozMes, vlProvFerGozMesFGTS,"
        glbSQL = glbSQL & " vlProvFerGozMesINSS, inSituacaoOrigem, nrDiasSaldoSemRemuner, dtPrescricao, nrSaldoPrescritoAquisicao, nrSaldoPrescritoPeriodo "
        glbSQL = glbSQL & " from PeriodoAquisicao "
        glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
        glbSQL = glbSQL & " And SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " And NrPeriodo = " & mskNrPeriodo.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpPeriodoAquisicao) Then Exit Sub
        ' A missing period sets locMensagem, restores the cursor and sends focus back to the
        ' period number.
        If snpPeriodoAquisicao.EOF Then
            supSMsgBox("Período de férias não encontrado.", vbExclamation + vbOKOnly)
            locMensagem = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskNrPeriodo)
            Exit Sub
        End If
        ' These globals record which employee and contract the loaded data belongs to.
        GlbCdMatriculaAtoL = LoccdMatricula
        GlbSqContratoAtoL = mskSqContrato.Text

        ' Clears the previous display and shrinks the per-row snapshot to index 0 before any rows
        ' are reloaded.
        LimpaDadosFerias()
        ReDim LocPeriodosAnt(0)
        If Not snpPeriodoAquisicao.EOF Then
            mskDtInicioPeriodo.Text = snpPeriodoAquisicao.Fields("dtInicioPeriodo").Value
            mskNrDiasAbonoAfast.Text = snpPeriodoAquisicao.Fields("NrDiasAbonoAfastamento").Value
            mskNrDiasAbonoAusencia.Text = snpPeriodoAquisicao.Fields("NrDiasAbonoAusencia").Value

            mskDtFimPeriodo.Text = snpPeriodoAquisicao.Fields("dtFimPeriodo").Value
            ' The due date is the period end plus qtMesesConcessao months; for example, 12 months
            ' after 31/12/2023 gives 31/12/2024.
            mskDtVenc.Text = VB6VariantMethods.DateAdd6("m", snpInstalacaoFerias.Fields("qtMesesConcessao").Value, snpPeriodoAquisicao.Fields("dtFimPeriodo").Value)
            If VB6Methods.IsDate6(snpPeriodoAquisicao.Fields("dtPrescricao").Value) Then
                mskPrescricao.Text = snpPeriodoAquisicao.Fields("dtPrescricao").Value
            Else
                Call mskPrescricao.Clear()
            End If
            ' LocTipoPeriodo is True while the reference date still falls before the period end,
            ' meaning the acquisition period is not yet complete.
            If VB6Methods.CDate6(glbDtRef) < VB6Methods.CDate6(mskDtFimPeriodo.FormattedText) Then
                LocTipoPeriodo = True
            Else
                LocTipoPeriodo = False
            End If

            ' For a suspended period, glbParametro takes the suspension end date, or, if none is
            ' set, one month after glbDtRef less a day (01/06/2024 gives 30/06/2024). It is
            ' cleared again before the save checks at the end.
            If VB6Methods.IsDate6(snpPeriodoAquisicao.Fields("DtInicioSuspensao").Value) Then
                If VB6Methods.IsDate6(snpPeriodoAquisicao.Fields("DtFimSuspensao").Value) Then
                    glbParametro = snpPeriodoAquisicao.Fields("DtFimSuspensao").Value
                Else
                    glbParametro = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                End If
                ' The suspended-day count is copied once and the global is then zeroed, so a later
                ' pass shows 0 unless something sets it again.
                msknrDiasSuspensos.Text = glcNrDiasSuspensaoFerias
                glcNrDiasSuspensaoFerias = 0
            End If

            If Not IsNull(snpPeriodoAquisicao.Fields("cdTipoFerias").Value) Then
                ' When the period was acquired under another vacation type, the setup is reopened
                ' for that type before entitlement is computed.
                If LoccdTipoFerias <> CStr(snpPeriodoAquisicao.Fields("cdTipoFerias").Value) Then
                    LoccdTipoFerias = snpPeriodoAquisicao.Fields("cdTipoFerias").Value
                    AbreInstalacaoFerias(LoccdMatricula, mskSqContrato.Text, LoccdTipoFerias)
                End If
            End If

            ' Type "0" means none is stored, so the employee's own type is looked up.
            If LoccdTipoFerias = "0" Then
                LoccdTipoFerias = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdTipoFerias")
            End If
            ' Zero absences are passed, giving the full entitlement before any deductions.
            LocNrDiasFeriasDireito = VerificaDiasFeriasDireito(LoccdTipoFerias, 0, 0, 0)

            ' Only the latest concession of this acquisition period matters here, hence the
            ' descending order.
            glbSQL = "SELECT inColetivo, dtInicioConcessao, NrDiasFeriasConcedidas FROM PeriodoConcessao"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & snpPeriodoAquisicao.Fields("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpPeriodoAquisicao.Fields("sqContrato").Value & ")"
            glbSQL = glbSQL & " AND DtInicioPeriodo =#" & VB6Methods.Format6(snpPeriodoAquisicao.Fields("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " order by DtInicioConcessao DESC"

            ' The call's result is tested as a number; any non-zero value counts as success.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWork) <> 0 Then
                If Not snpWork.EOF Then

                    If Not IsNull(snpWork.Fields("inColetivo").Value) Then
                        ' The value -1 marks a collective concession. In two cases the stored
                        ' entitlement replaces the computed one.
                        If snpWork.Fields("inColetivo").Value = -1 Then
                            ' First case: the period ends in an earlier month than its start month
                            ' plus qtMesesAquisicao. For example, start 10/01/2023 with 12 months
                            ' gives "2024/01", and an end of 30/09/2023 ("2023/09") is earlier, so
                            ' the stored days are kept.
                            If VB6Methods.Format6(snpPeriodoAquisicao.Fields("dtFimPeriodo").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", snpInstalacaoFerias("qtMesesAquisicao").Value, "01/" & VB6Methods.Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/yyyy", 0, 0)), "yyyy/mm", 0, 0) Then
                                LocNrDiasFeriasDireito = snpPeriodoAquisicao("NrDiasFeriasDireito").Value
                            End If
                            ' Second case: the period ends the day before the concession starts
                            ' and the stored entitlement equals the days granted.
                            If VB6Methods.Format6(snpPeriodoAquisicao("dtFimPeriodo").Value, "yyyymmdd", 0, 0) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, snpWork.Fields("dtInicioConcessao").Value), "yyyymmdd", 0, 0) And _
                               snpPeriodoAquisicao.Fields("NrDiasFeriasDireito").Value = snpWork.Fields("NrDiasFeriasConcedidas").Value Then
                                LocNrDiasFeriasDireito = snpPeriodoAquisicao.Fields("NrDiasFeriasDireito").Value
                            End If

                        End If
                    End If
                End If
                snpWork.Close()
            End If

            ' The abono share is a percentage of the entitlement; 10 abono days over 30 gives
            ' 33.33. A zero entitlement skips the division and leaves the previous percentage.
            If LocNrDiasFeriasDireito > 0 Then
                locPercentDiasDireito = (glbQtDiasAbono * 100) / LocNrDiasFeriasDireito
            End If

            locNrDiasFeriasDireitoReal = LocNrDiasFeriasDireito
            locPercentDiasDireitoReal = locPercentDiasDireito

            ' Absences recompute the real entitlement and rebase the percentage on it. For
            ' example, if 24 days remain, 10 * 100 / 24 gives 41.67.
            If snpPeriodoAquisicao.Fields("NrDiasAusencia").Value > 0 Then
                locNrDiasFeriasDireitoReal = VerificaDiasFeriasDireito(LoccdTipoFerias, snpPeriodoAquisicao.Fields("NrDiasAusencia").Value, 0, 0)
                If locNrDiasFeriasDireitoReal > 0 Then
                    locPercentDiasDireitoReal = (glbQtDiasAbono * 100) / locNrDiasFeriasDireitoReal
                End If
            End If

            If snpPeriodoAquisicao.Fields("NrDiasPerdeAfastamento").Value > 0 Then
                ' Days lost to leave are subtracted after the absence adjustment, so both
                ' reductions can apply.
                locNrDiasFeriasDireitoReal -= snpPeriodoAquisicao.Fields("NrDiasPerdeAfastamento").Value
            End If
            ' Keeps the real entitlement as it stands before any later change to
            ' locNrDiasFeriasDireitoReal.
            locNrDiasFeriasDireitoReal_Ori = locNrDiasFeriasDireitoReal

            ' Abono days credited for absence and for leave are added back to form the real
            ' balance.
            locNrDiasSaldoDireitoReal = locNrDiasFeriasDireitoReal + snpPeriodoAquisicao.Fields("NrDiasAbonoAusencia").Value + snpPeriodoAquisicao.Fields("NrDiasAbonoAfastamento").Value
            If locNrDiasSaldoDireitoReal = LocNrDiasFeriasDireito Then
                ' When nothing was deducted or credited, the full entitlement and percentage are
                ' used: 30 * 33.33 / 100 + 0.009 ≈ 10.009.
                locNrDiasAbonoDireito = LocNrDiasFeriasDireito * locPercentDiasDireito / 100 + 0.009
            Else
                ' Otherwise the real balance is used with the rebased percentage. For example, 24
                ' real days plus 2 credited give 26 * 41.67 / 100 + 0.009 ≈ 10.84.
                locNrDiasAbonoDireito = (locNrDiasSaldoDireitoReal) * locPercentDiasDireitoReal / 100 + 0.009
            End If
            ' Programmed and calculated days, for both vacation and abono, are all taken from the
            ' balance.
            locNrDiasSaldoFeriasPeriodo = locNrDiasSaldoDireitoReal - (snpPeriodoAquisicao.Fields("nrDiasFeriasProgramadas").Value _
                                          + snpPeriodoAquisicao.Fields("nrDiasAbonoProgramadas").Value _
                                          + snpPeriodoAquisicao.Fields("NrDiasFeriasCalculadas").Value _
                                          + snpPeriodoAquisicao.Fields("NrDiasAbonoCalculadas").Value)

            ' A negative balance is clamped to zero, so overbooked periods show 0 rather than a
            ' debt.
            If locNrDiasSaldoFeriasPeriodo < 0 Then
                locNrDiasSaldoFeriasPeriodo = 0
            End If
            If snpInstalacaoFerias.Fields("nrMesesPrescricao").Value > 0 Then
                ' Once the start date plus nrMesesPrescricao months falls before glbDtRef
                ' (compared as "yyyymmdd" strings), the vacation balance is forced to zero. A
                ' value of 0 months turns this check off.
                If VB6Methods.Format6(CStr(VB6VariantMethods.DateAdd6("m", snpInstalacaoFerias.Fields("nrMesesPrescricao").Value, snpPeriodoAquisicao.Fields("dtInicioPeriodo").Value)), "yyyymmdd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                    locNrDiasSaldoFeriasPeriodo = 0
                End If
            End If

            ' The abono balance deducts only abono days and is clamped at zero like the vacation
            ' balance.
            locNrDiasSaldoAbonoPeriodo = locNrDiasAbonoDireito - (snpPeriodoAquisicao.Fields("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao.Fields("NrDiasAbonoCalculadas").Value)
            If locNrDiasSaldoAbonoPeriodo < 0 Then
                locNrDiasSaldoAbonoPeriodo = 0
            End If

            ' The stored abono value is truncated to 2 decimals before the comparison; any
            ' difference in either figure triggers the write-back path.
            If LocNrDiasFeriasDireito <> snpPeriodoAquisicao.Fields("NrDiasFeriasDireito").Value Or locNrDiasAbonoDireito <> TruncaDecimal(snpPeriodoAquisicao.Fields("NrDiasAbonoDireito").Value, 2) Then
                locTipoPeriodoAnt = ""

                ' Ascending order makes the first row the earliest concession of the acquisition
                ' period.
                glbSQL = "Select inTipoPeriodo From PeriodoConcessao"
                glbSQL = glbSQL & " Where (cdMatricula = " & snpPeriodoAquisicao.Fields("cdMatricula").Value
                glbSQL = glbSQL & "    and sqContrato = " & snpPeriodoAquisicao.Fields("sqContrato").Value & ")"
                glbSQL = glbSQL & "   and DtInicioPeriodo =#" & VB6Methods.Format6(snpPeriodoAquisicao.Fields("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " order by DtInicioConcessao"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWork) <> 0 Then
                    If Not snpWork.EOF Then
                        If Not IsNull(snpWork.Fields("inTipoPeriodo").Value) Then
                            locTipoPeriodoAnt = snpWork.Fields("inTipoPeriodo").Value
                        End If
                    End If
                    snpWork.Close()
                Else
                    ' A failed query leaves the type empty, which lets the update go ahead.
                    locTipoPeriodoAnt = ""
                End If

                ' An earliest concession of type "F" leaves the stored figures untouched, and
                ' loading goes on with them.
                If locTipoPeriodoAnt <> "F" Then
                    ' The four recomputed figures are written in one transaction, keyed by
                    ' employee, contract, period number and start date.
                    supBeginTrans()
                    glbSQL = "UPDATE PeriodoAquisicao SET "
                    glbSQL = glbSQL & "  nrDiasFeriasDireito = " & supConverteNumeroFormatoAmericano(LocNrDiasFeriasDireito)
                    glbSQL = glbSQL & ", nrDiasAbonoDireito = " & supConverteNumeroFormatoAmericano(locNrDiasAbonoDireito)
                    glbSQL = glbSQL & ", nrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoFeriasPeriodo)
                    glbSQL = glbSQL & ", nrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoAbonoPeriodo)
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & " cdMatricula = " & snpPeriodoAquisicao.Fields("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato = " & snpPeriodoAquisicao.Fields("sqContrato").Value
                    glbSQL = glbSQL & " and nrPeriodo = " & snpPeriodoAquisicao.Fields("NrPeriodo").Value
                    glbSQL = glbSQL & " and dtInicioPeriodo = #" & VB6Methods.Format6(snpPeriodoAquisicao.Fields("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                    ' On failure the transaction is rolled back, the open recordsets are closed
                    ' and loading is abandoned.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpEdicao, glbPlataforma) Then
                        supRollback()
                        snpPeriodoAquisicao.Close()
                        sncFuncionario.Close()
                        Exit Sub
                    End If
                    supCommitTrans()
                    snpPeriodoAquisicao.Close()
                    ' After the commit the row is reread from REFAZ, so the rest of the procedure
                    ' works on the values just stored.
                    GoTo REFAZ
                End If
            End If

            ' All concessions of the period are read in start-date order; each one becomes one
            ' grid row.
            glbSQL = "Select inFeriasProporcional, inMediaProporcional, inPagarComoAdto, inPgtoMediaAbono, inVerbasProcesso20, CdMatricula, SqContrato , NrPeriodo , DtInicioPeriodo,"
            glbSQL = glbSQL & " DtInicioConcessao, DtFimConcessao, NrDiasFeriasConcedidas, NrDiasAbonoConcedidas, NrDiasConcedidasPeriodo, InTipoConcessao, InSituacaoConcessao,"
            glbSQL = glbSQL & " DtPagamento, inPgto13Salario, inPgtoFerias ,inPgtoAbono ,inPgtoMediaFerias, inPgtoSalarioMesFerias, vlPercTercoFerias, vlPercTercoAbono,"
            glbSQL = glbSQL & " vlPercTercoMedia, vlPerc13Salario,vlBaseFerias, vlBaseMedia,SqHabilitacaoFicha, CdTipoMedia, InPagtoFolha, DtPgtoFolha, InTransicaoVerbas,"
            glbSQL = glbSQL & " InColetivo, inReciboFeriasEmitido, vlBaseFeriasRecibo, vlBaseFerias1Mes, vlBaseFeriasPeriodo, vlBaseMediaRecibo, vlBaseMedia1Mes, vlBaseMediaPeriodo,"
            glbSQL = glbSQL & " vlFerias, vlFeriasTerco, vlAbono , vlAbonoTerco, vlMedia, vlMediaTerco , vlTotalFerRecibo, vlTotalFer1Mes, vlTotalFerPeriodo , vlTotalFerAnterior, "
            glbSQL = glbSQL & " vlTotalAbonoRecibo, vlTotalAbono1Mes, vlTotalAbonoPeriodo ,vlTotalAbonoAnterior, vlDiferencaFerias, vlDiferencaAbono, inMediaAbonoSeparado, "
            glbSQL = glbSQL & " inPagaAdtoAnalitico, inSituacaoAnalitico, inSituacaoOrigem, dtInterrupcao , dsMotivoInterrupcao, inTipoPeriodo, inTipoPeriodoAuxTemp,"
            glbSQL = glbSQL & " inVerbasProcesso38, IN_PAGAADIANTAMENTOLIQUIDO, DsObservacoes,  FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA, inTemDoisPeriodos, InPagtoFeriasDobro,"
            glbSQL = glbSQL & " inTransitarIntegMesInicio, IdMovtoAtoLegalInt"

            glbSQL = glbSQL & " from PeriodoConcessao where CdMatricula =" & LoccdMatricula
            glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
            glbSQL = glbSQL & " and NrPeriodo = " & mskNrPeriodo.Text
            glbSQL = glbSQL & " order by PeriodoConcessao.DtInicioConcessao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpPeriodoConcessao) Then Exit Sub
            If Not snpPeriodoConcessao.EOF Then
                ' Moving to the end and back fills in RecordCount before the arrays are sized from
                ' it.
                snpPeriodoConcessao.MoveLast(0)
                snpPeriodoConcessao.MoveFirst()

                If Not IsNull(snpPeriodoAquisicao.Fields("nrDiasSaldoSemRemuner").Value) Then
                    locnrDiasSaldoSemRemuner = snpPeriodoAquisicao.Fields("nrDiasSaldoSemRemuner").Value
                End If

                ' The arrays run from 0 to the row count, and only indexes 1 onward are filled,
                ' one per concession.
                VB6ArrayMethods.Redim6(Of typProgramacaoFerias)(GlbProgramacaoFerias, 0, snpPeriodoConcessao.RecordCount)
                VB6ArrayMethods.Redim6(Of typProgramacaoFerias)(glfProgramacaoFerias_Original, 0, snpPeriodoConcessao.RecordCount)
                ReDim locConcessaoCalculada(snpPeriodoConcessao.RecordCount)
                ReDim LocPeriodosAnt(snpPeriodoConcessao.RecordCount)
                For inIndex = 1 To snpPeriodoConcessao.RecordCount
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    ' "N" marks the row as loaded from the database rather than newly typed.
                    GlbProgramacaoFerias(inIndex).inNovoRegistro = "N"
                    GlbProgramacaoFerias(inIndex).inPeriodoConcessaoNotEOF = -1
                    GlbProgramacaoFerias(inIndex).dtInicioConcessao = snpPeriodoConcessao.Fields("dtInicioConcessao").Value
                    GlbProgramacaoFerias(inIndex).DtFimConcessao = snpPeriodoConcessao.Fields("DtFimConcessao").Value
                    GlbProgramacaoFerias(inIndex).NrDiasFeriasConcedidas = snpPeriodoConcessao.Fields("NrDiasFeriasConcedidas").Value
                    GlbProgramacaoFerias(inIndex).NrDiasAbonoConcedidas = snpPeriodoConcessao.Fields("NrDiasAbonoConcedidas").Value
                    If Not IsNullOrEmpty(snpPeriodoConcessao.Fields("DtPagamento").Value) Then
                        GlbProgramacaoFerias(inIndex).DtPagamento = snpPeriodoConcessao.Fields("DtPagamento").Value
                    End If
                    ' Running totals of granted vacation and abono days over all concessions of
                    ' the period.
                    LocnrDiasFerias += snpPeriodoConcessao.Fields("NrDiasFeriasConcedidas").Value
                    LocNrDiasAbono += snpPeriodoConcessao.Fields("NrDiasAbonoConcedidas").Value

                    If Not IsNullOrEmpty(snpPeriodoConcessao.Fields("InSituacaoConcessao").Value) Then
                        GlbProgramacaoFerias(inIndex).InSituacaoConcessao.Value = snpPeriodoConcessao.Fields("InSituacaoConcessao").Value
                    End If
                    GlbProgramacaoFerias(inIndex).SqHabilitacaoFicha = snpPeriodoConcessao.Fields("SqHabilitacaoFicha").Value
                    GlbProgramacaoFerias(inIndex).inPgtoFerias.Value = snpPeriodoConcessao.Fields("inPgtoFerias").Value
                    GlbProgramacaoFerias(inIndex).inPgtoAbono.Value = snpPeriodoConcessao.Fields("inPgtoAbono").Value
                    ' The abono flag is also kept as inPgtoAbonoAnt, its value at load time.
                    GlbProgramacaoFerias(inIndex).inPgtoAbonoAnt.Value = snpPeriodoConcessao.Fields("inPgtoAbono").Value
                    GlbProgramacaoFerias(inIndex).inPgtoMediaFerias.Value = snpPeriodoConcessao.Fields("inPgtoMediaFerias").Value
                    GlbProgramacaoFerias(inIndex).inPagtoFeriasDobro = snpPeriodoConcessao.Fields("inPagtoFeriasDobro").Value
                    GlbProgramacaoFerias(inIndex).inPgto13Salario.Value = snpPeriodoConcessao.Fields("inPgto13Salario").Value
                    GlbProgramacaoFerias(inIndex).inPgtoSalarioMesFerias.Value = snpPeriodoConcessao.Fields("inPgtoSalarioMesFerias").Value
                    ' Null numeric columns become 0 and null text becomes an empty string, so the
                    ' typed fields never receive Null.
                    GlbProgramacaoFerias(inIndex).VlPercTercoFerias = If(IsNull(snpPeriodoConcessao.Fields("VlPercTercoFerias").Value), 0, snpPeriodoConcessao.Fields("VlPercTercoFerias").Value)
                    GlbProgramacaoFerias(inIndex).vlPercTercoAbono = If(IsNull(snpPeriodoConcessao.Fields("vlPercTercoAbono").Value), 0, snpPeriodoConcessao.Fields("vlPercTercoAbono").Value)
                    GlbProgramacaoFerias(inIndex).vlPercTercoMedia = If(IsNull(snpPeriodoConcessao.Fields("vlPercTercoMedia").Value), 0, snpPeriodoConcessao.Fields("vlPercTercoMedia").Value)
                    GlbProgramacaoFerias(inIndex).VlPerc13Salario = If(IsNull(snpPeriodoConcessao.Fields("VlPerc13Salario").Value), 0, snpPeriodoConcessao.Fields("VlPerc13Salario").Value)
                    GlbProgramacaoFerias(inIndex).vlBaseFerias = If(IsNull(snpPeriodoConcessao.Fields("vlBaseFerias").Value), 0, snpPeriodoConcessao.Fields("vlBaseFerias").Value)
                    GlbProgramacaoFerias(inIndex).vlBaseMedia = If(IsNull(snpPeriodoConcessao.Fields("vlBaseMedia").Value), 0, snpPeriodoConcessao.Fields("vlBaseMedia").Value)
                    If Not IsNull(snpPeriodoAquisicao.Fields("cdTipoFerias").Value) Then
                        GlbProgramacaoFerias(inIndex).cdTipoFerias = snpPeriodoAquisicao.Fields("cdTipoFerias").Value
                    End If
                    ' Rows whose period has no type fall back to the employee's registered type.
                    If GlbProgramacaoFerias(inIndex).cdTipoFerias = 0 Then
                        GlbProgramacaoFerias(inIndex).cdTipoFerias = BuscaInformacaoFuncionario(snpPeriodoConcessao.Fields("cdMatricula").Value, snpPeriodoConcessao.Fields("sqContrato").Value, "cdTipoFerias")
                    End If
                    GlbProgramacaoFerias(inIndex).InPagtoFolha = snpPeriodoConcessao.Fields("InPagtoFolha").Value
                    GlbProgramacaoFerias(inIndex).inPagarComoAdto = If(IsNull(snpPeriodoConcessao.Fields("inPagarComoAdto").Value), 0, snpPeriodoConcessao.Fields("inPagarComoAdto").Value)
                    GlbProgramacaoFerias(inIndex).inPagaAdtoAnalitico = If(IsNull(snpPeriodoConcessao.Fields("inPagaAdtoAnalitico").Value), 0, snpPeriodoConcessao.Fields("inPagaAdtoAnalitico").Value)
                    GlbProgramacaoFerias(inIndex).InVerbasProcesso20 = If(IsNull(snpPeriodoConcessao.Fields("InVerbasProcesso20").Value), 0, snpPeriodoConcessao.Fields("InVerbasProcesso20").Value)
                    GlbProgramacaoFerias(inIndex).InVerbasProcesso38 = If(IsNull(snpPeriodoConcessao.Fields("InVerbasProcesso38").Value), 0, snpPeriodoConcessao.Fields("InVerbasProcesso38").Value)
                    GlbProgramacaoFerias(inIndex).dsObservacoes = If(IsNull(snpPeriodoConcessao.Fields("dsObservacoes").Value), "", snpPeriodoConcessao.Fields("dsObservacoes").Value)
                    GlbProgramacaoFerias(inIndex).flVerbasIntRecProFolha = If(IsNull(snpPeriodoConcessao.Fields("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value), 0, snpPeriodoConcessao.Fields("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value)

                    ' ColumnStyle applies to a whole grid column, so the last row that enters
                    ' either branch decides which of columns 5 and 6 is read-only.
                    If snpPeriodoConcessao.Fields("InPagtoFolha").Value = "S" Then
                        GlbProgramacaoFerias(inIndex).DtPgtoFolha = snpPeriodoConcessao.Fields("DtPgtoFolha").Value
                        trgDataFerias.ColumnStyle(6) = SUControls.SUColumnStyle.csReadOnly
                        trgDataFerias.ColumnStyle(5) = 16
                    ElseIf Not IsNull(snpPeriodoConcessao.Fields("DtPagamento").Value) Then
                        GlbProgramacaoFerias(inIndex).DtPagamento = snpPeriodoConcessao.Fields("DtPagamento").Value
                        trgDataFerias.ColumnStyle(5) = SUControls.SUColumnStyle.csReadOnly
                        trgDataFerias.ColumnStyle(6) = 16
                    End If
                    GlbProgramacaoFerias(inIndex).InTransicaoVerbas = snpPeriodoConcessao.Fields("InTransicaoVerbas").Value
                    GlbProgramacaoFerias(inIndex).inFeriasProporcional = If(IsNull(snpPeriodoConcessao.Fields("inFeriasProporcional").Value), 0, snpPeriodoConcessao.Fields("inFeriasProporcional").Value)
                    GlbProgramacaoFerias(inIndex).inMediaProporcional = If(IsNull(snpPeriodoConcessao.Fields("inMediaProporcional").Value), 0, snpPeriodoConcessao.Fields("inMediaProporcional").Value)
                    GlbProgramacaoFerias(inIndex).inPgtoMediaAbono = If(IsNull(snpPeriodoConcessao.Fields("inPgtoMediaAbono").Value), 0, snpPeriodoConcessao.Fields("inPgtoMediaAbono").Value)
                    GlbProgramacaoFerias(inIndex).inMediaAbonoSeparado = If(IsNull(snpPeriodoConcessao.Fields("inMediaAbonoSeparado").Value), 0, snpPeriodoConcessao.Fields("inMediaAbonoSeparado").Value)
                    GlbProgramacaoFerias(inIndex).inColetivo = If(IsNull(snpPeriodoConcessao.Fields("inColetivo").Value), 0, snpPeriodoConcessao.Fields("inColetivo").Value)
                    GlbProgramacaoFerias(inIndex).inPgtoLiquido = If(IsNull(snpPeriodoConcessao.Fields("IN_PAGAADIANTAMENTOLIQUIDO").Value), 0, snpPeriodoConcessao.Fields("IN_PAGAADIANTAMENTOLIQUIDO").Value)

                    GlbProgramacaoFerias(inIndex).DtInterrupcao = If(IsNull(snpPeriodoConcessao.Fields("DtInterrupcao").Value), "", snpPeriodoConcessao.Fields("DtInterrupcao").Value)
                    GlbProgramacaoFerias(inIndex).dsMotivoInterrupcao = If(IsNull(snpPeriodoConcessao.Fields("dsMotivoInterrupcao").Value), "", snpPeriodoConcessao.Fields("dsMotivoInterrupcao").Value)

                    ' The closing date is looked up per row for that row's vacation type;
                    ' appending "" turns a null into an empty string.
                    glbSQL = "Select DT_FECHAMENTO from INSTALACAOFERIAS "
                    glbSQL = glbSQL & " Where cdTipoFerias = " & GlbProgramacaoFerias(inIndex).cdTipoFerias
                    Dim snpWork1 As DAORecordset
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpWork1) Then Exit Sub
                    If Not snpWork1.EOF Then
                        GlbProgramacaoFerias(inIndex).DtFechamento = snpWork1.Fields("DT_FECHAMENTO").Value & ""
                    End If
                    ' Unless the situation is "F", a row with no matching ficha entry is shown as
                    ' "P"; otherwise it keeps its stored situation.
                    If GlbProgramacaoFerias(inIndex).InSituacaoConcessao.Value <> "F" Then
                        If Not VerificaFichaFinanceira(LoccdMatricula, mskSqContrato.Text, GlbProgramacaoFerias(inIndex).dtInicioConcessao, GlbProgramacaoFerias(inIndex).SqHabilitacaoFicha) Then
                            GlbProgramacaoFerias(inIndex).InSituacaoConcessao.Value = "P"
                        Else
                            GlbProgramacaoFerias(inIndex).InSituacaoConcessao.Value = snpPeriodoConcessao.Fields("InSituacaoConcessao").Value
                        End If
                    End If
                    If Not IsNull(snpPeriodoConcessao.Fields("inTipoPeriodo").Value) Then
                        GlbProgramacaoFerias(inIndex).inTipoPeriodo = snpPeriodoConcessao.Fields("inTipoPeriodo").Value
                    End If
                    If Not IsNull(snpPeriodoConcessao.Fields("InTipoConcessao").Value) Then
                        GlbProgramacaoFerias(inIndex).InTipoConcessao.Value = snpPeriodoConcessao.Fields("InTipoConcessao").Value
                    End If
                    ' The column is tested for truth and stored as -1 or 0, the numeric values of
                    ' True and False.
                    If snpPeriodoConcessao.Fields("inTransitarIntegMesInicio").Value Then
                        GlbProgramacaoFerias(inIndex).inTransitarIntegMesInicio = -1
                    Else
                        GlbProgramacaoFerias(inIndex).inTransitarIntegMesInicio = 0
                    End If
                    ' LocPeriodosAnt keeps each row's dates, period, type, payment date,
                    ' collective flag and notes as loaded.
                    LocPeriodosAnt(inIndex).campo1 = GlbProgramacaoFerias(inIndex).dtInicioConcessao
                    LocPeriodosAnt(inIndex).campo2 = GlbProgramacaoFerias(inIndex).DtFimConcessao
                    LocPeriodosAnt(inIndex).campo3 = snpPeriodoConcessao.Fields("NrPeriodo").Value
                    LocPeriodosAnt(inIndex).campo7 = GlbProgramacaoFerias(inIndex).inPagarComoAdto
                    LocPeriodosAnt(inIndex).campo8 = GlbProgramacaoFerias(inIndex).InTipoConcessao.Value
                    ' The direct payment date takes precedence over the payroll payment date.
                    If VB6Methods.IsDate6(snpPeriodoConcessao.Fields("DtPagamento").Value) Then
                        LocPeriodosAnt(inIndex).campo9 = snpPeriodoConcessao.Fields("DtPagamento").Value
                    ElseIf VB6Methods.IsDate6(snpPeriodoConcessao.Fields("DtPgtoFolha").Value) Then
                        LocPeriodosAnt(inIndex).campo9 = snpPeriodoConcessao.Fields("DtPgtoFolha").Value
                    End If
                    LocPeriodosAnt(inIndex).campo10 = GlbProgramacaoFerias(inIndex).inColetivo
                    If VB6Methods.IsDate6(snpPeriodoAquisicao.Fields("DtInicioSuspensao").Value) Then
                        ' A suspension date is kept only when it starts and ends on the same day.
                        ' When the period has no suspension start, the closing date read above is
                        ' blanked for this row.
                        If snpPeriodoAquisicao.Fields("DtInicioSuspensao").Value = snpPeriodoAquisicao.Fields("DtFimSuspensao").Value Then
                            LocPeriodosAnt(inIndex).campo11 = snpPeriodoAquisicao.Fields("DtInicioSuspensao").Value
                            GlbProgramacaoFerias(inIndex).DtInicioSuspensao = snpPeriodoAquisicao.Fields("DtInicioSuspensao").Value
                        End If
                    Else
                        GlbProgramacaoFerias(inIndex).DtFechamento = ""
                    End If
                    LocPeriodosAnt(inIndex).campo12 = GlbProgramacaoFerias(inIndex).dsObservacoes
                    ' Each row records whether VerificaFichaFinanceira finds it, the same test
                    ' used for the "P" situation above.
                    locConcessaoCalculada(inIndex) = VerificaFichaFinanceira(LoccdMatricula, mskSqContrato.Text, GlbProgramacaoFerias(inIndex).dtInicioConcessao, GlbProgramacaoFerias(inIndex).SqHabilitacaoFicha)
                    If Not IsNullOrEmpty(snpPeriodoConcessao.Fields("DtPgtoFolha").Value) Then
                        GlbProgramacaoFerias(inIndex).DtPgtoFolha = snpPeriodoConcessao.Fields("DtPgtoFolha").Value
                    End If
                    GlbProgramacaoFerias(inIndex).inTemDoisPeriodos = If(IsNull(snpPeriodoConcessao.Fields("inTemDoisPeriodos").Value), 0, snpPeriodoConcessao.Fields("inTemDoisPeriodos").Value)
                    snpPeriodoConcessao.MoveNext()
                Next
                ' Keeps a second copy of the rows as loaded, next to the editable
                ' GlbProgramacaoFerias.
                glfProgramacaoFerias_Original = VB6Support.CloneArray6(Of typProgramacaoFerias)(GlbProgramacaoFerias, False)
            End If

            ' These figures come from the stored row rather than the recomputed variables; for
            ' example, 10 abono days over 30 gives 33.33.
            LocPercAbono = snpPeriodoAquisicao.Fields("NrDiasAbonoDireito").Value * 100 / snpPeriodoAquisicao.Fields("NrDiasFeriasDireito").Value
            LocNrDiasFeriasDireito = snpPeriodoAquisicao.Fields("NrDiasFeriasDireito").Value
            ' 0.01 is added before formatting as "00"; for example, 24 becomes 24.01 and displays
            ' as "24".
            mskNrDiasFeriasDireito.Text = VB6Methods.Format6(snpPeriodoAquisicao.Fields("NrDiasFeriasDireito").Value + 0.01, "00", 0, 0)

            mskNrDiasPerdeAfast.Text = snpPeriodoAquisicao.Fields("nrDiasPerdeAfastamento").Value
            mskNrDiasPerdeAusencia.Text = snpPeriodoAquisicao.Fields("nrDiasPerdeAusencia").Value


            mskNrDiasAbonoAfast.Text = snpPeriodoAquisicao.Fields("NrDiasAbonoAfastamento").Value
            mskNrDiasAbonoAusencia.Text = snpPeriodoAquisicao.Fields("NrDiasAbonoAusencia").Value
            locNrDiasAbonoDireito = snpPeriodoAquisicao.Fields("NrDiasAbonoDireito").Value

            ' The displayed balances are the stored ones, which may have been clamped or zeroed by
            ' the write-back above.
            LocNrDiasSaldoFerias = snpPeriodoAquisicao.Fields("NrDiasSaldoFeriasPeriodo").Value
            locNrDiasSaldoAbono = snpPeriodoAquisicao.Fields("NrDiasSaldoAbonoPeriodo").Value
            VB6Methods.DoEvents6()

            ' An upper bound of 0 means no concession row was loaded, so one blank row is appended
            ' for input.
            If VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) = 0 Then
                IncluiNovaLinha()
            End If
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        trgDataFerias.Refresh(0)
        ' The grid row count follows the array upper bound, since index 0 holds no row.
        trgDataFerias.Rows = VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)

        ' Selects the last row, which is the latest concession because of the start-date ordering.
        supTGPosicionaUltimaLinha(trgDataFerias)

        MostraReciboFerias()
        snpPeriodoAquisicao.Close()
        snpPeriodoConcessao.Close()

        ' The period and history controls are locked after a successful load.
        mskNrPeriodo.Enabled = False
        chkHistoricos.Enabled = False

        ' Saving starts as allowed and each check below can only turn it off.
        locGrava = True
        glbParametro = ""
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' For each dated row, glbParametro becomes the first day of its payment month (direct
        ' payment preferred). It is not cleared between rows, so a row with neither date is tested
        ' against the previous row's month.
        For inIndex = 1 To VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
            If VB6Methods.IsDate6(GlbProgramacaoFerias(inIndex).dtInicioConcessao) Then
                If VB6Methods.IsDate6(GlbProgramacaoFerias(inIndex).DtPagamento) Then
                    glbParametro = "01/" & VB6Methods.Format6(GlbProgramacaoFerias(inIndex).DtPagamento, "mm/yyyy", 0, 0)
                ElseIf VB6Methods.IsDate6(GlbProgramacaoFerias(inIndex).DtPgtoFolha) Then
                    glbParametro = "01/" & VB6Methods.Format6(GlbProgramacaoFerias(inIndex).DtPgtoFolha, "mm/yyyy", 0, 0)
                End If
                If glbParametro <> "" Then
                    ' Saving is blocked when the ficha already holds a value for that month and
                    ' the payroll month is confirmed closed.
                    If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, glbParametro, 9, 1, 2100, " ") > 0 Then
                        If VerificaDataMovimentoFolha(glbParametro, glbParametro) AndAlso VerificaCalculoFechado(True, 9) Then
                            locGrava = False
                        End If
                    End If
                    ' A payment month earlier than glbDtRef also blocks saving; for example,
                    ' DtPagamento 20/05/2024 gives "01/05/2024", which is before 01/06/2024.
                    If VB6Methods.IsDate6(glbParametro) AndAlso VB6Methods.CDate6(glbParametro) < VB6Methods.CDate6(glbDtRef) Then
                        locGrava = False
                    End If
                End If
            End If
        Next
        ' Any valid termination date blocks saving and warns; the empty Then branch is the
        ' not-terminated case.
        If Not VB6Methods.IsDate6(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao")) Then
        Else
            supSMsgBox("Funcionário demitido.", vbExclamation + vbOKOnly)
            locGrava = False
        End If


        ' locGrava is tested as a number. Even when no check blocked saving, the button still
        ' depends on supPermiteGravacao.
        If locGrava <> 0 Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
        Else
            sbbButtonBar.Buttons("Grava").Enabled = False
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
