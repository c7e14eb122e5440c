' Takes a monthly snapshot of the payroll calculation setup tables into their *_HISTORICO
' counterparts, stamped with the month and year of the reference date glbDtRef. The one routine
' first checks whether the previous month's calendar history exists and fills it if not, then
' saves the current month's calendar. It then calls a chain of SalvaHistorico helpers and runs,
' for each table, a delete of the reference month's history rows followed by an INSERT ... SELECT
' from the live table. Every statement is built in the shared glbSQL string and run through
' supCreateRecordset against glbDataBaseEmpresa and glbDatabaseEmpresaODBC on glbPlataforma. Any
' failing step ends the routine at once, so the tables after it are not written for that run. At
' the end the variable movements of the reference date are removed from the live MovimentoVariavel
' table, after they have been copied.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' The result is a Short, so the final assignment of True stores CShort(True), which is -1.
    ''' Every Exit Function before that leaves the default value 0. Callers must therefore test for
    ''' -1 or for non-zero, not for 1. Each step runs only after the previous one succeeded, and the
    ''' order matters: the calendar history is saved first, the helper routines next, then the table
    ''' copies, and the cleanup of live MovimentoVariavel rows comes last.
    ''' </summary>
    Function SalvaTabelasCalculo() As Short
        '---------------------------------------------------------------------------------------
        ' Function    : SalvaTabelasCalculo
        ' Date        : 05/04/2004
        ' Purpose     : Salva tabelas no Historico com dados do mes de competencia referecia
        ' Returns     : -1 se Sucesso , 0 se Erro
        '-------------------------------------------------------------
        glbSQL = "Select * from HISTORICOCALENDARIODIA_HISTORICO"
        ' The probe looks at the month before glbDtRef. DateAdd6 with "m" and -1 moves back one
        ' calendar month. The month and year are then taken from that shifted date, so a reference
        ' in month 1 of year N gives nrMes = 12 and nrAno = N - 1, not month 0.
        glbSQL = glbSQL & " where nrMes = " & Month(VB6VariantMethods.DateAdd6("m", -1, glbDtRef))
        ' The year is taken from the same shifted date, so the previous month's rows are found
        ' correctly across a year boundary. Taking Year(glbDtRef) here would point January's probe
        ' at December of the wrong year.
        glbSQL = glbSQL & " and nrAno = " & Year(VB6VariantMethods.DateAdd6("m", -1, glbDtRef))
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.sdbOpenStatic, _
                              glbPlataforma) Then
            ' When the probe query cannot be opened, the routine returns 0 before any history is
            ' written.
            Exit Function
        End If
        '-------------------------------------------------------------
        If glbSnapShot.EOF Then
            ' An empty result (EOF) means the previous month has no calendar-day history yet. That
            ' history is created first from the shifted date, so the month before the reference
            ' always has a calendar row set before the current month is saved. If history already
            ' exists, this step is skipped and the previous month's calendar is left untouched.
            If Not SalvaHistoricoCalendarioDia(VB6VariantMethods.DateAdd6("m", -1, glbDtRef)) Then Exit Function
        End If
        '-------------------------------------------------------------
        glbSnapShot.Close()
        '-------------------------------------------------------------
        If Not SalvaHistoricoCalendarioDia(glbDtRef) Then Exit Function
        '-------------------------------------------------------------
        If SalvaHistorico_PERSONALIZACAOVERBA = False Then Exit Function
        ' The helper calls run in a fixed order, and the first one that returns False stops the
        ' routine with 0. Later helpers and every table copy below are then not run for this
        ' reference month. Helpers that already ran have written their tables, so a rerun after a
        ' failure repeats them.
        If SalvaHistorico_COTACAO = False Then Exit Function
        ' Like the other helpers in this chain, it is called without arguments. Whatever month it
        ' works on must come from shared state such as glbDtRef, which this routine does not
        ' change between calls.
        If SalvaHistorico_INDICADORECONOMICO = False Then Exit Function
        ' Written as a comparison with False, so any return value other than False lets the chain
        ' continue.
        If SalvaHistorico_SALARIOFAIXA = False Then Exit Function
        ' A failure here stops the chain before the convenio, dependent and IR steps below.
        If SalvaHistorico_CARGOSALARIOFAIXA = False Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If SalvaHistorico_CONVENIO = False Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If SalvaHistorico_DEPENDENTEVERBA = False Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If SalvaHistorico_INSTALACAODEPENDENTE = False Then Exit Function
        ' The member name is used exactly as declared; correcting the spelling here alone would no
        ' longer match the routine.
        If SalvaHisotrico_AGENTENOCIVO = False Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If SalvaHistorico_EMPRESATRANSPORTE = False Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If SalvaHistorico_VERBAVENCIMENTOLIQUIDO = False Then Exit Function
        ' The INSS history step runs before the two IR steps, and the chain keeps that order.
        If SalvarHistorico_INSS = False Then Exit Function
        ' Written with Not instead of = False. For a Boolean result both forms stop the chain on
        ' the same value.
        If Not SalvarHistorico_IR() Then Exit Function
        ' The IR interval step comes right after the IR step in the chain.
        If Not SalvarHistorico_INTERVALOIR() Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If SalvaHistorico_INSTALACAOFPAS = False Then Exit Function
        ' The salary structure step runs before its level step on the next line.
        If SalvaHistorico_SALARIOESTRUTURA = False Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If Not SalvaHistorico_SALARIOESTRUTURANIVEL() Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If Not SalvaHistorico_VERBAAFASTAMENTO() Then Exit Function
        ' Same stop-on-failure contract as the surrounding helper calls.
        If Not SalvaHistorico_DEPENDENTE() Then Exit Function
        ' The termination-type step runs before the termination-interval step on the next line.
        If Not SalvaHistorico_TIPODESLIGAMENTO() Then Exit Function
        ' This is the last helper in the chain. After it, the routine switches to inline
        ' delete-then-insert blocks, one per table.
        If Not SalvaHistorico_INTERVALODESLIGAMENTO_HISTORICO() Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from INSTALACAOCALENDARIO_HISTORICO"
        ' From here through MOVIMENTOFIXO_Historico, each table is refreshed in two steps: first
        ' the history rows of the reference month are deleted, then the live rows are copied in.
        ' Running the routine twice for the same month therefore replaces that month's snapshot
        ' instead of duplicating it. Other months' history rows are not touched.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        ' The filter uses glbDtRef itself, not the shifted date used by the probe at the top. Only
        ' the current reference month is cleared.
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        ' Statements that change data are also sent through supCreateRecordset, with the dynaset
        ' type, and its Boolean result is the only failure signal checked. Each delete runs before
        ' its matching insert, so a failed delete stops the routine before any copy is made.
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function

        ' This INSERT has no column list. The SELECT's columns therefore land in
        ' INSTALACAOCALENDARIO_HISTORICO by position, so the select order must match the history
        ' table's column order exactly, with nrMes and nrAno in the fourth and fifth places.
        glbSQL = "Insert into INSTALACAOCALENDARIO_HISTORICO"
        ' glbSQL is a single shared string. Each statement starts with a plain assignment, not an
        ' append, so nothing from the previous statement is carried into this one.
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " stCalendario,"
        glbSQL = glbSQL & " cdSituacao,"
        glbSQL = glbSQL & " tpDia,"
        ' The month is concatenated as a bare numeric literal, so every copied row carries the
        ' same value. For example, month 3 produces "3 As nrMes," in the SQL text.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        ' The year is likewise inlined as a number. Together with nrMes, it is the key the delete
        ' above uses to find and replace this month's rows.
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & " cdVerbaHorasDia,"
        glbSQL = glbSQL & " cdVerbaHorasExced,"
        glbSQL = glbSQL & " cdVerbaHorasNot,"
        glbSQL = glbSQL & " cdVerbaHorasNotExced,"
        glbSQL = glbSQL & " inContaAte31,"
        ' There is no WHERE clause, so every live calendar row is copied into the reference month.
        glbSQL = glbSQL & " inContaFevAte30 from INSTALACAOCALENDARIO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from MOTIVOAFASTAMENTO_HISTORICO"
        ' The same month-and-year key as in the other blocks is used, taken from glbDtRef.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function

        ' This INSERT names its target columns, so the SELECT below is matched to them by position
        ' within that list. The two lists must stay in the same order and have the same length
        ' when a column is added or removed.
        glbSQL = "Insert into MOTIVOAFASTAMENTO_HISTORICO "
        ' nrMes and nrAno are the second and third names in this list, which matches the two
        ' inlined literals that follow cdAfastamento in the SELECT.
        glbSQL = glbSQL & " (cdAfastamento, nrMes, nrAno, dsAfastamento, cdTipoMedia, inSexo, cdVerbaAfastamentoAno, nrMesCalculo,"
        glbSQL = glbSQL & "   inBloqueioMvtoAfast, inPagaSalFamInicio, inAfastMaternidadeFundoPrev, inParticipaSefip,"
        glbSQL = glbSQL & "   nrDiasReincidenciaAfast, cdSefipReincidencia, inMovimentoCedencia, nrOcorrencias, inAcaoOcorrencias,"
        ' The column list closes with codMotAfast_eSocial, which is also the last item selected.
        glbSQL = glbSQL & "   inConsideraCIDAfastamento, inAuxilioDoencaINSS, inDesconsideraAfastAnt, codMotAfast_eSocial)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdAfastamento,"
        ' The month and year literals are placed second and third here, matching the named column
        ' list above.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   dsAfastamento,"
        glbSQL = glbSQL & "   cdTipoMedia,"
        glbSQL = glbSQL & "   inSexo,"
        glbSQL = glbSQL & "   cdVerbaAfastamentoAno,"
        glbSQL = glbSQL & "   nrMesCalculo,"
        glbSQL = glbSQL & "   inBloqueioMvtoAfast,"
        glbSQL = glbSQL & "   inPagaSalFamInicio,"
        glbSQL = glbSQL & "   inAfastMaternidadeFundoPrev,"
        glbSQL = glbSQL & "   inParticipaSefip,"
        glbSQL = glbSQL & "   nrDiasReincidenciaAfast,"
        glbSQL = glbSQL & "   cdSefipReincidencia,"
        glbSQL = glbSQL & "   inMovimentoCedencia,"
        glbSQL = glbSQL & "   nrOcorrencias,"
        glbSQL = glbSQL & "   inAcaoOcorrencias,"
        glbSQL = glbSQL & "   inConsideraCIDAfastamento,"
        glbSQL = glbSQL & "   inAuxilioDoencaINSS,"
        glbSQL = glbSQL & "   inDesconsideraAfastAnt, "
        glbSQL = glbSQL & "   codMotAfast_eSocial"
        ' Every absence reason in the live MotivoAfastamento table is copied, with no filter.
        glbSQL = glbSQL & " FROM MotivoAfastamento"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO"
        ' This clears the interval history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function

        ' The column list puts nrMes and nrAno after nrDiasDe, in the fourth and fifth places. The
        ' SELECT keeps the same places for the inlined month and year.
        glbSQL = "Insert into MOTIVOAFASTAMENTOINTERVALO_HISTORICO "
        ' Because the columns are named, the history table may order its columns differently
        ' without breaking this insert, as long as this list and the SELECT stay aligned.
        glbSQL = glbSQL & "   (cdAfastamento, sqIntervalo, nrDiasDe, nrMes, nrAno, nrDiasAte, inPagaProporcionalV,"
        glbSQL = glbSQL & "   inPerdeVAleTransporte, inPerdeTempoServico, inPerdeFerias, inPerde13Sal, inPagaProporcional,"
        glbSQL = glbSQL & "   inPerdeAdiantamento, inPerdeContribSindical, cdFGTS, inSuspendeFerias, inGeraVacancia,"
        glbSQL = glbSQL & "   inDeduzHorasTrab, cdRais, inAvaliacao, cdFGTSRetorno, inInterrompeFerias,"
        glbSQL = glbSQL & "   cdVerbaHorasDia, cdVerbaHorasExced, cdVerbaHorasNot, cdVerbaHorasNotExced, inContaAte31,"
        glbSQL = glbSQL & "   inContaFevAte30, inNaoAlteraPeriodoFerias )"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdAfastamento,"
        glbSQL = glbSQL & "   sqIntervalo,"
        glbSQL = glbSQL & "   nrDiasDe,"
        ' Here the month literal comes after nrDiasDe, not right after the key, to follow the
        ' column list above.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   nrDiasAte,"
        glbSQL = glbSQL & "   inPagaProporcionalV,"
        glbSQL = glbSQL & "   inPerdeVAleTransporte,"
        glbSQL = glbSQL & "   inPerdeTempoServico,"
        glbSQL = glbSQL & "   inPerdeFerias,"
        glbSQL = glbSQL & "   inPerde13Sal,"
        glbSQL = glbSQL & "   inPagaProporcional,"
        glbSQL = glbSQL & "   inPerdeAdiantamento,"
        glbSQL = glbSQL & "   inPerdeContribSindical,"
        glbSQL = glbSQL & "   cdFGTS,"
        glbSQL = glbSQL & "   inSuspendeFerias,"
        glbSQL = glbSQL & "   inGeraVacancia,"
        glbSQL = glbSQL & "   inDeduzHorasTrab,"
        glbSQL = glbSQL & "   cdRais,"
        glbSQL = glbSQL & "   inAvaliacao,"
        glbSQL = glbSQL & "   cdFGTSRetorno,"
        glbSQL = glbSQL & "   inInterrompeFerias,"
        glbSQL = glbSQL & "   cdVerbaHorasDia,"
        glbSQL = glbSQL & "   cdVerbaHorasExced,"
        glbSQL = glbSQL & "   cdVerbaHorasNot,"
        glbSQL = glbSQL & "   cdVerbaHorasNotExced,"
        glbSQL = glbSQL & "   inContaAte31,"
        glbSQL = glbSQL & "   inContaFevAte30,"
        glbSQL = glbSQL & "   inNaoAlteraPeriodoFerias"
        ' The copy includes every interval row of every absence reason in the live table.
        glbSQL = glbSQL & " FROM MotivoAfastamentoIntervalo"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from AUSENCIA_HISTORICO"
        ' This clears the AUSENCIA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function

        ' There is no column list here, so the history table's column order must be cdAusencia,
        ' nrMes, nrAno and then the rest exactly as selected below.
        glbSQL = "Insert into AUSENCIA_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdAusencia,"
        ' The month and year literals take the second and third positions of the positional
        ' insert.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   dsAusencia,"
        glbSQL = glbSQL & "   inPerdeValeTransporte,"
        glbSQL = glbSQL & "   inPerdeTempoServico,"
        glbSQL = glbSQL & "   inPerdeFerias,"
        glbSQL = glbSQL & "   inPerde13Sal,"
        glbSQL = glbSQL & "   inPerdeRepouso,"
        glbSQL = glbSQL & "   inPerdeFeriado,"
        glbSQL = glbSQL & "   InPagaProporcionalV,"
        glbSQL = glbSQL & "   inPagaProporcional,"
        glbSQL = glbSQL & "   inPerdeAdiantamento,"
        glbSQL = glbSQL & "   InDeduzHorasTrab,"
        glbSQL = glbSQL & "   inAvaliacao,"
        glbSQL = glbSQL & "   qtLimiteFaltas,"
        glbSQL = glbSQL & "   dtLimiteFaltas,"
        glbSQL = glbSQL & "   inBloqueioMvtoFalta,"
        glbSQL = glbSQL & "   cdVerbaHorasDia,"
        glbSQL = glbSQL & "   cdVerbaHorasExced,"
        glbSQL = glbSQL & "   cdVerbaHorasNot,"
        glbSQL = glbSQL & "   cdVerbaHorasNotExced,"
        glbSQL = glbSQL & "   inContaAte31,"
        glbSQL = glbSQL & "   inContaFevAte30,"
        ' qtLimiteFaltasMes is the last selected column. Adding a column to the live table does
        ' not affect this copy, but adding one to the history table without extending this SELECT
        ' changes the column count the positional insert must match.
        glbSQL = glbSQL & "   qtLimiteFaltasMes"
        ' Every row of the live AUSENCIA table is copied, with no filter.
        glbSQL = glbSQL & " FROM AUSENCIA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from TIPOMEDIA_HISTORICO"
        ' This clears the TIPOMEDIA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into TIPOMEDIA_HISTORICO"
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " cdTipoMedia,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & " dsTipoMedia,"
        glbSQL = glbSQL & " cdVerbaMedia,"
        glbSQL = glbSQL & " inTipoDSR,"
        glbSQL = glbSQL & " cdVerbaMediaDSR"
        ' The whole live TIPOMEDIA table is copied, with no filter.
        glbSQL = glbSQL & " From TIPOMEDIA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from VERBA_HISTORICO"
        ' This clears the VERBA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into VERBA_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdVerba,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   SqCalculo,"
        glbSQL = glbSQL & "   DsVerba,"
        glbSQL = glbSQL & "   DsAbreviada,"
        glbSQL = glbSQL & "   TpVerba,"
        glbSQL = glbSQL & "   TpCategoria,"
        glbSQL = glbSQL & "   TpReferencia,"
        glbSQL = glbSQL & "   CdFormula,"
        glbSQL = glbSQL & "   InAlterouSequencia,"
        glbSQL = glbSQL & "   sqCategoria"
        ' Every pay item in the live VERBA table is copied, with no filter.
        glbSQL = glbSQL & " FROM VERBA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from VERBAINCIDENCIA_HISTORICO"
        ' This clears the VERBAINCIDENCIA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into VERBAINCIDENCIA_HISTORICO  "
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " cdVerba,"
        ' Unlike the other blocks, the month and year here are wrapped in single quotes and so
        ' sent as text literals. For example, month 3 produces "'3' As nrMes,".
        glbSQL = glbSQL & "'" & Month(glbDtRef) & "' As nrMes,"
        ' The year is quoted in the same way as the month above.
        glbSQL = glbSQL & "'" & Year(glbDtRef) & "' As nrAno,"
        glbSQL = glbSQL & " cdTipoMedia,"
        glbSQL = glbSQL & " cdIncidencia,"
        glbSQL = glbSQL & " inOperacao"
        ' Every incidence row of every pay item is copied, with no filter.
        glbSQL = glbSQL & " From VERBAINCIDENCIA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from FORMULA_HISTORICO"
        ' This clears the FORMULA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '------------------------------------------------------------
        glbSQL = "Insert into FORMULA_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   nrEtapaBaseCalculoR,"
        glbSQL = glbSQL & "   nrEtapaComplementoR,"
        glbSQL = glbSQL & "   CdFormula,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   DsFormula,"
        glbSQL = glbSQL & "   DsComposicaoFormula,"
        glbSQL = glbSQL & "   nrEtapaBaseCalculo,"
        glbSQL = glbSQL & "   nrEtapaComplemento,"
        glbSQL = glbSQL & "   inRetificacaoMovtoCompl,"
        glbSQL = glbSQL & "   inRetificacaoMovto"
        ' Every formula in the live FORMULA table is copied, with no filter.
        glbSQL = glbSQL & " FROM FORMULA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from BASEFORMULA_HISTORICO"
        ' This clears the BASEFORMULA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '------------------------------------------------------------
        glbSQL = "Insert into BASEFORMULA_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdFormula,"
        glbSQL = glbSQL & "   CdEtapa,"
        glbSQL = glbSQL & "   TpEtapa,"
        glbSQL = glbSQL & "   SqBaseFormula,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   TpLancamento,"
        glbSQL = glbSQL & "   CdConteudo,"
        glbSQL = glbSQL & "   TpOperacao,"
        glbSQL = glbSQL & "   InMesReferencia"
        ' Every base-formula row is copied, with no filter.
        glbSQL = glbSQL & " FROM BASEFORMULA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from INCIDENCIACALCULO_HISTORICO"
        ' This clears the INCIDENCIACALCULO history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into INCIDENCIACALCULO_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdIncidencia,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   DsIncidencia,"
        glbSQL = glbSQL & "   CdVerba,"
        glbSQL = glbSQL & "   tpValor,"
        glbSQL = glbSQL & "   inGravaFicha,"
        glbSQL = glbSQL & "   inRetificacao,"
        glbSQL = glbSQL & "   inSituacaoNegativo,"
        glbSQL = glbSQL & "   inValorPessoa,"
        glbSQL = glbSQL & "   inRetificacaoMovtoCompl,"
        glbSQL = glbSQL & "   inAvosProporcional13"
        ' Every calculation incidence row is copied, with no filter.
        glbSQL = glbSQL & " FROM INCIDENCIACALCULO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from TIPOFUNDOPREVIDENCIA_HISTORICO"
        ' This clears the TIPOFUNDOPREVIDENCIA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into TIPOFUNDOPREVIDENCIA_HISTORICO"
        glbSQL = glbSQL & "   (cdFundoPrevidencia,"
        glbSQL = glbSQL & "   nrMes,"
        glbSQL = glbSQL & "   nrAno,"
        glbSQL = glbSQL & "   dsFundoPrevidencia,"
        glbSQL = glbSQL & "   nrContrato,"
        glbSQL = glbSQL & "   cdVerbaBaseFolha,"
        glbSQL = glbSQL & "   cdVerbaBaseFerias,"
        glbSQL = glbSQL & "   cdVerbaBase13Slr,"
        glbSQL = glbSQL & "   cdVerbaBaseEmpFolFer,"
        glbSQL = glbSQL & "   cdVerbaBaseEmp13Slr,"
        glbSQL = glbSQL & "   cdVerbaDescFolha,"
        glbSQL = glbSQL & "   cdVerbaDescFerias,"
        glbSQL = glbSQL & "   cdVerbaDesc13Slr,"
        glbSQL = glbSQL & "   cdVerbaDescEmpFolFer,"
        glbSQL = glbSQL & "   cdverbaDescEmp13Slr,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_FOLFER,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_13S,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_FOLFER_PARAM_2,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_13S_PARAM_2,"
        glbSQL = glbSQL & "   InDeduzIRRF,"
        glbSQL = glbSQL & "   nmExecutavel,"
        glbSQL = glbSQL & "   dsParametro,"
        ' cdTipoPlano closes the column list, and it is also the last item of the SELECT below.
        glbSQL = glbSQL & "   cdTipoPlano) "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdFundoPrevidencia,"
        ' The inlined month and year fill the nrMes and nrAno slots named in the column list.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   dsFundoPrevidencia,"
        glbSQL = glbSQL & "   nrContrato,"
        glbSQL = glbSQL & "   cdVerbaBaseFolha,"
        glbSQL = glbSQL & "   cdVerbaBaseFerias,"
        glbSQL = glbSQL & "   cdVerbaBase13Slr,"
        glbSQL = glbSQL & "   cdVerbaBaseEmpFolFer,"
        glbSQL = glbSQL & "   cdVerbaBaseEmp13Slr,"
        glbSQL = glbSQL & "   cdVerbaDescFolha,"
        glbSQL = glbSQL & "   cdVerbaDescFerias,"
        glbSQL = glbSQL & "   cdVerbaDesc13Slr,"
        glbSQL = glbSQL & "   cdVerbaDescEmpFolFer,"
        glbSQL = glbSQL & "   cdverbaDescEmp13Slr,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_FOLFER,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_13S,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_FOLFER_PARAM_2,"
        glbSQL = glbSQL & "   CD_VERBA_CONSUP_13S_PARAM_2,"
        glbSQL = glbSQL & "   InDeduzIRRF,"
        glbSQL = glbSQL & "   nmExecutavel,"
        glbSQL = glbSQL & "   dsParametro,"
        glbSQL = glbSQL & "   cdTipoPlano"
        ' Every pension-fund type row is copied, with no filter.
        glbSQL = glbSQL & " FROM TIPOFUNDOPREVIDENCIA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from VERBATIPOPROCESSO_HISTORICO"
        ' This clears the VERBATIPOPROCESSO history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function


        ' This is a positional insert in which the month and year come last, after cdVerba and
        ' cdTipoProcesso.
        glbSQL = "Insert into VERBATIPOPROCESSO_HISTORICO"
        ' DISTINCT collapses identical live rows into one, so a pay item and process-type pair
        ' listed twice in VERBATIPOPROCESSO is stored only once for the month.
        glbSQL = glbSQL & " SELECT DISTINCT"
        glbSQL = glbSQL & " cdVerba,"
        glbSQL = glbSQL & " cdTipoProcesso,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno"
        ' Every distinct live row is copied, with no filter.
        glbSQL = glbSQL & " From VERBATIPOPROCESSO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from FAIXATEMPO_HISTORICO"
        ' This clears the FAIXATEMPO history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function

        ' The opening parenthesis starts an explicit column list, so this insert matches columns
        ' by the names listed here. The SELECT below must keep the same order.
        glbSQL = "Insert into FAIXATEMPO_HISTORICO ("
        glbSQL = glbSQL & "   cdFaixa,"
        glbSQL = glbSQL & "   nrMes,"
        glbSQL = glbSQL & "   nrAno,"
        glbSQL = glbSQL & "   dsFaixa,"
        glbSQL = glbSQL & "   nrDiasPerdidos,"
        glbSQL = glbSQL & "   pcProgressao,"
        glbSQL = glbSQL & "   nrCiclosAbonar,"
        glbSQL = glbSQL & "   inCriterioPagtoNovo,"
        glbSQL = glbSQL & "   dtInicioFaixa,"
        glbSQL = glbSQL & "   dtFimFaixa,"
        glbSQL = glbSQL & "   inCriterioInicio,"
        glbSQL = glbSQL & "   inCriterioCiclo,"
        glbSQL = glbSQL & "   inCriterioConcessao,"
        glbSQL = glbSQL & "   nrCiclosAquisicao,"
        glbSQL = glbSQL & "   nrCiclosExtender,"
        glbSQL = glbSQL & "   nrDiasSuspensao,"
        glbSQL = glbSQL & "   inRetorno,"
        glbSQL = glbSQL & "   nrDiasLicenca,"
        glbSQL = glbSQL & "   nrMesesConcessao,"
        glbSQL = glbSQL & "   nrMesesCritica,"
        glbSQL = glbSQL & "   cdAfastamento,"
        glbSQL = glbSQL & "   cdVerbaFaixa,"
        glbSQL = glbSQL & "   nrLimitePeriodos,"
        glbSQL = glbSQL & "   inDeduzirDiasFaltaLP,"
        glbSQL = glbSQL & "   inNaoAlterarDataPeriodo,"
        glbSQL = glbSQL & "   nrPeriodosAntPagamento,"
        glbSQL = glbSQL & "   inFormaPagamento,"
        glbSQL = glbSQL & "   nrMesesPrescricao,"
        glbSQL = glbSQL & "   InPagamentoPecunia,"
        glbSQL = glbSQL & "   InContarDiasFaltaMedia,"
        glbSQL = glbSQL & "   inFormaArredFaltaMedia,"
        glbSQL = glbSQL & "   DsVerbaHoraAula,"
        glbSQL = glbSQL & "   DsVerbaBaseLicenca"
        ' The column list closes here, before the SELECT begins.
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdFaixa,"
        ' The month and year fill the nrMes and nrAno slots named second and third in the column
        ' list.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   dsFaixa,"
        glbSQL = glbSQL & "   nrDiasPerdidos,"
        glbSQL = glbSQL & "   pcProgressao,"
        glbSQL = glbSQL & "   nrCiclosAbonar,"
        glbSQL = glbSQL & "   inCriterioPagtoNovo,"
        glbSQL = glbSQL & "   dtInicioFaixa,"
        glbSQL = glbSQL & "   dtFimFaixa,"
        glbSQL = glbSQL & "   inCriterioInicio,"
        glbSQL = glbSQL & "   inCriterioCiclo,"
        glbSQL = glbSQL & "   inCriterioConcessao,"
        glbSQL = glbSQL & "   nrCiclosAquisicao,"
        glbSQL = glbSQL & "   nrCiclosExtender,"
        glbSQL = glbSQL & "   nrDiasSuspensao,"
        glbSQL = glbSQL & "   inRetorno,"
        glbSQL = glbSQL & "   nrDiasLicenca,"
        glbSQL = glbSQL & "   nrMesesConcessao,"
        glbSQL = glbSQL & "   nrMesesCritica,"
        glbSQL = glbSQL & "   cdAfastamento,"
        glbSQL = glbSQL & "   cdVerbaFaixa,"
        glbSQL = glbSQL & "   nrLimitePeriodos,"
        glbSQL = glbSQL & "   inDeduzirDiasFaltaLP,"
        glbSQL = glbSQL & "   inNaoAlterarDataPeriodo,"
        glbSQL = glbSQL & "   nrPeriodosAntPagamento,"
        glbSQL = glbSQL & "   inFormaPagamento,"
        glbSQL = glbSQL & "   nrMesesPrescricao,"
        glbSQL = glbSQL & "   InPagamentoPecunia,"
        glbSQL = glbSQL & "   InContarDiasFaltaMedia,"
        glbSQL = glbSQL & "   inFormaArredFaltaMedia,"
        glbSQL = glbSQL & "   DsVerbaHoraAula,"
        glbSQL = glbSQL & "   DsVerbaBaseLicenca"
        ' Every time-band row is copied, with no filter.
        glbSQL = glbSQL & " FROM FAIXATEMPO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from VERBATIPOCALCULO_HISTORICO"
        ' This clears the VERBATIPOCALCULO history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into VERBATIPOCALCULO_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdVerba,"
        glbSQL = glbSQL & "   cdTipoCalculo,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   inAdmissao,"
        glbSQL = glbSQL & "   inDemissao,"
        glbSQL = glbSQL & "   inAfastamento,"
        glbSQL = glbSQL & "   inAusencia,"
        glbSQL = glbSQL & "   inFerias"
        ' Every pay item and calculation-type row is copied, with no filter.
        glbSQL = glbSQL & " FROM VERBATIPOCALCULO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from VINCULOEMPREGATICIOVERBA_HISTORICO"
        ' This clears the VINCULOEMPREGATICIOVERBA history for the reference month before its
        ' re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into VINCULOEMPREGATICIOVERBA_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdVinculoEmpregaticio,"
        glbSQL = glbSQL & "   cdVerbaOrigem,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   cdVerbaDestino"
        ' Every mapping row is copied, with no filter.
        glbSQL = glbSQL & " FROM VINCULOEMPREGATICIOVERBA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from TIPOMEDIAINCIDENCIA_HISTORICO"
        ' This clears the TIPOMEDIAINCIDENCIA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into TIPOMEDIAINCIDENCIA_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdIndicadorEconomico,"
        glbSQL = glbSQL & "   cdVerba,"
        glbSQL = glbSQL & "   cdTipoMedia,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   inMesInicioPeriodo,"
        glbSQL = glbSQL & "   nrMesesPeriodo,"
        glbSQL = glbSQL & "   inBaseIntegralMes,"
        glbSQL = glbSQL & "   inIgnoraMediaVerba,"
        glbSQL = glbSQL & "   inConsideraMedia,"
        glbSQL = glbSQL & "   inAnoCalculo,"
        glbSQL = glbSQL & "   inMesesOcorrido,"
        glbSQL = glbSQL & "   inRefBaseMedia,"
        glbSQL = glbSQL & "   inMaiorBase,"
        glbSQL = glbSQL & "   nrMaiorBase,"
        glbSQL = glbSQL & "   inCorrecao,"
        glbSQL = glbSQL & "   cdVerbaBase,"
        glbSQL = glbSQL & "   inMediaMesFerias,"
        glbSQL = glbSQL & "   inConsiderarDiasLancados,"
        glbSQL = glbSQL & "   inMaiorValor,"
        glbSQL = glbSQL & "   inConsideraMovtoContr,"
        glbSQL = glbSQL & "   nrOcorrencias,"
        glbSQL = glbSQL & "   inRetificacao,"
        glbSQL = glbSQL & "   inMediaMesAfastamento,"
        glbSQL = glbSQL & "   inMediaDSR,"
        glbSQL = glbSQL & "   inMesesTrabSemAfast,"
        glbSQL = glbSQL & "   inConsMedSalHor,"
        glbSQL = glbSQL & "   inConsideraHorasMesFerias,"
        glbSQL = glbSQL & "   nrDivisorMedia,"
        glbSQL = glbSQL & "   inDesprezaMesFerias"
        ' Every average-incidence row is copied, with no filter.
        glbSQL = glbSQL & " FROM TIPOMEDIAINCIDENCIA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from FAIXACALCULO_HISTORICO"
        ' This clears the FAIXACALCULO history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into FAIXACALCULO_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdFaixa,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   DsFaixa,"
        glbSQL = glbSQL & "   VlPiso,"
        glbSQL = glbSQL & "   VlTeto,"
        glbSQL = glbSQL & "   TpFaixa"
        ' Every calculation band is copied, with no filter.
        glbSQL = glbSQL & " FROM FAIXACALCULO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from INTERVALOFAIXA_HISTORICO"
        ' This clears the INTERVALOFAIXA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into INTERVALOFAIXA_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdFaixa,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   SqIntervalo,"
        glbSQL = glbSQL & "   VlFinalIntervalo,"
        glbSQL = glbSQL & "   PcIntervalo,"
        glbSQL = glbSQL & "   VlIntervalo,"
        glbSQL = glbSQL & "   TpOperacao"
        ' Every band interval row is copied, with no filter.
        glbSQL = glbSQL & " FROM INTERVALOFAIXA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from CONSTANTECALCULO_HISTORICO"
        ' This clears the CONSTANTECALCULO history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into CONSTANTECALCULO_HISTORICO"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdConstante,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   CdGrupoConstante,"
        glbSQL = glbSQL & "   DsConstante,"
        glbSQL = glbSQL & "   VlConstante"
        ' Every calculation constant is copied, with no filter.
        glbSQL = glbSQL & " FROM CONSTANTECALCULO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from VINCULOEMPREGATICIOVERBACUSTOM_HISTORICO"
        ' This clears the VINCULOEMPREGATICIOVERBACUSTOM history for the reference month before
        ' its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into VINCULOEMPREGATICIOVERBACUSTOM_HISTORICO"
        ' DISTINCT keeps a single copy of any live customization row that appears more than once,
        ' so the history holds one row per distinct combination.
        glbSQL = glbSQL & " SELECT DISTINCT"
        glbSQL = glbSQL & "   cdVinculoEmpregaticio, "
        glbSQL = glbSQL & "   cdPersonalizacao, "
        glbSQL = glbSQL & "   cdVerbaOrigem, "
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   tpCategoriaDestino, "
        glbSQL = glbSQL & "   dsPersonalizacao, "
        glbSQL = glbSQL & "   cdVerbaDestino, "
        glbSQL = glbSQL & "   cdVerbaDestinoLiqPago, "
        glbSQL = glbSQL & "   tpCategoriaDestinoLiqPago "
        ' Every distinct customization row is copied, with no filter.
        glbSQL = glbSQL & " FROM VINCULOEMPREGATICIOVERBACUSTOM"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from VINCULOEMPREGATICIO_HISTORICO"
        ' This clears the VINCULOEMPREGATICIO history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into VINCULOEMPREGATICIO_HISTORICO (CdVinculoEmpregaticio, nrMes, nrAno, DsVinculoEmpregaticio, InFGTS, "
        ' cdCategoriaTrabalhador_eSocial is the last named column, matched by the last item of the
        ' SELECT.
        glbSQL = glbSQL & "    CdVinculoRais, tpFGTS, tpINSS, cdCategoriaTrabalhador, cdDirf, vlPiso, vlTeto, tpRegimeContrato,cdCategoriaTrabalhador_eSocial)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdVinculoEmpregaticio,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   DsVinculoEmpregaticio,"
        glbSQL = glbSQL & "   InFGTS,"
        glbSQL = glbSQL & "   CdVinculoRais,"
        glbSQL = glbSQL & "   tpFGTS,"
        glbSQL = glbSQL & "   tpINSS,"
        glbSQL = glbSQL & "   cdCategoriaTrabalhador,"
        glbSQL = glbSQL & "   cdDirf,"
        glbSQL = glbSQL & "   vlPiso,"
        glbSQL = glbSQL & "   vlTeto,"
        glbSQL = glbSQL & "   tpRegimeContrato,"
        glbSQL = glbSQL & "   cdCategoriaTrabalhador_eSocial"
        ' Every employment link type is copied, with no filter.
        glbSQL = glbSQL & " FROM VINCULOEMPREGATICIO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from INCIDENCIACALCULORETDESPREZAR_HISTORICO"
        ' This clears the INCIDENCIACALCULORETDESPREZAR history for the reference month before its
        ' re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into INCIDENCIACALCULORETDESPREZAR_HISTORICO"
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " CdIncidencia,"
        glbSQL = glbSQL & " cdverba,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno"
        ' Every row of IncidenciaCalculoRetDesprezar is copied, with no filter.
        glbSQL = glbSQL & " From IncidenciaCalculoRetDesprezar"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from FormulaRetDesprezar_HISTORICO"
        ' This clears the FormulaRetDesprezar history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Insert into FormulaRetDesprezar_HISTORICO"
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " cdFormula,"
        glbSQL = glbSQL & " cdverba,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno"
        ' Every row of FormulaRetDesprezar is copied, with no filter.
        glbSQL = glbSQL & "  From FormulaRetDesprezar"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from ESCALA_Historico"
        ' This clears the ESCALA history for the reference month before its re-copy.
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function

        ' The column list is named here, with dtEscala second and nrMes and nrAno third and
        ' fourth. The SELECT below follows the same order across all 25 columns.
        glbSQL = "Insert into ESCALA_Historico (CdEscala , dtEscala , nrMes , nrAno , DsEscala , NrDias , DsConteudo , nrHorasDia , "
        glbSQL = glbSQL & "                     nrHorasNoturnasDia , nrHorasExcedeDia , nrHorasExcedeNoturnasDia , InAjusteMes30Dias , "
        glbSQL = glbSQL & "                     inHorario , inAjusteFev30Dias , inJornadaMensal , inAjusteHorasJornada , nrDiaInicioFalta , "
        glbSQL = glbSQL & "                     inMesAntFalta , dsRevezamento , inContaDiasNaoTrabalhados , inDataPonto , inMesAntPonto , "
        glbSQL = glbSQL & "                     nrDiaInicioPonto , inRegraFaltasDias, tmpParc)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   CdEscala,"
        glbSQL = glbSQL & "   dtEscala,"
        ' The month and year literals come after dtEscala to match the named columns.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   DsEscala,"
        glbSQL = glbSQL & "   NrDias,"
        glbSQL = glbSQL & "   DsConteudo,"
        glbSQL = glbSQL & "   nrHorasDia,"
        glbSQL = glbSQL & "   nrHorasNoturnasDia,"
        glbSQL = glbSQL & "   nrHorasExcedeDia,"
        glbSQL = glbSQL & "   nrHorasExcedeNoturnasDia,"
        glbSQL = glbSQL & "   InAjusteMes30Dias,"
        glbSQL = glbSQL & "   inHorario,"
        glbSQL = glbSQL & "   inAjusteFev30Dias,"
        glbSQL = glbSQL & "   inJornadaMensal,"
        glbSQL = glbSQL & "   inAjusteHorasJornada,"
        glbSQL = glbSQL & "   nrDiaInicioFalta,"
        glbSQL = glbSQL & "   inMesAntFalta,"
        glbSQL = glbSQL & "   dsRevezamento,"
        glbSQL = glbSQL & "   inContaDiasNaoTrabalhados,"
        glbSQL = glbSQL & "   inDataPonto,"
        glbSQL = glbSQL & "   inMesAntPonto,"
        glbSQL = glbSQL & "   nrDiaInicioPonto,"
        glbSQL = glbSQL & "   inRegraFaltasDias,"
        glbSQL = glbSQL & "   tmpParc"
        ' Every schedule row is copied, with no filter.
        glbSQL = glbSQL & " FROM ESCALA"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from MOVIMENTOVARIAVEL_Historico"
        ' The movement history has no nrMes or nrAno columns. The month and year are instead taken
        ' from dtcompetencia, so every history row whose competence date falls anywhere in the
        ' reference month is cleared.
        glbSQL = glbSQL & " where month(dtcompetencia) = " & Month(glbDtRef)
        glbSQL = glbSQL & " and year(dtcompetencia) = " & Year(glbDtRef)
        ' History rows with tpcalculo 10 are excluded from the delete, so they survive reruns for
        ' the reference month.
        glbSQL = glbSQL & " and tpcalculo <> 10"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = " insert into MOVIMENTOVARIAVEL_Historico"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "    CdMatricula,"
        glbSQL = glbSQL & "    SqContrato,"
        glbSQL = glbSQL & "    TpCalculo,"
        glbSQL = glbSQL & "    sqHabilitacao,"
        glbSQL = glbSQL & "    SqIntegracao,"
        glbSQL = glbSQL & "    CdVerba,"
        glbSQL = glbSQL & "    InRetificacao,"
        glbSQL = glbSQL & "    SqMovimento,"
        glbSQL = glbSQL & "    DtCompetencia,"
        glbSQL = glbSQL & "    VlMovimento,"
        ' dtCompetencia is copied as stored in the live row, not replaced by glbDtRef as the
        ' fixed-movement copy below does.
        glbSQL = glbSQL & "    nrCPF,"
        glbSQL = glbSQL & "    nrMesesAcumulados"
        ' The live table is not filtered by competence date here. Every live row passes the two
        ' conditions below, whatever its dtCompetencia.
        glbSQL = glbSQL & " FROM MOVIMENTOVARIAVEL"
        ' NOT EXISTS skips any live row whose nine-column key already has a history row. Rows from
        ' other months that are still in the history, and that the delete above did not touch, are
        ' therefore not inserted twice.
        glbSQL = glbSQL & " where not exists(Select MOVIMENTOVARIAVEL_Historico.cdMatricula from MOVIMENTOVARIAVEL_Historico"
        glbSQL = glbSQL & " where MOVIMENTOVARIAVEL_Historico.cdMatricula = MOVIMENTOVARIAVEL.cdMatricula"
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.SqContrato = MOVIMENTOVARIAVEL.SqContrato"
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.TpCalculo = MOVIMENTOVARIAVEL.TpCalculo"
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.sqHabilitacao = MOVIMENTOVARIAVEL.sqHabilitacao"
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.SqIntegracao = MOVIMENTOVARIAVEL.SqIntegracao"
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.CdVerba = MOVIMENTOVARIAVEL.CdVerba"
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.InRetificacao = MOVIMENTOVARIAVEL.InRetificacao"
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.SqMovimento = MOVIMENTOVARIAVEL.SqMovimento"
        ' The key ends at DtCompetencia, so the same movement at two different competence dates
        ' counts as two separate history rows.
        glbSQL = glbSQL & " and   MOVIMENTOVARIAVEL_Historico.DtCompetencia = MOVIMENTOVARIAVEL.DtCompetencia)"
        ' The outer filter keeps tpcalculo 10 rows out of the copy, matching the same exclusion in
        ' the delete above.
        glbSQL = glbSQL & " and tpcalculo <> 10"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "Delete * from MOVIMENTOFIXO_Historico"
        ' As with variable movements, the fixed-movement history is cleared by the month and year
        ' of dtcompetencia, not by separate month and year columns.
        glbSQL = glbSQL & " where month(dtcompetencia) = " & Month(glbDtRef)
        glbSQL = glbSQL & " and year(dtcompetencia) = " & Year(glbDtRef)

        ' The fixed-movement history for the reference month is removed before the re-copy below.
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "insert into MOVIMENTOFIXO_Historico"
        glbSQL = glbSQL & " (  in13Slr,"
        glbSQL = glbSQL & "   inFerias,"
        glbSQL = glbSQL & "   inIncidencia,"
        glbSQL = glbSQL & "   CdMatricula,"
        glbSQL = glbSQL & "   SqContrato,"
        glbSQL = glbSQL & "   CdVerba,"
        glbSQL = glbSQL & "   TpCalculo,"
        glbSQL = glbSQL & "   DtInicioMovto,"
        glbSQL = glbSQL & "   dtCompetencia,"
        glbSQL = glbSQL & "   VlMovimento,"
        glbSQL = glbSQL & "   NrOcorrencia,"
        glbSQL = glbSQL & "   NrOcorrido,"
        glbSQL = glbSQL & "   InSuspenso,"
        glbSQL = glbSQL & "   vlSimulado,"
        glbSQL = glbSQL & "   dtInicioSimulado,"
        glbSQL = glbSQL & "   DtInicioValidade,"
        glbSQL = glbSQL & "   DtFinalValidade,"
        glbSQL = glbSQL & "   vlAnterior,"
        glbSQL = glbSQL & "   inVlIntegralProp,"
        glbSQL = glbSQL & "   inRescisao,"
        glbSQL = glbSQL & "   DsComplemento,"
        glbSQL = glbSQL & "   nrCPF,"
        glbSQL = glbSQL & "   DsObservacoes )"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   in13Slr,"
        glbSQL = glbSQL & "   inFerias,"
        glbSQL = glbSQL & "   inIncidencia,"
        glbSQL = glbSQL & "   CdMatricula,"
        glbSQL = glbSQL & "   SqContrato,"
        glbSQL = glbSQL & "   CdVerba,"
        glbSQL = glbSQL & "   TpCalculo,"
        glbSQL = glbSQL & "   DtInicioMovto,"
        ' Every copied row gets glbDtRef as its competence date, whatever the live row holds.
        ' Format6 writes the date month first inside # delimiters, the form of date literal this
        ' SQL reads. For example, day 5 of month 4 is rendered as "04/05/" followed by the
        ' four-digit year.
        glbSQL = glbSQL & "#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# as dtCompetencia,"
        glbSQL = glbSQL & "   VlMovimento,"
        glbSQL = glbSQL & "   NrOcorrencia,"
        glbSQL = glbSQL & "   NrOcorrido,"
        glbSQL = glbSQL & "   InSuspenso,"
        glbSQL = glbSQL & "   vlSimulado,"
        glbSQL = glbSQL & "   dtInicioSimulado,"
        glbSQL = glbSQL & "   DtInicioValidade,"
        glbSQL = glbSQL & "   DtFinalValidade,"
        glbSQL = glbSQL & "   vlAnterior,"
        glbSQL = glbSQL & "   inVlIntegralProp,"
        glbSQL = glbSQL & "   inRescisao,"
        glbSQL = glbSQL & "   DsComplemento,"
        glbSQL = glbSQL & "   nrCPF,"
        glbSQL = glbSQL & "   DsObservacoes"
        ' Every live fixed movement is copied, with no filter. The live MOVIMENTOFIXO table itself
        ' is not cleared by this routine.
        glbSQL = glbSQL & " FROM MOVIMENTOFIXO"
        '-------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.sdbOpenDynaset, _
                         glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        glbSQL = "DELETE * FROM MovimentoVariavel"
        ' This runs only after the copy to MOVIMENTOVARIAVEL_Historico has succeeded, which moves
        ' the variable movements out of the live table. The comparison is with the full date, so
        ' only rows whose dtCompetencia equals glbDtRef exactly are deleted, not every row in its
        ' month.
        glbSQL = glbSQL & " WHERE MovimentoVariavel.dtCompetencia =" & "#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' A failure of this delete returns 0 even though every history table above has already
        ' been written.
        If Not supCreateRecordset(glbSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.sdbOpenDynaset,
                              glbPlataforma) Then Exit Function
        '-------------------------------------------------------------
        If SalvaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO() = False Then
            ' This exit triggers when the vacation history step returns False. In that case the
            ' termination variant below is not run and the routine returns 0.
            Exit Function
        End If
        ' This is the last step that can fail. It runs only after the vacation history step above
        ' has succeeded.
        If SalvaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO() = False Then
            Exit Function
        End If
        ' Assigning True to the Short result stores -1. That value signals that every step above
        ' completed.
        SalvaTabelasCalculo = True

    End Function

End Class
