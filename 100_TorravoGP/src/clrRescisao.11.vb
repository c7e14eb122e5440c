' Persists one employee's rescisao in a single transaction. It deletes and rewrites the
' FeriasVencidas and FeriasProporcionais concession and acquisition rows, upserts the 13 salario
' and 14 salario installments, then writes HistoricoRescisao, HistoricoTempoServico and the
' Funcionario row, logs the change and commits. Inputs come from form controls (msk*, chk*, cmb*,
' lbl*) and from class-level fields filled before this runs; in the two-slot arrays, slot 0 feeds
' FeriasVencidas and slot 1 feeds FeriasProporcionais. Each SQL statement is built as text in the
' shared glbSQL and run through supCreateRecordset. Failures jump to LerErro, except two checks
' that roll back and leave directly.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The steps run in a fixed order: the Covid 1/3 step, the clean-up deletes, FeriasVencidas,
    ''' FeriasProporcionais, 13 salario, 14 salario, HistoricoRescisao, HistoricoTempoServico,
    ''' Funcionario, log, filter clean-up and commit. Later lookups read rows that earlier
    ''' statements wrote in the same transaction. funContaPeriodosVencidos, for example, runs after
    ''' every vacation write, so reordering blocks changes what those lookups find.
    ''' </summary>
    Private Sub GravaRescisao()
        ' From here on, any runtime error and any supCreateRecordset call that returns False land
        ' in LerErro. There supVerificaErro decides whether to retry, clear the form or just close
        ' the recordsets.
        On Error GoTo LerErro

        ' Opens the transaction that supCommitTrans closes near the end. The two early exits below
        ' (the period-count message and the failed 14 salario delete) call supRollback before
        ' leaving, so nothing written up to that point persists.
        supBeginTrans()

        ' Runs first and inside the same transaction, so its writes commit or roll back together
        ' with the rest of the save.
        Grava1TercoCovid19()

        'PERIODO DE AQUISICAO
        glbSQL = "DELETE PeriodoAquisicao.* "
        glbSQL = glbSQL + " FROM PeriodoAquisicao "
        ' Removes this contract's acquisition periods whose start falls after the desligamento
        ' date. Format6 rewrites the form date in month/day/year order inside # delimiters, and
        ' every date literal in this method is built the same way.
        glbSQL = glbSQL + " WHERE CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL + " AND dtInicioPeriodo > #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' This method runs statements that return no rows with mode 4 and no recordset argument.
        ' Lookups use mode 2 and pass a recordset for supCreateRecordset to fill.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

        'PERIODO DE CONCESSAO
        glbSQL = "DELETE PeriodoConcessao.* "
        glbSQL = glbSQL + " FROM PeriodoConcessao "
        glbSQL = glbSQL + " WHERE CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskSqContrato.Text)
        ' Deletes every concession of type 'R' for the contract. A repeated save therefore starts
        ' without the rows written by an earlier one, and the two vacation blocks below recreate
        ' them.
        glbSQL = glbSQL + " and inTipoConcessao = 'R'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

        'FERIAS
        Dim snpHistoricoRescisao As VBLibrary.DAORecordset
        Dim snpPeriodoAquisicao As VBLibrary.DAORecordset
        Dim snpPeriodo13sParcelas As VBLibrary.DAORecordset
        ' Short working total shared by both acquisition-balance updates. Expressions such as
        ' locSaldo / 3 are evaluated as Double before being formatted into the SQL, so fractional
        ' thirds survive into the text.
        Dim locSaldo As Short

        ' The FeriasVencidas block is skipped when its flag is "N" or when the slot-0 balance
        ' LocSaldoFerias(0) is zero. Slot 0 of LocSaldoFerias, LocNrPeriodo, locDtInicioPeriodo,
        ' locDiasAbonadosAus and locDiasAbonadosAfa is used throughout it.
        If locinFeriasVencidas.Value = "N" Then
        Else
            If LocSaldoFerias(0) = 0 Then

            Else
                ' Looks for a concession with the same contract, period number and period start,
                ' and a concession start equal to locdtFinalServico. All 'R' concessions of the
                ' contract were deleted above and the query has no type filter. A match here can
                ' therefore only be a row of another type with these keys, and the UPDATE branch
                ' rewrites it as type 'R'.
                glbSQL = "Select * from PeriodoConcessao "
                glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL + " and NrPeriodo = " & LocNrPeriodo(0)
                glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL + " and DtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                ' The recordset is kept open only to test EOF and is closed at the end of the
                ' method or in LerErro.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoConcessao) Then GoTo LerErro

                'Criterios para verificar se paga adiantamento de ferias vencida
                'Condição 1 -  Possuir data de aviso previo cadastrada
                'Condição 2 -  Se o periodo aquisitivo da ferias encerrar durante o aviso previo
                Dim DtfimperiodoFerias As String = ""
                ' DtfimperiodoFerias is computed only for combo position 1; any other position,
                ' including -1 for no selection, uses locdtFinalServico. For position 1 it is the
                ' last ten characters of lblDtAvisoPrevio, which must form a date, minus the
                ' slot-0 balance in days. A balance of 30 puts it 30 days before that caption
                ' date.
                If cmbTipoAvisoPrevio.ListIndex = 1 Then 'verifica se tem ferias indenizadas
                    'verifica se o periodo de ferias encerra durante o aviso previo 
                    DtfimperiodoFerias = DateAdd6("d", LocSaldoFerias(0) * -1, Right(lblDtAvisoPrevio.Caption, 10))
                Else
                    ' Without that case, the period end used for the FuncionarioPossuiFeriasDobro
                    ' check is the last service day itself.
                    DtfimperiodoFerias = locdtFinalServico
                End If
                ' Reset at the start of this block. It becomes True only when
                ' GlfinPagtoFeriasDobroInst equals -1, the lblDtAvisoPrevio caption ends in a
                ' valid date, and FuncionarioPossuiFeriasDobro accepts this contract, slot-0
                ' period, period start and end date. The value is then written to both the
                ' concession row and HistoricoRescisao.
                GlfinPagtoFeriasDobro = 0
                If GlfinPagtoFeriasDobroInst = -1 And IsDate6(Right(lblDtAvisoPrevio.Caption, 10)) Then
                    ' Registration and contract go through Val here because this call takes
                    ' numbers, while the SQL strings concatenate LoccdMatricula as it is.
                    If FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), Val(mskSqContrato.Text), LocNrPeriodo(0), locDtInicioPeriodo(0), DtfimperiodoFerias, 0) Then
                        GlfinPagtoFeriasDobro = True
                    End If
                End If
                ' No matching row, so a full concession is inserted. The column list and the
                ' VALUES list are positional: a column added or removed must be matched on both
                ' sides, and in the UPDATE branch if the column should also be refreshed there.
                If snpPeriodoConcessao.EOF Then
                    glbSQL = "INSERT INTO PeriodoConcessao ("
                    glbSQL = glbSQL + "CdMatricula, "
                    glbSQL = glbSQL + "sqContrato, "
                    glbSQL = glbSQL + "nrPeriodo, "
                    glbSQL = glbSQL + "dtInicioPeriodo, "
                    glbSQL = glbSQL + "dtInicioConcessao, "
                    glbSQL = glbSQL + "dtFimConcessao, "
                    glbSQL = glbSQL + "NrDiasFeriasConcedidas, "
                    glbSQL = glbSQL + "NrDiasAbonoConcedidas, "
                    glbSQL = glbSQL + "InTipoConcessao, "
                    glbSQL = glbSQL + "InSituacaoConcessao, "
                    glbSQL = glbSQL + "InPagtoFolha, "
                    glbSQL = glbSQL + "DtPgtoFolha, "
                    glbSQL = glbSQL + "dtPagamento, "
                    glbSQL = glbSQL + "inPgto13Salario, "
                    glbSQL = glbSQL + "inPgtoFerias, "
                    glbSQL = glbSQL + "inPgtoAbono, "
                    glbSQL = glbSQL + "inPgtoMediaFerias, "
                    glbSQL = glbSQL + "inPgtoSalarioMesFerias, "
                    glbSQL = glbSQL + "vlPercTercoFerias, "
                    glbSQL = glbSQL + "vlPercTercoAbono, "
                    glbSQL = glbSQL + "vlPercTercoMedia, "
                    glbSQL = glbSQL + "vlPerc13Salario, "
                    glbSQL = glbSQL + "SqHabilitacaoFicha, "
                    glbSQL = glbSQL + "CdTipoMedia, "
                    glbSQL = glbSQL + "InTransicaoVerbas, "
                    glbSQL = glbSQL + "NrDiasConcedidasPeriodo,"
                    glbSQL = glbSQL + "vlBaseFerias,"
                    glbSQL = glbSQL + "vlBaseMedia,"
                    glbSQL = glbSQL + "InColetivo,"
                    glbSQL = glbSQL + "inReciboFeriasEmitido,"
                    glbSQL = glbSQL + "inVerbasProcesso20,"
                    glbSQL = glbSQL + "inFeriasProporcional,"
                    glbSQL = glbSQL + "inMediaProporcional,"
                    glbSQL = glbSQL + "inPgtoMediaAbono, "
                    glbSQL = glbSQL + "IN_PAGAADIANTAMENTOLIQUIDO,"
                    glbSQL = glbSQL + "inTipoperiodo,"
                    glbSQL = glbSQL + "inPagtoFeriasDobro)"
                    glbSQL = glbSQL + "VALUES ("
                    glbSQL = glbSQL + LoccdMatricula
                    glbSQL = glbSQL + ", " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + ", " & LocNrPeriodo(0)
                    glbSQL = glbSQL + ", #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy", 0, 0) & "#"
                    ' The concession starts on locdtFinalServico, the same day used in the lookup
                    ' key, so the next save's lookup can find this row by that key.
                    glbSQL = glbSQL + ", #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                    ' The concession end is locdtFinalServico plus the slot-0 balance in days.
                    ' With 30 days of balance it is 30 days after the start. The UPDATE branch
                    ' computes it the same way.
                    glbSQL = glbSQL + ", #" & Format6(DateAdd6("d", LocSaldoFerias(0), locdtFinalServico), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(LocSaldoFerias(0))
                    glbSQL = glbSQL + ", " & "0"
                    ' Flag letters pass through supDuplicaAspas and are wrapped in double quotes,
                    ' the same path the free-text fields take further down.
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("R") & """"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("P") & """"
                    ' When the chkInPagtoJuntoFolha box is set, DtPgtoFolha gets the desligamento
                    ' date and dtPagamento stays null. Otherwise DtPgtoFolha is null and
                    ' dtPagamento takes the mskDtPagto date. Either way exactly one of the two
                    ' dates is filled.
                    If chkInPagtoJuntoFolha.Value Then
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL + ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", null"
                    Else
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL + ", null"
                        glbSQL = glbSQL + ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                    ' inPgtoFerias copies locinFeriasVencidas itself. Inside this block that value
                    ' is never "N", because "N" skips the block.
                    glbSQL = glbSQL + ", """ & supDuplicaAspas(locinFeriasVencidas.Value) & """"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                    ' inPgtoMediaFerias is "S" whenever loccdTipoMediaFeriasVencidas is nonzero
                    ' and "N" when it is zero. The same code is also stored in CdTipoMedia.
                    glbSQL = glbSQL + ", """ & supDuplicaAspas(If(loccdTipoMediaFeriasVencidas <> 0, "S", "N")) & """"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                    ' The terco percentages come from locpcFeriasVencidas1Terco and
                    ' locpcFeriasVencidas1TercoMedia. The abono and 13 salario percentages are
                    ' written as zero.
                    glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1Terco)
                    glbSQL = glbSQL + ", " & "0"
                    glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1TercoMedia)
                    glbSQL = glbSQL + ", " & "0"
                    ' SqHabilitacaoFicha receives the same slot-0 period number as nrPeriodo.
                    glbSQL = glbSQL + ", " & LocNrPeriodo(0)
                    glbSQL = glbSQL + ", " & loccdTipoMediaFeriasVencidas
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("I") & """"
                    ' This run of constants maps in order to NrDiasConcedidasPeriodo,
                    ' vlBaseFerias, vlBaseMedia and InColetivo (zeros), then inReciboFeriasEmitido
                    ' (one space), then inVerbasProcesso20, inFeriasProporcional,
                    ' inMediaProporcional, inPgtoMediaAbono and IN_PAGAADIANTAMENTOLIQUIDO
                    ' (zeros). It ends with inTipoperiodo 'F' and the GlfinPagtoFeriasDobro flag.
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",' '"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    ' FeriasVencidas concessions are tagged 'F' in inTipoperiodo, while the
                    ' FeriasProporcionais block tags its rows 'A'.
                    glbSQL = glbSQL + ",'F'"
                    glbSQL = glbSQL + "," & GlfinPagtoFeriasDobro
                    glbSQL = glbSQL + ")"
                Else
                    ' Existing row: the fields the INSERT sets are rewritten, including the key
                    ' columns, which get the same values the WHERE clause matches, so the row
                    ' keeps its identity. The constant run and inTipoperiodo are not touched and
                    ' keep their stored values.
                    glbSQL = "UPDATE PeriodoConcessao SET "
                    glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + ", sqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + ", nrPeriodo = " & LocNrPeriodo(0)
                    glbSQL = glbSQL + ", dtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", dtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", dtFimConcessao = #" & Format6(DateAdd6("d", LocSaldoFerias(0), locdtFinalServico), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", NrDiasFeriasConcedidas = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(0))
                    glbSQL = glbSQL + ", NrDiasAbonoConcedidas = " & 0
                    glbSQL = glbSQL + ", InTipoConcessao = """ & supDuplicaAspas("R") & """"
                    glbSQL = glbSQL + ", InSituacaoConcessao = """ & supDuplicaAspas("P") & """"
                    ' Same rule as in the INSERT: exactly one of DtPgtoFolha and dtPagamento gets
                    ' a date and the other is set to null.
                    If chkInPagtoJuntoFolha.Value Then
                        glbSQL = glbSQL + ", InPagtoFolha = """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL + ", DtPgtoFolha = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", dtPagamento = null"
                    Else
                        glbSQL = glbSQL + ", InPagtoFolha = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL + ", dtPagamento = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", DtPgtoFolha = null"

                    End If
                    glbSQL = glbSQL + ", inPgto13Salario = """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", inPgtoFerias = """ & supDuplicaAspas(locinFeriasVencidas.Value) & """"
                    glbSQL = glbSQL + ", inPgtoAbono = """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", inPgtoMediaFerias = """ & supDuplicaAspas(If(loccdTipoMediaFeriasVencidas <> 0, "S", "N")) & """"
                    glbSQL = glbSQL + ", inPgtoSalarioMesFerias = """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", vlPercTercoFerias = " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1Terco)
                    glbSQL = glbSQL + ", vlPercTercoAbono = " & "0"
                    glbSQL = glbSQL + ", vlPercTercoMedia = " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1TercoMedia)
                    glbSQL = glbSQL + ", vlPerc13Salario = " & "0"
                    glbSQL = glbSQL + ", SqHabilitacaoFicha = " & LocNrPeriodo(0)
                    glbSQL = glbSQL + ", CdTipoMedia = " & loccdTipoMediaFeriasVencidas
                    glbSQL = glbSQL + ", InTransicaoVerbas = """ & supDuplicaAspas("I") & """"
                    ' The GlfinPagtoFeriasDobro value is concatenated without quoting, as in the
                    ' INSERT and in HistoricoRescisao.
                    glbSQL = glbSQL + ", inPagtoFeriasDobro = " & GlfinPagtoFeriasDobro
                    glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + " and NrPeriodo = " & LocNrPeriodo(0)
                    glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + " and DtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' Runs whichever statement was built, the insert or the update.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

                'Atualiza Indicador Ferias Dobro
                If Not subAtualizaIndicadorFeriasDobro() Then
                    ' subAtualizaIndicadorFeriasDobro runs only after the concession statement has
                    ' executed in this transaction. When it returns False, the open lookup is
                    ' closed before the jump to LerErro.
                    snpPeriodoConcessao.Close()
                    GoTo LerErro
                End If

                'PERIODO AQUISITIVO
                glbSQL = "select * from PeriodoAquisicao "
                ' Reads the acquisition period with the same contract, number and start date. Its
                ' stored entitlement and already-calculated counts feed the balance formulas
                ' below.
                glbSQL = glbSQL + " where cdMatricula = " & LoccdMatricula
                glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL + " and NrPeriodo = " & LocNrPeriodo(0)
                glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoAquisicao) Then GoTo LerErro
                ' With no acquisition row, no balances are written and the flow simply continues
                ' to GravaRescisao_FeriasSemPeriodo.
                If Not snpPeriodoAquisicao.EOF Then
                    glbSQL = "UPDATE PeriodoAquisicao SET "
                    ' The abono counts for ausencia and afastamento and NrDiasFeriasProgramadas
                    ' are replaced with the slot-0 values, and NrDiasAbonoProgramadas is set to 0.
                    ' The formulas below still read nrDiasAbonoProgramadas from the row as loaded
                    ' before this update.
                    glbSQL = glbSQL + " NrDiasAbonoAusencia = " & supConverteNumeroFormatoAmericano(locDiasAbonadosAus(0))
                    glbSQL = glbSQL + ", NrDiasAbonoAfastamento = " & supConverteNumeroFormatoAmericano(locDiasAbonadosAfa(0))
                    glbSQL = glbSQL + ", NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(0))
                    glbSQL = glbSQL + ", NrDiasAbonoProgramadas = 0"

                    ' Remaining entitlement is NrDiasFeriasDireito plus both abono counts, minus
                    ' the days lost to ausencia and to afastamento. Example: 30 + 2 + 0 - (4 + 0)
                    ' = 28.
                    locSaldo = snpPeriodoAquisicao("NrDiasFeriasDireito").Value + locDiasAbonadosAus(0) + locDiasAbonadosAfa(0) - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value + snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value)

                    ' Let A be programmed plus calculated abono, and F be locSaldo minus (the
                    ' slot-0 balance + programmed abono + calculated ferias + calculated abono).
                    ' The abono balance is zero when locSaldo/3 - 2*A exceeds F, or when
                    ' locSaldo/3 - A is negative. Because * binds before -, A is doubled only in
                    ' the first test.
                    If (locSaldo / 3 - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value) * 2 > (locSaldo - (LocSaldoFerias(0) + snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value))) Or (locSaldo / 3 - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)) < 0 Then
                        glbSQL = glbSQL + ", NrDiasSaldoAbonoPeriodo = 0"
                    Else
                        ' Otherwise the abono balance is locSaldo/3 - A. Example: locSaldo 30, A 0
                        ' and a slot-0 balance of 15 give F = 15; 10 is neither above 15 nor
                        ' negative, so 10 is written. With a slot-0 balance of 30, F = 0 and 10 >
                        ' 0, so 0 is written instead.
                        glbSQL = glbSQL + ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locSaldo / 3 - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value))
                    End If
                    ' The ferias balance is F floored at zero. locSaldo 28 with 20 days granted
                    ' now and nothing else taken leaves 8; a negative result is stored as 0.
                    If (locSaldo - (LocSaldoFerias(0) + snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)) < 0 Then
                        glbSQL = glbSQL + ", NrDiasSaldoFeriasPeriodo = 0"
                    Else
                        glbSQL = glbSQL + ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locSaldo - (LocSaldoFerias(0) + snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value))
                    End If
                    glbSQL = glbSQL + " WHERE "
                    glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + " AND SqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + " AND NrPeriodo = " & LocNrPeriodo(0)
                    glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        ' On failure the lookup is closed before leaving; on the normal path it is
                        ' closed just after this block.
                        snpPeriodoAquisicao.Close()
                        GoTo LerErro
                    End If
                End If
                snpPeriodoAquisicao.Close()
                ' Reached only when the FeriasVencidas block runs, meaning the flag is not "N" and
                ' the slot-0 balance is nonzero. It is called after that block's concession and
                ' acquisition rows are written, with the numeric registration, the contract text
                ' and the desligamento date.
                GravaRescisao_FeriasSemPeriodo(Val(LoccdMatricula), mskSqContrato.Text, mskDtDesligamento.FormattedText)
                'Verifica numero de periodos vencidos
                GlfFaltaParametrizacaoVerbasFerias = 0
                ' glbSQL is reused to hold the message returned by
                ' funVerificaNumeroPeriodoVencidosFerias, and an empty string lets the save
                ' continue. A non-empty message is shown, GlfFaltaParametrizacaoVerbasFerias is
                ' left at -1, and the whole transaction is rolled back before the method exits.
                glbSQL = funVerificaNumeroPeriodoVencidosFerias(LoccdMatricula, mskSqContrato.Text)
                If glbSQL <> "" Then
                    supSMsgBox(glbSQL, 48)
                    GlfFaltaParametrizacaoVerbasFerias = -1
                    supRollback()
                    Exit Sub
                End If

            End If
        End If

        'ferias proporcional
        If locInFeriasProporcionais.Value = "N" Then
        Else
            ' The FeriasProporcionais block repeats the FeriasVencidas steps using slot 1.
            ' Differences: inTipoperiodo is 'A', no inPagtoFeriasDobro column is written, and
            ' subAtualizaIndicadorFeriasDobro, GravaRescisao_FeriasSemPeriodo and the period-count
            ' check are not called.
            If LocSaldoFerias(1) = 0 Then

            Else
                glbSQL = "Select * from PeriodoConcessao  "
                glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL + " and NrPeriodo = " & LocNrPeriodo(1)
                glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL + " and DtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                ' Same lookup keys as in the FeriasVencidas block, with the slot-1 period. The
                ' concession start is again locdtFinalServico, so when both blocks run, both
                ' concessions begin on the same day.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoConcessao) Then GoTo LerErro
                If snpPeriodoConcessao.EOF Then
                    glbSQL = "INSERT INTO PeriodoConcessao ("
                    glbSQL = glbSQL + "CdMatricula, "
                    glbSQL = glbSQL + "sqContrato, "
                    glbSQL = glbSQL + "nrPeriodo, "
                    glbSQL = glbSQL + "dtInicioPeriodo, "
                    glbSQL = glbSQL + "dtInicioConcessao, "
                    glbSQL = glbSQL + "dtFimConcessao, "
                    glbSQL = glbSQL + "NrDiasFeriasConcedidas, "
                    glbSQL = glbSQL + "NrDiasAbonoConcedidas, "
                    glbSQL = glbSQL + "InTipoConcessao, "
                    glbSQL = glbSQL + "InSituacaoConcessao, "
                    glbSQL = glbSQL + "InPagtoFolha, "
                    glbSQL = glbSQL + "DtPgtoFolha, "
                    glbSQL = glbSQL + "dtPagamento, "
                    glbSQL = glbSQL + "inPgto13Salario, "
                    glbSQL = glbSQL + "inPgtoFerias, "
                    glbSQL = glbSQL + "inPgtoAbono, "
                    glbSQL = glbSQL + "inPgtoMediaFerias, "
                    glbSQL = glbSQL + "inPgtoSalarioMesFerias, "
                    glbSQL = glbSQL + "vlPercTercoFerias, "
                    glbSQL = glbSQL + "vlPercTercoAbono, "
                    glbSQL = glbSQL + "vlPercTercoMedia, "
                    glbSQL = glbSQL + "vlPerc13Salario, "
                    glbSQL = glbSQL + "SqHabilitacaoFicha, "
                    glbSQL = glbSQL + "CdTipoMedia, "
                    glbSQL = glbSQL + "InTransicaoVerbas, "
                    glbSQL = glbSQL + "NrDiasConcedidasPeriodo,"
                    glbSQL = glbSQL + "vlBaseFerias,"
                    glbSQL = glbSQL + "vlBaseMedia,"
                    glbSQL = glbSQL + "InColetivo,"
                    glbSQL = glbSQL + "inReciboFeriasEmitido,"
                    glbSQL = glbSQL + "inVerbasProcesso20,"
                    glbSQL = glbSQL + "inFeriasProporcional,"
                    glbSQL = glbSQL + "inMediaProporcional,"
                    glbSQL = glbSQL + "inPgtoMediaAbono, "
                    glbSQL = glbSQL + "IN_PAGAADIANTAMENTOLIQUIDO,"
                    ' This column list ends at inTipoperiodo, and the VALUES list below ends one
                    ' entry earlier than the FeriasVencidas INSERT to match.
                    glbSQL = glbSQL + "inTipoperiodo)"
                    glbSQL = glbSQL + "VALUES ("
                    glbSQL = glbSQL + LoccdMatricula
                    glbSQL = glbSQL + ", " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + ", " & LocNrPeriodo(1)
                    glbSQL = glbSQL + ", #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                    ' The concession end is locdtFinalServico plus the slot-1 balance in days.
                    glbSQL = glbSQL + ", #" & Format6(DateAdd6("d", LocSaldoFerias(1), locdtFinalServico), "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(LocSaldoFerias(1))
                    glbSQL = glbSQL + ", " & "0"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("R") & """"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("P") & """"
                    If chkInPagtoJuntoFolha.Value Then
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL + ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", null"
                    Else
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL + ", null"
                        glbSQL = glbSQL + ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                    ' inPgtoFerias copies locInFeriasProporcionais, which is never "N" inside this
                    ' block. inPgtoMediaFerias is "S" when loccdTipoMediaFeriasProporcionais is
                    ' nonzero.
                    glbSQL = glbSQL + ", """ & supDuplicaAspas(locInFeriasProporcionais.Value) & """"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas(If(loccdTipoMediaFeriasProporcionais <> 0, "S", "N")) & """"
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionais1Terco)
                    glbSQL = glbSQL + ", " & "0"
                    glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionaisTercoMed)
                    glbSQL = glbSQL + ", " & "0"
                    glbSQL = glbSQL + ", " & LocNrPeriodo(1)
                    glbSQL = glbSQL + ", " & loccdTipoMediaFeriasProporcionais
                    glbSQL = glbSQL + ", """ & supDuplicaAspas("I") & """"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",' '"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    glbSQL = glbSQL + ",0"
                    ' FeriasProporcionais concessions are tagged 'A'.
                    glbSQL = glbSQL + ",'A'"
                    glbSQL = glbSQL + ")"

                Else
                    ' Rewrites the same fields the INSERT sets, keyed as the lookup was.
                    ' inPagtoFeriasDobro and the constant run keep their stored values.
                    glbSQL = "UPDATE PeriodoConcessao SET "
                    glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + ", sqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + ", nrPeriodo = " & LocNrPeriodo(1)
                    glbSQL = glbSQL + ", dtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", dtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", dtFimConcessao = #" & Format6(DateAdd6("d", LocSaldoFerias(1), locdtFinalServico), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + ", NrDiasFeriasConcedidas = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(1))
                    glbSQL = glbSQL + ", NrDiasAbonoConcedidas = " & 0
                    glbSQL = glbSQL + ", InTipoConcessao = """ & supDuplicaAspas("R") & """"
                    glbSQL = glbSQL + ", InSituacaoConcessao = """ & supDuplicaAspas("P") & """"
                    If chkInPagtoJuntoFolha.Value Then
                        glbSQL = glbSQL + ", InPagtoFolha = """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL + ", DtPgtoFolha = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", dtPagamento = null"
                    Else
                        glbSQL = glbSQL + ", InPagtoFolha = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL + ", dtPagamento = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", DtPgtoFolha = null"
                    End If
                    glbSQL = glbSQL + ", inPgto13Salario = """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", inPgtoFerias = """ & supDuplicaAspas(locInFeriasProporcionais.Value) & """"
                    glbSQL = glbSQL + ", inPgtoAbono = """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", inPgtoMediaFerias = """ & supDuplicaAspas(If(loccdTipoMediaFeriasProporcionais <> 0, "S", "N")) & """"
                    glbSQL = glbSQL + ", inPgtoSalarioMesFerias = """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL + ", vlPercTercoFerias = " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionais1Terco)
                    glbSQL = glbSQL + ", vlPercTercoAbono = " & "0"
                    glbSQL = glbSQL + ", vlPercTercoMedia = " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionaisTercoMed)
                    glbSQL = glbSQL + ", vlPerc13Salario = " & "0"
                    glbSQL = glbSQL + ", SqHabilitacaoFicha = " & LocNrPeriodo(1)
                    glbSQL = glbSQL + ", CdTipoMedia = " & loccdTipoMediaFeriasProporcionais
                    glbSQL = glbSQL + ", InTransicaoVerbas = """ & supDuplicaAspas("I") & """"
                    glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + " and NrPeriodo = " & LocNrPeriodo(1)
                    glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + " and DtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' Runs the FeriasProporcionais insert or update.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro
                'PERIODO AQUISITIVO
                glbSQL = "Select * from PeriodoAquisicao"
                glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL + " and NrPeriodo = " & LocNrPeriodo(1)
                glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy", 0, 0) & "#"
                ' The acquisition update for slot 1 applies the same formulas and zero floors as
                ' slot 0. A failed update jumps straight to LerErro, whose default branch closes
                ' snpPeriodoAquisicao.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodoAquisicao) Then GoTo LerErro
                If Not snpPeriodoAquisicao.EOF Then
                    glbSQL = "UPDATE PeriodoAquisicao SET "
                    glbSQL = glbSQL + " NrDiasAbonoAusencia = " & locDiasAbonadosAus(1)
                    glbSQL = glbSQL + ", NrDiasAbonoAfastamento = " & locDiasAbonadosAfa(1)
                    glbSQL = glbSQL + ", NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(1))
                    glbSQL = glbSQL + ", NrDiasAbonoProgramadas = 0"

                    ' locSaldo is recomputed from the slot-1 row and abono counts, so nothing from
                    ' the FeriasVencidas calculation carries over.
                    locSaldo = snpPeriodoAquisicao("NrDiasFeriasDireito").Value + locDiasAbonadosAus(1) + locDiasAbonadosAfa(1) - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value + snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value)

                    If (locSaldo / 3 - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value) * 2 > (locSaldo - (LocSaldoFerias(1) + snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value))) Or (locSaldo / 3 - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)) < 0 Then
                        glbSQL = glbSQL + ", NrDiasSaldoAbonoPeriodo = 0"
                    Else
                        glbSQL = glbSQL + ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locSaldo / 3 - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value))
                    End If
                    If (locSaldo - (LocSaldoFerias(1) + snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)) < 0 Then
                        glbSQL = glbSQL + ", NrDiasSaldoFeriasPeriodo = 0"
                    Else
                        glbSQL = glbSQL + ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locSaldo - (LocSaldoFerias(1) + snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value))
                    End If
                    glbSQL = glbSQL + " WHERE "
                    glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + " AND SqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + " AND NrPeriodo = " & LocNrPeriodo(1)
                    glbSQL = glbSQL + " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro
                End If

            End If
        End If

        '13 salario
        If locIn13Salario.Value = "N" Then
        Else
            ' The 13 salario block runs only when locIn13Salario is not "N" and locSaldo13S, the
            ' value later written to nrAvosParcela, is nonzero.
            If locSaldo13S = 0 Then

            Else
                ' VerificaUltimaParcela returns a one-character type of the last installment for
                ' this contract and desligamento date. "F" skips the whole 13 salario block.
                locTpUltimaParcela = VerificaUltimaParcela(LoccdMatricula, mskSqContrato.Text, mskDtDesligamento.FormattedText)
                If locTpUltimaParcela = "F" Then

                Else
                    ' A blank or "A" result sets locTp13Salario to "D"; any other result that
                    ' reaches here sets it to "F".
                    If locTpUltimaParcela = " " Or locTpUltimaParcela = "A" Then
                        locTp13Salario.Value = "D"
                    Else
                        locTp13Salario.Value = "F"
                    End If

                    ' glbParametro is a shared global set just before AtualizaParcela13sCalculada:
                    ' "1" for type "D" and "2" otherwise. The initial "0" is always overwritten.
                    glbParametro = "0"

                    If locTp13Salario.Value = "D" Then
                        glbParametro = "1"
                    Else
                        glbParametro = "2"
                    End If

                    ' Recalculates the installments for the desligamento year. It passes the
                    ' chosen type, "01/" followed by the desligamento month/year (the first day of
                    ' that month, day first), and the cdVerbaAdtoProvento code from
                    ' snpInstalacao13Salario, which must already be open and positioned.
                    AtualizaParcela13sCalculada(LoccdMatricula, mskSqContrato.Text, Year(mskDtDesligamento.FormattedText), locTp13Salario.Value, "01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0), snpInstalacao13Salario("cdVerbaAdtoProvento").Value)


                    'periodo 13 salario parcelas
                    locTpUltimaParcela = VerificaUltimaParcela(LoccdMatricula, mskSqContrato.Text, mskDtDesligamento.FormattedText)
                    ' The type is read again after AtualizaParcela13sCalculada has run, and the
                    ' D/F choice is repeated from that fresh value. If it is now "F", the rest of
                    ' this block is skipped and control goes to ver14Salario.
                    If locTpUltimaParcela = "F" Then
                        GoTo ver14Salario
                    End If
                    If locTpUltimaParcela = " " Or locTpUltimaParcela = "A" Then
                        locTp13Salario.Value = "D"
                    Else
                        locTp13Salario.Value = "F"
                    End If

                    Dim LocDtParcela As String
                    ' The installment is dated on the desligamento date. The lookup also requires
                    ' InParcela 'R' and the type chosen just above.
                    LocDtParcela = mskDtDesligamento.FormattedText
                    glbSQL = "Select * from Periodo13sParcelas "
                    glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + " and NrAnoPeriodo =" & Year(mskDtDesligamento.FormattedText)
                    glbSQL = glbSQL + " and DtParcela = #" & Format6(LocDtParcela, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL + " and Tp13Salario = '" & locTp13Salario.Value & "'"
                    glbSQL = glbSQL + " and InParcela = 'R'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodo13sParcelas) Then GoTo LerErro
                    ' The INSERT or UPDATE writes one 'R' installment. The UPDATE matches
                    ' contract, year, desligamento date and type, and sets InParcela to 'R'.
                    If snpPeriodo13sParcelas.EOF Then
                        glbSQL = "INSERT INTO Periodo13sParcelas ("
                        glbSQL = glbSQL + "CdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "NrAnoPeriodo, "
                        glbSQL = glbSQL + "dtParcela, "
                        glbSQL = glbSQL + "Tp13Salario, "
                        glbSQL = glbSQL + "NrMesProjetado, "
                        glbSQL = glbSQL + "NrAvosTrab, "
                        glbSQL = glbSQL + "NrAvosProjetado, "
                        glbSQL = glbSQL + "nrAvosParcela, "
                        glbSQL = glbSQL + "InPagtoParcela, "
                        glbSQL = glbSQL + "pcParcela, "
                        glbSQL = glbSQL + "vlParcela, "
                        glbSQL = glbSQL + "CdTipoMedia, "
                        glbSQL = glbSQL + "InDesconta13SAnterior, "
                        glbSQL = glbSQL + "InPagaFolhaMes, "
                        glbSQL = glbSQL + "InPagaMediaParcela, "
                        glbSQL = glbSQL + "InPagaAvosPerdidos, "
                        glbSQL = glbSQL + "InPagaAdtoAnterior, "
                        glbSQL = glbSQL + "dtPagamento, "
                        glbSQL = glbSQL + "pcAnterior, "
                        glbSQL = glbSQL + "pcMediaAnterior, "
                        glbSQL = glbSQL + "vlAnterior, "
                        glbSQL = glbSQL + "vlMediaAnterior, "
                        glbSQL = glbSQL + "InParcela, "
                        glbSQL = glbSQL + "VlBase13S, "
                        glbSQL = glbSQL + "VlBaseMedia13S, "
                        glbSQL = glbSQL + "VlCalculado, "
                        glbSQL = glbSQL + "VlMediaCalculado, "
                        glbSQL = glbSQL + "PcVlCalculado, "
                        glbSQL = glbSQL + "PcVlMediaCalculado, "
                        glbSQL = glbSQL + "InColetivo) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL + LoccdMatricula
                        glbSQL = glbSQL + ", " & Val(mskSqContrato.Text)
                        glbSQL = glbSQL + ", " & Year(mskDtDesligamento.FormattedText)
                        glbSQL = glbSQL + ", #" & Format6(LocDtParcela, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", """ & supDuplicaAspas(locTp13Salario.Value) & """"
                        glbSQL = glbSQL + ", " & "0"
                        ' NrAvosTrab is Val of the lblAvosTrabalhados caption, so a caption
                        ' without a leading number becomes 0. NrAvosProjetado takes
                        ' locnrAvosProjetados.
                        glbSQL = glbSQL + ", " & Val(lblAvosTrabalhados.Caption)
                        glbSQL = glbSQL + ", " & locnrAvosProjetados
                        ' nrAvosParcela is locSaldo13S. pcParcela is fixed at 100 and vlParcela
                        ' and NrMesProjetado at 0, in both branches.
                        glbSQL = glbSQL + ", " & locSaldo13S
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("P") & """"
                        glbSQL = glbSQL + ", " & "100"
                        glbSQL = glbSQL + ", " & "0"
                        glbSQL = glbSQL + ", " & loccdTipoMedia13Salario
                        ' InDesconta13SAnterior copies InDescAnt13sAdto from
                        ' snpInstalacao13Salario. InPagaFolhaMes is "S" only when
                        ' chkInPagtoJuntoFolha.Value is exactly 1.
                        glbSQL = glbSQL + ", """ & supDuplicaAspas(snpInstalacao13Salario("InDescAnt13sAdto").Value) & """"
                        glbSQL = glbSQL + ", """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """"
                        ' InPagaMediaParcela is "S" when loccdTipoMedia13Salario is above zero and
                        ' "N" otherwise. InPagaAvosPerdidos is always "N" and InPagaAdtoAnterior
                        ' always "S".
                        If loccdTipoMedia13Salario > 0 Then
                            glbSQL = glbSQL + ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                        End If
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("S") & """"
                        ' dtPagamento is null unless mskDtPagto holds a valid date, so the
                        ' installment can be saved without a payment date.
                        glbSQL = glbSQL + ", " & If(IsDate6(mskDtPagto.FormattedText), "#" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#", "null")
                        ' The anterior percentages and values (locPcAnterior, LocPcMediaAnterior,
                        ' locVlAnterior, locVlMediaAnterior) are copied from fields filled before
                        ' this method runs.
                        glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locPcAnterior)
                        glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(LocPcMediaAnterior)
                        glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locVlAnterior)
                        glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locVlMediaAnterior)
                        glbSQL = glbSQL + ", """ & supDuplicaAspas("R") & """"
                        ' The seven zeros fill VlBase13S, VlBaseMedia13S, VlCalculado,
                        ' VlMediaCalculado, PcVlCalculado, PcVlMediaCalculado and InColetivo. The
                        ' UPDATE resets the same columns to 0.
                        glbSQL = glbSQL + ",0 "
                        glbSQL = glbSQL + ",0 "
                        glbSQL = glbSQL + ",0 "
                        glbSQL = glbSQL + ",0 "
                        glbSQL = glbSQL + ",0 "
                        glbSQL = glbSQL + ",0 "
                        glbSQL = glbSQL + ",0 "
                        glbSQL = glbSQL + ")"

                    Else
                        glbSQL = "UPDATE Periodo13sParcelas SET "
                        glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL + ", sqContrato = " & Val(mskSqContrato.Text)
                        glbSQL = glbSQL + ", NrAnoPeriodo = " & Year(mskDtDesligamento.FormattedText)
                        glbSQL = glbSQL + ", dtParcela = #" & Format6(LocDtParcela, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + ", Tp13Salario = """ & supDuplicaAspas(locTp13Salario.Value) & """"
                        glbSQL = glbSQL + ", NrMesProjetado = " & "0"
                        glbSQL = glbSQL + ", NrAvosTrab = " & Val(lblAvosTrabalhados.Caption)
                        glbSQL = glbSQL + ", NrAvosProjetado = " & locnrAvosProjetados
                        glbSQL = glbSQL + ", nrAvosParcela = " & locSaldo13S

                        glbSQL = glbSQL + ", InPagtoParcela = """ & supDuplicaAspas("P") & """"
                        glbSQL = glbSQL + ", pcParcela = " & "100"
                        glbSQL = glbSQL + ", vlParcela = " & "0"
                        glbSQL = glbSQL + ", InDesconta13SAnterior = """ & supDuplicaAspas(snpInstalacao13Salario("InDescAnt13sAdto").Value) & """"
                        glbSQL = glbSQL + ", InPagaFolhaMes = """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """"
                        If loccdTipoMedia13Salario > 0 Then
                            glbSQL = glbSQL + ", InPagaMediaParcela = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL + ", InPagaMediaParcela = """ & supDuplicaAspas("N") & """"
                        End If
                        glbSQL = glbSQL + ", InPagaAvosPerdidos = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL + ", InPagaAdtoAnterior = """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL + ", dtPagamento = " & If(IsDate6(mskDtPagto.FormattedText), "#" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#", "null")
                        glbSQL = glbSQL + ", pcAnterior = " & supConverteNumeroFormatoAmericano(locPcAnterior)
                        glbSQL = glbSQL + ", pcMediaAnterior = " & supConverteNumeroFormatoAmericano(LocPcMediaAnterior)
                        glbSQL = glbSQL + ", vlAnterior = " & supConverteNumeroFormatoAmericano(locVlAnterior)
                        glbSQL = glbSQL + ", vlMediaAnterior = " & supConverteNumeroFormatoAmericano(locVlMediaAnterior)
                        glbSQL = glbSQL + ", InParcela = """ & supDuplicaAspas("R") & """"
                        glbSQL = glbSQL + ", VlBase13S=0"
                        glbSQL = glbSQL + ", VlBaseMedia13S=0"
                        glbSQL = glbSQL + ", VlCalculado=0"
                        glbSQL = glbSQL + ", VlMediaCalculado=0"
                        glbSQL = glbSQL + ", PcVlCalculado=0"
                        glbSQL = glbSQL + ", PcVlMediaCalculado=0"
                        glbSQL = glbSQL + ", InColetivo=0"
                        glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                        glbSQL = glbSQL + " and NrAnoPeriodo =" & Year(mskDtDesligamento.FormattedText)
                        glbSQL = glbSQL + " and DtParcela = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL + " and Tp13Salario = '" & locTp13Salario.Value & "'"
                    End If
                    ' Runs the installment insert or update before the acquisition row is touched.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

                    glbSQL = "UPDATE Periodo13sAquisicao SET "
                    ' Stores Val of mskAvosAbonados on the Periodo13sAquisicao row for the
                    ' desligamento year, so a blank mask becomes 0. The statement succeeds even
                    ' when no row matches.
                    glbSQL = glbSQL + "NrAvosAbonados = " & Val(mskAvosAbonados.Text)
                    glbSQL = glbSQL + " where cdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL + " and NrAnoPeriodo = " & Year(mskDtDesligamento.FormattedText)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

                    snpPeriodo13sParcelas.Close()
                End If
            End If
        End If

' Reached by normal flow and by the jump taken when the refreshed last-installment type is "F".
ver14Salario:


        '14 SALARIO
        'Exclui Parcela Necessária por causa do controle de erro
        If locIn14SalarioAux.Value = "S" And locIn14Salario.Value = "N" Then

            ' When locIn14SalarioAux was "S" and locIn14Salario is now "N", every 'R' installment
            ' of the contract is deleted. A failure here rolls back and exits directly instead of
            ' going through LerErro.
            glbSQL = "DELETE * from Periodo14sParcelas "
            glbSQL = glbSQL + " WHERE CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + " AND inParcela = 'R'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then supRollback() : Exit Sub


        End If

        ' For the 14 salario, the lookup keys on contract, desligamento year and desligamento date
        ' only. It reuses the snpPeriodo13sParcelas variable for Periodo14sParcelas rows.
        If locIn14Salario.Value = "S" Then
            glbSQL = "Select * from Periodo14sParcelas "
            glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
            glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + " and NrAnoPeriodo =" & Year(mskDtDesligamento.FormattedText)
            glbSQL = glbSQL + " and DtParcela = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPeriodo13sParcelas) Then GoTo LerErro
            If snpPeriodo13sParcelas.EOF Then
                glbSQL = "INSERT INTO Periodo14sParcelas ("
                glbSQL = glbSQL + "CdMatricula, "
                glbSQL = glbSQL + "sqContrato, "
                glbSQL = glbSQL + "NrAnoPeriodo, "
                glbSQL = glbSQL + "dtParcela, "
                glbSQL = glbSQL + "nrAvosParcela, "
                glbSQL = glbSQL + "CdTipoMedia, "
                glbSQL = glbSQL + "InPagaMediaParcela, "
                glbSQL = glbSQL + "InPagaAvosPerdidos, "
                glbSQL = glbSQL + "dtPagamento, "
                glbSQL = glbSQL + "InParcela, "
                glbSQL = glbSQL + "VlBase14S, "
                glbSQL = glbSQL + "VlBaseMedia14S, "
                glbSQL = glbSQL + "VlCalculado, "
                glbSQL = glbSQL + "VlMediaCalculado, "
                glbSQL = glbSQL + "InColetivo) "
                glbSQL = glbSQL + "VALUES ("
                glbSQL = glbSQL + LoccdMatricula
                glbSQL = glbSQL + ", " & Val(mskSqContrato.Text)
                glbSQL = glbSQL + ", " & Year(mskDtDesligamento.FormattedText)
                glbSQL = glbSQL + ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                ' nrAvosParcela takes locSaldo14S and CdTipoMedia takes loccdTipoMedia14Salario.
                ' InPagaMediaParcela copies InPagaMedia14s from snpInstalacao14s, which must
                ' already be open.
                glbSQL = glbSQL + ", " & locSaldo14S
                glbSQL = glbSQL + ", " & loccdTipoMedia14Salario
                glbSQL = glbSQL + ", """ & supDuplicaAspas(snpInstalacao14s("InPagaMedia14s").Value) & """"
                glbSQL = glbSQL + ", """ & supDuplicaAspas("N") & """"
                glbSQL = glbSQL + ", " & If(IsDate6(mskDtPagto.FormattedText), "#" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#", "null")
                glbSQL = glbSQL + ", """ & supDuplicaAspas("R") & """"
                ' The five zeros fill VlBase14S, VlBaseMedia14S, VlCalculado, VlMediaCalculado and
                ' InColetivo.
                glbSQL = glbSQL + ",0 "
                glbSQL = glbSQL + ",0 "
                glbSQL = glbSQL + ",0 "
                glbSQL = glbSQL + ",0 "
                glbSQL = glbSQL + ",0 "
                glbSQL = glbSQL + ")"
            Else
                ' The update refreshes the same columns as the insert except CdTipoMedia, which
                ' keeps its stored value. Its WHERE also requires InParcela 'R'.
                glbSQL = "UPDATE Periodo14sParcelas SET "
                glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
                glbSQL = glbSQL + ", sqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL + ", NrAnoPeriodo = " & Year(mskDtDesligamento.FormattedText)
                glbSQL = glbSQL + ", dtParcela = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL + ", nrAvosParcela = " & locSaldo14S
                glbSQL = glbSQL + ", InPagaMediaParcela = """ & supDuplicaAspas(snpInstalacao14s("InPagaMedia14s").Value) & """"
                glbSQL = glbSQL + ", InPagaAvosPerdidos = """ & supDuplicaAspas("N") & """"
                glbSQL = glbSQL + ", dtPagamento = " & If(IsDate6(mskDtPagto.FormattedText), "#" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#", "null")
                glbSQL = glbSQL + ", InParcela = """ & supDuplicaAspas("R") & """"
                glbSQL = glbSQL + ", VlBase14S=0"
                glbSQL = glbSQL + ", VlBaseMedia14S=0"
                glbSQL = glbSQL + ", VlCalculado=0"
                glbSQL = glbSQL + ", VlMediaCalculado=0"
                glbSQL = glbSQL + ", InColetivo=0"
                glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
                glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL + " and NrAnoPeriodo =" & Year(mskDtDesligamento.FormattedText)
                glbSQL = glbSQL + " and DtParcela = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL + " and InParcela = 'R'"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

            ' The same Val of mskAvosAbonados is written to the Periodo14sAquisicao row for the
            ' desligamento year.
            glbSQL = "UPDATE Periodo14sAquisicao SET "
            glbSQL = glbSQL + "NrAvosAbonados = " & Val(mskAvosAbonados.Text)
            glbSQL = glbSQL + " where cdMatricula = " & LoccdMatricula
            glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + " and NrAnoPeriodo = " & Year(mskDtDesligamento.FormattedText)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

            snpPeriodo13sParcelas.Close()
        End If

        'verifica se possui algum periodo vencido
        Dim locNumeroPeriodoVencidos As Integer

        ' Runs after every vacation write of this transaction, so the count sees the concessions
        ' written above.
        locNumeroPeriodoVencidos = funContaPeriodosVencidos(LoccdMatricula, mskSqContrato.Text)

        Dim loctpPeriodoVencido As Integer
        ' loctpPeriodoVencido holds the slot-0 period number when the count is above zero and
        ' stays at its default 0 otherwise. That value is what goes into nrPeriodosVencidos.
        If locNumeroPeriodoVencidos > 0 Then
            loctpPeriodoVencido = LocNrPeriodo(0)
        End If


        'HistoricoRescisao
        GlfinRecolheuINSSEmpresa13 = False
        ' GlfinRecolheuINSSEmpresa13 becomes True only when GlfDataPagamentoDecimo is a date
        ' earlier than the mskDtPagto date. Both are formatted as yyyy/mm/dd, so a plain string
        ' comparison orders them chronologically.
        If IsDate(GlfDataPagamentoDecimo) Then
            If Format6(GlfDataPagamentoDecimo, "yyyy/mm/dd", 0, 0) < Format6(mskDtPagto, "yyyy/mm/dd", 0, 0) Then
                GlfinRecolheuINSSEmpresa13 = True
            End If
        End If

        glbSQL = "Select * from HistoricoRescisao  "
        glbSQL = glbSQL + " where CdMatricula = " & LoccdMatricula
        glbSQL = glbSQL + " and SqContrato = " & Val(mskSqContrato.Text)
        ' HistoricoRescisao is looked up by contract alone, so each contract has one history row,
        ' and later saves update it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHistoricoRescisao) Then GoTo LerErro

        Dim locIncluiHistorico As Integer
        Dim LocVinculoTipoRescisao As Object = Nothing
        ' On the first save the next receipt number is taken; appending "" turns a Nothing result
        ' into an empty string. The number is shown in txtNrIdeRecPgto and its Val is written to
        ' nrideRecPgto. locIncluiHistorico selects INC or ALT for the log. On later saves the
        ' number already in the text box is written.
        If snpHistoricoRescisao.EOF Then
            txtNrIdeRecPgto.Text = RetornaProximaNumeracaoRecibo() & ""
            locIncluiHistorico = True
            glbSQL = "INSERT INTO HistoricoRescisao ("
            glbSQL = glbSQL + "CdMatricula, "
            glbSQL = glbSQL + "sqContrato, "
            glbSQL = glbSQL + "cdDesligamento, "
            glbSQL = glbSQL + "dtRescisao, "
            glbSQL = glbSQL + "dtTermoRescisao, "
            glbSQL = glbSQL + "dtSaldoSalario, "
            glbSQL = glbSQL + "dtEmissaoTermo, "
            glbSQL = glbSQL + "TpAvisoPrevio, "
            glbSQL = glbSQL + "dtAvisoPrevio, "
            glbSQL = glbSQL + "NrDiasAvisoPrevio, "
            glbSQL = glbSQL + "dtInicioServico, "
            glbSQL = glbSQL + "dtFinalServico, "
            glbSQL = glbSQL + "NrMesesServico, "
            glbSQL = glbSQL + "NrMesesIndenizado, "
            glbSQL = glbSQL + "InPagtoJuntoFolha, "
            glbSQL = glbSQL + "InPagaDiaDesligamento, "
            glbSQL = glbSQL + "inRecolheGRFP, "
            glbSQL = glbSQL + "inFGTSAntGRFP, "
            glbSQL = glbSQL + "DtPagtoRescisao, "
            glbSQL = glbSQL + "InSaldoSalario, "
            glbSQL = glbSQL + "InSaldoSalarioAnalitico, "
            glbSQL = glbSQL + "inFeriasVencidas, "
            glbSQL = glbSQL + "InFeriasProporcionais, "
            glbSQL = glbSQL + "In13Salario, "
            glbSQL = glbSQL + "cdTipoMediaAvisoPrevio, "
            glbSQL = glbSQL + "pcFGTSMulta, "
            glbSQL = glbSQL + "inColetivo, "
            glbSQL = glbSQL + "In14Sal, "
            glbSQL = glbSQL + "CdTipoContrato, "
            glbSQL = glbSQL + "PerPensaoAlimenticiaTRCT, "
            glbSQL = glbSQL + "PerPensaoAlimenticiaFGTS, "
            glbSQL = glbSQL + "inSemPagtoFer13s,"
            glbSQL = glbSQL + "NrDiasAdicionaisAvisoPrevio,"
            glbSQL = glbSQL + "NR_DIASFERVENCSEMREMUNERACAO,"
            glbSQL = glbSQL + "NR_DIASFERPROPSEMREMUNERACAO,"
            glbSQL = glbSQL + "nrideRecPgto,"
            glbSQL = glbSQL + "nrProcTrab,"
            glbSQL = glbSQL + "dsObservacao,"
            glbSQL = glbSQL + "InPagarFeriasDobro,"
            glbSQL = glbSQL + "nrPeriodosVencidos,"
            glbSQL = glbSQL + "inRecolheuINSSEmpresa13) "
            glbSQL = glbSQL + "VALUES ("
            glbSQL = glbSQL + LoccdMatricula
            glbSQL = glbSQL + ", " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + ", " & Val(mskCdDesligamento.Text)
            glbSQL = glbSQL + ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            ' dtTermoRescisao is the first day of the month typed in mskDtRescComplementar: "01/"
            ' is prefixed to its month/year text before reformatting.
            glbSQL = glbSQL + ", #" & Format6("01/" & mskDtRescComplementar.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", #" & Format6(mskdtSaldoSalario.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", #" & Format6(mskdtEmissaoTermo.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            ' The aviso previo type is stored as a letter chosen by combo position: 0 gives 'D', 1
            ' 'I', 2 'T', and any other position, including -1, gives 'S'. The UPDATE uses the
            ' same mapping.
            If cmbTipoAvisoPrevio.ListIndex = 0 Then
                glbSQL = glbSQL + ", 'D'"
            ElseIf cmbTipoAvisoPrevio.ListIndex = 1 Then
                glbSQL = glbSQL + ", 'I'"
            ElseIf cmbTipoAvisoPrevio.ListIndex = 2 Then
                glbSQL = glbSQL + ", 'T'"
            Else
                glbSQL = glbSQL + ", 'S'"
            End If
            ' dtAvisoPrevio is null unless LocDtAvisoPrevio holds a valid date; the Funcionario
            ' update applies the same rule.
            glbSQL = glbSQL + ", " & If(IsDate6(LocDtAvisoPrevio), "#" & Format6(LocDtAvisoPrevio, "mm/dd/yyyy", 0, 0) & "#", "Null")
            glbSQL = glbSQL + ", " & locnrDiasAvisoPrevio
            glbSQL = glbSQL + ", #" & Format6(locdtInicioServico, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
            ' locMeses goes to NrMesesServico. NrMesesIndenizado is the lblMesesIndenizado caption
            ' passed through TrataNulo with "V".
            glbSQL = glbSQL + ", " & locMeses
            glbSQL = glbSQL + ", " & TrataNulo(lblMesesIndenizado.Caption, "V")
            ' Each checkbox becomes 'S' only when its value is exactly 1, and 'N' otherwise.
            glbSQL = glbSQL + ", '" & If(chkInPagtoJuntoFolha.Value = 1, "S", "N") & "'"
            glbSQL = glbSQL + ", '" & If(chkInPagaDiaDesligamento.Value = 1, "S", "N") & "'"
            glbSQL = glbSQL + ", '" & If(chkInRecolheGRFP.Value = 1, "S", "N") & "'"
            glbSQL = glbSQL + ", '" & If(chkinFGTSAntGRFP.Value = 1, "S", "N") & "'"
            glbSQL = glbSQL + ", #" & If(IsDate6(mskDtPagto.FormattedText), Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0), "") & "#"

            glbSQL = glbSQL + ", '" & locInSaldoSalario.Value & "'"
            glbSQL = glbSQL + ", '" & locInSaldoSalarioAnalitico.Value & "'"
            glbSQL = glbSQL + ", '" & locinFeriasVencidas.Value & "'"
            glbSQL = glbSQL + ", '" & locInFeriasProporcionais.Value & "'"
            glbSQL = glbSQL + ", '" & locIn13Salario.Value & "'"
            glbSQL = glbSQL + ", " & loccdTipoMediaAvisoPrevio
            glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(locpcFGTSMulta)
            ' inColetivo is always 'N' for a save made through this method.
            glbSQL = glbSQL + ", 'N'"
            glbSQL = glbSQL + ", '" & locIn14Salario.Value & "'"
            ' CdTipoContrato stores the CboTipoCOntrato position itself.
            glbSQL = glbSQL + ", " & CboTipoCOntrato.ListIndex

            'Pensao - Verbas Rescisao
            Dim locValorPensao As Short
            ' Percentage for PerPensaoAlimenticiaTRCT: blank becomes 0; otherwise CShort converts
            ' the text, rounding any fraction to a whole number. Text that is not numeric or
            ' exceeds the Short range raises an error that LerErro handles.
            If mskPerPensaoTRCT.Text = "" Then
                locValorPensao = 0
            Else
                locValorPensao = CShort(mskPerPensaoTRCT.Text)
            End If
            glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(CDbl(locValorPensao))

            'Pensao - FGTS
            If mskPerPensaoFGTS.Text = "" Then
                ' LocVinculoTipoRescisao holds the PerPensaoAlimenticiaFGTS value: 0 when the mask
                ' is blank, otherwise the raw text, which then goes through
                ' supConverteNumeroFormatoAmericano.
                LocVinculoTipoRescisao = 0
            Else
                LocVinculoTipoRescisao = mskPerPensaoFGTS.Text
            End If


            glbSQL = glbSQL + ", " & supConverteNumeroFormatoAmericano(LocVinculoTipoRescisao)
            ' inSemPagtoFer13s is written as -1 when checked and 0 otherwise.
            glbSQL = glbSQL + ", " & If(chkinSemPagtoFer13s.Value = 1, -1, 0)
            ' A blank OcxNrDiasAdicTrabalhados is set to "0" in the control itself, so the form
            ' shows 0 after saving and Val has a number to read.
            If Trim(OcxNrDiasAdicTrabalhados.Text) = "" Then
                OcxNrDiasAdicTrabalhados.Text = "0"
            End If
            glbSQL = glbSQL + ", " & Val(OcxNrDiasAdicTrabalhados.Text)
            glbSQL = glbSQL + "," & supConverteNumeroFormatoAmericano(locnrDiasFeriasSemRemunVenc)
            glbSQL = glbSQL + "," & supConverteNumeroFormatoAmericano(locnrDiasFeriasSemRemunProp)
            glbSQL = glbSQL + ", " & Val(txtNrIdeRecPgto.Text)

            glbSQL = glbSQL + ", """ & supDuplicaAspas(txtNrProcTrab.Text) & """"
            glbSQL = glbSQL + ", """ & supDuplicaAspas(txtDsObservacao.Text) & """"
            ' GlfinPagtoFeriasDobro is assigned only inside the FeriasVencidas block.
            ' loctpPeriodoVencido and GlfinRecolheuINSSEmpresa13 were set just above.
            glbSQL = glbSQL + "," & GlfinPagtoFeriasDobro
            glbSQL = glbSQL + "," & loctpPeriodoVencido
            glbSQL = glbSQL + "," & GlfinRecolheuINSSEmpresa13
            glbSQL = glbSQL + ")"
        Else
            locIncluiHistorico = False
            ' Existing row: the same columns are rewritten by contract. Here both pension
            ' percentages go from text straight through supConverteNumeroFormatoAmericano, with 0
            ' when blank and no CShort step.
            glbSQL = "UPDATE HistoricoRescisao SET "
            glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
            glbSQL = glbSQL + ", sqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + ", cdDesligamento = " & Val(mskCdDesligamento.Text)
            glbSQL = glbSQL + ", dtRescisao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", dtTermoRescisao = #" & Format6("01/" & mskDtRescComplementar.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", dtSaldoSalario = #" & Format6(mskdtSaldoSalario.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", DtEmissaoTermo = #" & Format6(mskdtEmissaoTermo.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            If cmbTipoAvisoPrevio.ListIndex = 0 Then
                glbSQL = glbSQL + ", TpAvisoPrevio = """ & supDuplicaAspas("D") & """"
            ElseIf cmbTipoAvisoPrevio.ListIndex = 1 Then
                glbSQL = glbSQL + ", TpAvisoPrevio = """ & supDuplicaAspas("I") & """"
            ElseIf cmbTipoAvisoPrevio.ListIndex = 2 Then
                glbSQL = glbSQL + ", TpAvisoPrevio = """ & supDuplicaAspas("T") & """"
            Else
                glbSQL = glbSQL + ", TpAvisoPrevio = """ & supDuplicaAspas("S") & """"
            End If
            glbSQL = glbSQL + ", dtAvisoPrevio = " & If(IsDate6(LocDtAvisoPrevio), "#" & Format6(LocDtAvisoPrevio, "mm/dd/yyyy", 0, 0) & "#", "Null")
            glbSQL = glbSQL + ", NrDiasAvisoPrevio = " & locnrDiasAvisoPrevio
            glbSQL = glbSQL + ", dtInicioServico = #" & Format6(locdtInicioServico, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", dtFinalServico = #" & Format6(locdtFinalServico, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", NrMesesServico = " & locMeses
            glbSQL = glbSQL + ", NrMesesIndenizado = " & TrataNulo(lblMesesIndenizado.Caption, "V")
            glbSQL = glbSQL + ", InPagtoJuntoFolha = """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL + ", InPagaDiaDesligamento = """ & supDuplicaAspas(If(chkInPagaDiaDesligamento.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL + ", inRecolheGRFP = """ & supDuplicaAspas(If(chkInRecolheGRFP.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL + ", inFGTSAntGRFP = """ & supDuplicaAspas(If(chkinFGTSAntGRFP.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL + ", DtPagtoRescisao = #" & If(IsDate6(mskDtPagto.FormattedText), Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0), "") & "#"

            glbSQL = glbSQL + ", InSaldoSalario = """ & supDuplicaAspas(locInSaldoSalario.Value) & """"
            glbSQL = glbSQL + ", InSaldoSalarioAnalitico = """ & supDuplicaAspas(locInSaldoSalarioAnalitico.Value) & """"
            glbSQL = glbSQL + ", inFeriasVencidas = """ & supDuplicaAspas(locinFeriasVencidas.Value) & """"
            glbSQL = glbSQL + ", InFeriasProporcionais = """ & supDuplicaAspas(locInFeriasProporcionais.Value) & """"
            glbSQL = glbSQL + ", In13Salario = """ & supDuplicaAspas(locIn13Salario.Value) & """"
            glbSQL = glbSQL + ", cdTipoMediaAvisoPrevio = " & supConverteNumeroFormatoAmericano(CDbl(loccdTipoMediaAvisoPrevio))
            glbSQL = glbSQL + ", pcFGTSMulta = " & locpcFGTSMulta
            glbSQL = glbSQL + ", inColetivo = """ & supDuplicaAspas("N") & """"
            glbSQL = glbSQL + ", In14Sal = """ & supDuplicaAspas(locIn14Salario.Value) & """"
            glbSQL = glbSQL + ", CdTipoContrato = " & CboTipoCOntrato.ListIndex

            ' VERBAS DE  PENSAO ALIMENTICIA
            glbSQL = glbSQL + ", PerPensaoAlimenticiaTRCT = " & If(mskPerPensaoTRCT.Text = "", CObj(0), supConverteNumeroFormatoAmericano(mskPerPensaoTRCT.Text))
            glbSQL = glbSQL + ", PerPensaoAlimenticiaFGTS = " & If(mskPerPensaoFGTS.Text = "", CObj(0), supConverteNumeroFormatoAmericano(mskPerPensaoFGTS.Text))
            glbSQL = glbSQL + ", inSemPagtoFer13s =" & If(chkinSemPagtoFer13s.Value = 1, -1, 0)
            If Trim(OcxNrDiasAdicTrabalhados.Text) = "" Then
                OcxNrDiasAdicTrabalhados.Text = "0"
            End If
            glbSQL = glbSQL + ", NrDiasAdicionaisAvisoPrevio = " & Val(OcxNrDiasAdicTrabalhados.Text)
            glbSQL = glbSQL + ",NR_DIASFERVENCSEMREMUNERACAO =" & supConverteNumeroFormatoAmericano(locnrDiasFeriasSemRemunVenc)
            glbSQL = glbSQL + ",NR_DIASFERPROPSEMREMUNERACAO =" & supConverteNumeroFormatoAmericano(locnrDiasFeriasSemRemunProp)
            glbSQL = glbSQL + ", nrideRecPgto = " & Val(txtNrIdeRecPgto.Text)
            glbSQL = glbSQL + ", nrProcTrab = """ & supDuplicaAspas(txtNrProcTrab.Text) & """"
            glbSQL = glbSQL + ", dsObservacao = """ & supDuplicaAspas(txtDsObservacao.Text) & """"
            glbSQL = glbSQL + ", InPagarFeriasDobro = " & GlfinPagtoFeriasDobro
            glbSQL = glbSQL + ", nrPeriodosVencidos = " & loctpPeriodoVencido
            glbSQL = glbSQL + ", inRecolheuINSSEmpresa13  = " & GlfinRecolheuINSSEmpresa13
            glbSQL = glbSQL + " WHERE "
            glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
            glbSQL = glbSQL + " AND SqContrato = " & Val(mskSqContrato.Text)
        End If
        ' This is the single execution point for the HistoricoRescisao insert or update.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

        'Alterar a dtde e dtAte da ultima tdempo trabalhado pela data da admissao e fim da contagem 

        Loccdpessoa = Val(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"))
        ' cdPessoa and dtAdmissao are read for this contract through BuscaInformacaoFuncionario.
        ' cdPessoa goes through Val, so a missing value becomes 0.
        LocDtAdmissao = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "dtAdmissao")

        Dim locDiasServico As Double
        Dim dr As VBLibrary.DAORecordset
        Dim locCdAgenteNocivo As Double


        glbSQL = "select * from HistoricoTempoServico "
        glbSQL = glbSQL + " where cdPessoa = " & Loccdpessoa
        glbSQL = glbSQL + " and dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
        ' HistoricoTempoServico is looked up by person and a dtDe equal to the admission date. The
        ' row written below spans admission through desligamento.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, dr) Then GoTo LerErro

        If dr.EOF Then

            ' The day count is inclusive: DateDiff in days plus one. Admission and desligamento on
            ' the same day give 1; a desligamento nine days after admission gives 10.
            locDiasServico = DateDiff6("d", CDate6(LocDtAdmissao), CDate6(mskDtDesligamento.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            ' The vinculo and agente nocivo codes are copied from the employee record.
            ' glbItemSelect is a shared global used here as a temporary.
            glbItemSelect = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdVinculoEmpregaticio")
            locCdAgenteNocivo = Val(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdAgenteNocivo"))
            glbSQL = "INSERT INTO HistoricoTempoServico ("
            glbSQL = glbSQL + "cdPessoa, "
            glbSQL = glbSQL + "dtDe, "
            glbSQL = glbSQL + "dtAte, "
            glbSQL = glbSQL + "nrSequencia,"
            glbSQL = glbSQL + "CdMatricula, "
            glbSQL = glbSQL + "sqContrato, "
            glbSQL = glbSQL + "CdVinculoEmpregaticio, "
            glbSQL = glbSQL + "CdAgenteNocivo, "
            glbSQL = glbSQL + "nmCargo,"
            glbSQL = glbSQL + "CdTipoEmpresa,"
            glbSQL = glbSQL + "nmEmpresa"
            glbSQL = glbSQL + ", TPMOVIMENTO "
            glbSQL = glbSQL + ", nrDias"
            glbSQL = glbSQL + ", nrInscricao, tpInscricao "
            glbSQL = glbSQL + ")"
            glbSQL = glbSQL + "VALUES ("
            glbSQL = glbSQL & Loccdpessoa
            glbSQL = glbSQL + ", #" & Format6(LocDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            ' A new row gets nrSequencia 0, a single space for nmCargo and nmEmpresa,
            ' CdTipoEmpresa 0, TPMOVIMENTO 1 and zero for nrInscricao and tpInscricao.
            glbSQL = glbSQL + ", 0"
            glbSQL = glbSQL + ", " & LoccdMatricula
            glbSQL = glbSQL + ", " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + ", " & Val(glbItemSelect)
            glbSQL = glbSQL + ", " & locCdAgenteNocivo
            glbSQL = glbSQL + ", ' '"
            glbSQL = glbSQL + ", 0"
            glbSQL = glbSQL + ", ' '"
            glbSQL = glbSQL + ", 1"
            glbSQL = glbSQL + ", " & locDiasServico
            glbSQL = glbSQL + ", 0 ,0"
            glbSQL = glbSQL + ")"
        Else

            ' The update recomputes the same values and targets the existing row by its
            ' nrSequencia, then sets that row's nrSequencia to 0.
            locDiasServico = DateDiff6("d", CDate6(LocDtAdmissao), CDate6(mskDtDesligamento.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            glbItemSelect = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdVinculoEmpregaticio")
            locCdAgenteNocivo = Val(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdAgenteNocivo"))

            glbSQL = "UPDATE HistoricoTempoServico SET "
            glbSQL = glbSQL + "cdPessoa = " & Loccdpessoa
            glbSQL = glbSQL + ", dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", dtAte = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL + ", nrSequencia = 0"
            glbSQL = glbSQL + ", CdMatricula = " & LoccdMatricula
            glbSQL = glbSQL + ", sqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + ", CdVinculoEmpregaticio = " & Val(glbItemSelect)
            glbSQL = glbSQL + ", CdAgenteNocivo = " & locCdAgenteNocivo
            glbSQL = glbSQL + ", nrDias = " & locDiasServico
            glbSQL = glbSQL + ", TPMOVIMENTO = 1 "
            glbSQL = glbSQL + ", nrInscricao = 0 "
            glbSQL = glbSQL + ", tpInscricao = 0 "
            glbSQL = glbSQL + " WHERE "
            glbSQL = glbSQL + "cdPessoa = " & Loccdpessoa
            glbSQL = glbSQL + " AND dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
            ' nrSequencia is read from dr while the text is built, which is why dr can be closed
            ' before the statement runs.
            glbSQL = glbSQL + " AND NrSequencia =" & dr("nrSequencia").Value

        End If
        dr.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

        ' Runs between the HistoricoTempoServico write and the Funcionario update; the
        ' aposentadoria check below reads sncFuncionario.
        subCarregaDadosFuncionario()

        'FUNCIONARIO
        glbSQL = "UPDATE Funcionario SET "
        ' The Funcionario row gets the desligamento code, the InPagaDiaDesligamento checkbox as
        ' 'S'/'N', and the desligamento date as dtRescisao.
        glbSQL = glbSQL + "cdDesligamento = " & Val(mskCdDesligamento.Text)
        glbSQL = glbSQL + ", inPagaDiaDesligamento = " & If(chkInPagaDiaDesligamento.Value = 1, "'S'", "'N'")
        glbSQL = glbSQL + ", dtRescisao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' dtCalcRescisao compares yyyy/mm strings. If the desligamento month is before the
        ' glbDtRef month, it is the first of the mskDtRescComplementar month when that month
        ' differs, or the mskDtPagto date when they are the same month. Otherwise it is the
        ' desligamento date. Example: desligamento in month 03, reference 05, complementar 05
        ' gives the first of month 05.
        If Format6(mskDtDesligamento.FormattedText, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            If Format6(mskDtDesligamento.FormattedText, "yyyy/mm", 0, 0) <> Format6("01/" & mskDtRescComplementar.FormattedText, "yyyy/mm", 0, 0) Then
                glbSQL = glbSQL + ", dtCalcRescisao = #" & Format6("01/" & mskDtRescComplementar.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL + ", dtCalcRescisao = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            End If
        Else
            glbSQL = glbSQL + ", dtCalcRescisao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        End If

        'APOSENTADORIA
        glfehTipoAposentadoriaCAGED = ehTipoAposentadoriaCAGED(mskCdDesligamento.Text)
        ' When ehTipoAposentadoriaCAGED accepts the desligamento code, InAposentado is always set
        ' to 'S'. DtAposentadoria and cdTipoAposentadoria are added only when the stored
        ' dtAposentadoria is null and the mask is non-blank, so an existing date is never replaced
        ' here.
        If glfehTipoAposentadoriaCAGED Then
            If IsNull(sncFuncionario("dtAposentadoria").Value) And Trim(Format6(mskDtAposentadoria.FormattedText, "mm/dd/yyyy", 0, 0)) > "" Then
                glbSQL = glbSQL + "  , DtAposentadoria = #" & Format6(mskDtAposentadoria.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL + "   ,cdTipoAposentadoria = " & Val(mskcdTipoAposentadoria.Text)

            End If
            glbSQL = glbSQL + "   ,InAposentado = 'S'"

        End If

        glbSQL = glbSQL + ", dtAvisoPrevio = " & If(IsDate6(LocDtAvisoPrevio), "#" & Format6(LocDtAvisoPrevio, "mm/dd/yyyy", 0, 0) & "#", "Null")
        ' sqVaga is reset to 0 on every save.
        glbSQL = glbSQL + ", sqVaga = 0"

        glbSQL = glbSQL + " WHERE "
        glbSQL = glbSQL + "CdMatricula = " & LoccdMatricula
        glbSQL = glbSQL + " AND SqContrato = " & Val(mskSqContrato.Text)
        ' After this update succeeds, a log entry is written with INC or ALT from
        ' locIncluiHistorico. For registration 123 and contract 1 on a repeat save it reads ALT
        ' RESCISAOFUNCIONARIO-cdMatricula:123-1;dtDesligamento: followed by the desligamento date.
        ' DeletaFiltroResultadoCod follows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo LerErro

        'Log da Alteração
        supLogAtualizacao(sbbButtonBar.Menu, If(locIncluiHistorico, "INC", "ALT") & " " & "RESCISAOFUNCIONARIO" & "-" & "cdMatricula" & ":" & LoccdMatricula & "-" & mskSqContrato.Text & ";" & "dtDesligamento" & ":" & mskDtDesligamento.FormattedText)

        ' Delete filtros já realizados
        DeletaFiltroResultadoCod(LoccdMatricula, mskSqContrato.Text, 0)

        ' Commits everything since supBeginTrans; the log call and DeletaFiltroResultadoCod are
        ' both made before this point.
        supCommitTrans()
        ' Errors are ignored from here on, so closing a recordset this path never opened, or
        ' already closed, cannot reach LerErro after the commit.
        On Error Resume Next
        snpPeriodoConcessao.Close()
        snpPeriodoAquisicao.Close()

        snpHistoricoRescisao.Close()

        Exit Sub

LerErro:
        ' supVerificaErro decides the outcome. Result 1 retries the failing statement with Resume,
        ' and 2 clears the form through supLimpaForm. Any other result closes the recordsets with
        ' errors ignored, since some may never have been opened on the path taken.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
            Case Else
                On Error Resume Next
                snpPeriodoConcessao.Close()
                snpPeriodoAquisicao.Close()

                snpHistoricoRescisao.Close()

                ' snpPeriodo13sParcelas, which may hold either 13 salario or 14 salario rows, is
                ' closed only in this branch.
                snpPeriodo13sParcelas.Close()

        End Select
    End Sub

End Class
