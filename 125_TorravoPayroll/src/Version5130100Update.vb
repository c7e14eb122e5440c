' Upgrades a company database to level 5130100. It resets some Empresa columns and adds one to
' ICTipo, recreates FichaFinanceiraHeader and three related tables, and rebuilds
' FichaFinanceiraHeader for every month each employee contract covers. AtualizaVersao5130100 is
' the entry point: it calls the steps in a fixed order and then records the new level. The
' rebuild, run by FichaFinanceiraHeader_143169_Gera, fills a month table (WORK_NBCASP), inserts
' rows through temporary stored procedures, and then fills columns still NULL from history tables,
' FUNCIONARIO and MOVIMENTOFUNCAO. The steps share glbSQL, the log file locFile,
' glbRelatorioCancelado and the module's month bounds, and they report failures through locFile
' and that flag rather than by raising errors.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB

Module Version5130100Update

    ''' <summary>
    ''' Payroll date (Empresa.dtFolha) as stored by FichaFinanceiraHeader_143169_Gera; it stays an
    ''' empty string until that routine has read Empresa.
    ''' </summary>
    Dim locDataFolha01 As String = ""
    ''' <summary>
    ''' Last day of the payroll month, which FichaFinanceiraHeader_143169_Gera computes as dtFolha
    ''' plus one month minus one day: a dtFolha on the 1st of April gives the 30th of April.
    ''' InsertMC, UpdateMC, Update_Admissao and Update_Funcionario format it into their SQL as the
    ''' end date of contracts with no dtRescisao. They therefore depend on Gera having assigned it
    ''' before they run.
    ''' </summary>
    Dim locDataFolha30 As String = ""

    ''' <summary>
    ''' Adds the inMascaraOK column to ICTipo and sets it to -1 on every existing row, but only when
    ''' AuditaBaseDados reports the column absent. When the column already exists nothing is
    ''' touched, so a second run keeps whatever values it holds. Either statement, on failure,
    ''' writes its SQL and the error to locFile, raises glbRelatorioCancelado and leaves the sub. A
    ''' failed ALTER therefore never reaches the UPDATE.
    ''' </summary>
    Private Sub AtualizaTabelaICTIPO()
        If Not AuditaBaseDados("GP", "ICTipo", "inMascaraOK", "", 0) Then 'Não existe
            glbSQL = "ALTER TABLE ICTipo ADD inMascaraOK SMALLINT "
            If Not supCreateRecordSet(glbSQL,
                                      128, _
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The backfill runs only in the same missing-column branch, right after the ALTER
            ' succeeded. The ALTER declares no default, so rows inserted later hold NULL in
            ' inMascaraOK unless their own INSERT sets it.
            glbSQL = "Update ICTipo set inMascaraOK = -1"
            If Not supCreateRecordSet(glbSQL,
                                  128, _
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entry point of the upgrade. The Empresa columns and NBCASP dates come first, then the four
    ''' table recreations, then the header rebuild, which needs the freshly created
    ''' FichaFinanceiraHeader, and finally the ICTipo column. Only after all calls return does it
    ''' write 5130100 through supAtualizaVersao and AtualizaVersaoEmpresa. The steps report their
    ''' own failures in locFile and glbRelatorioCancelado. This routine does not read that flag
    ''' between calls.
    ''' </summary>
    Public Sub AtualizaVersao5130100()

        ' A runtime error raised here, or raised in a called step that has no handler of its own,
        ' jumps to TrataErroAtualizaVersao. The jump skips every remaining step and both version
        ' writes.
        On Error GoTo TrataErroAtualizaVersao

        ' Drops and re-adds the Empresa date columns and writes the NBCASP start and maintenance
        ' lock dates from dtFolha. It reads only Empresa, so it does not depend on the tables
        ' built below.
        Call subCriaCampos143169_Empresa()

        ' FichaFinanceiraHeader is dropped and rebuilt empty here.
        ' FichaFinanceiraHeader_143169_Gera checks that the table exists and stops with a log line
        ' if it does not, so this call has to stay ahead of that one.
        Call subCriaTabela143169_FichaFinanceiraHeader()
        ' FichaFinanceiraHeaderSistema, FichaFinanceiraSistema and MovimentoFuncaoSistema are
        ' dropped and recreated empty. Nothing in this module writes rows to them afterwards.
        Call subCriaTabela143169_FichaFinanceiraHeaderSistema()
        Call subCriaTabela143169_FichaFinanceiraSistema()

        Call subCriaTabela143169_MovimentoFuncaoSistema()

        ' Fills the new FichaFinanceiraHeader from WORK_NBCASP months, the history tables,
        ' FUNCIONARIO and MOVIMENTOFUNCAO. The order of its internal steps is described in that
        ' routine.
        Call FichaFinanceiraHeader_143169_Gera()
        ' The ICTipo column step is independent of the header tables and runs last among the
        ' schema changes.
        Call AtualizaTabelaICTIPO()

        ' Both version writes must return True. A False from either jumps to the handler, which
        ' reports the current Err object even though no runtime error was raised.
        If Not supAtualizaVersao(5130100, 5130100) Then GoTo TrataErroAtualizaVersao
        If Not AtualizaVersaoEmpresa(5130100, 5130100) Then GoTo TrataErroAtualizaVersao

        Exit Sub

TrataErroAtualizaVersao:
        ' Shows the text supRetornaErroTraduzido builds from Err in a critical message box, then
        ' returns. Nothing done by earlier steps is undone, because each statement was sent to the
        ' database in a separate call.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Rebuilds the tpRegistro 1 rows of FichaFinanceiraHeader from payroll results. It deletes
    ''' every existing tpRegistro 1 row, then inserts one row per employee, contract and WORK_NBCASP
    ''' month that has a FICHAFINANCEIRA entry with tpCalculo 9 and cdVerba 1294 dated on that
    ''' month's first day. Only the keys, cdFilial, the two salary values and dtGravacao are set
    ''' here; FichaFinanceiraHeader_143169_UpdateMC fills the rest, so Gera calls the two in that
    ''' order. Returns True only when both statements succeed.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_InsertMC() As Boolean
        ' Inserção de dados no FichaFinanceiraHeader

        Dim strSQL As String
        ' False until the insert succeeds, so each early exit reports failure to Gera.
        FichaFinanceiraHeader_143169_InsertMC = False

        ' Deleting first lets the function run again without colliding with the primary key
        ' (cdMatricula, sqContrato, dtCompetencia, tpRegistro) for months already present. The
        ' tpRegistro 0 rows written by the two stored procedures are not touched.
        strSQL = "DELETE FROM FichaFinanceiraHeader WHERE tpRegistro = 1"
        If Not supCreateRecordSet(strSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' The INSERT column list and the SELECT list below are matched by position, eight columns
        ' each.
        strSQL = "INSERT INTO FichaFinanceiraHeader"
        strSQL = strSQL & " ("
        strSQL = strSQL & " cdMatricula,"
        strSQL = strSQL & " sqContrato,"
        strSQL = strSQL & " dtCompetencia,"
        strSQL = strSQL & " tpRegistro,"
        strSQL = strSQL & " cdFilial,"
        strSQL = strSQL & " vlSalarioFaixa,"
        strSQL = strSQL & " vlSalarioFixo,"
        strSQL = strSQL & " dtGravacao"
        strSQL = strSQL & " )"
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " FUN.cdMatricula,"
        strSQL = strSQL & " FUN.sqContrato,"
        strSQL = strSQL & " FF.dtCompetencia,"
        ' The literal 1 is the tpRegistro that separates these rows from the tpRegistro 0 rows of
        ' sp_FichaFinanceiraHeader. Every statement in UpdateMC selects on tpRegistro = 1.
        strSQL = strSQL & " 1,"
        strSQL = strSQL & " FUN.cdFilial,"
        ' Both salary columns start out as FF.vlIntegral. UpdateMC's first two statements find a
        ' salary history record whose banded or fixed salary equals one of these values, and then
        ' overwrite both columns with that record's own figures.
        strSQL = strSQL & " FF.vlIntegral,"
        strSQL = strSQL & " FF.vlIntegral,"
        strSQL = strSQL & " GETDATE()"
        strSQL = strSQL & " FROM FUNCIONARIO FUN"
        ' A month is kept when its first or last day falls inside the employment span: from
        ' DtAdmissao to dtRescisao, or to locDataFolha30 when there is no rescission. Example: for
        ' a contract admitted on the 10th with no rescission, the month's first day is before
        ' admission but its last day is inside the span, so the month is included. Months after
        ' the payroll month have neither end inside the span. A contract admitted on the 5th and
        ' rescinded on the 20th of one month matches neither end and gets no row here.
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        ' The join on dtCompetencia = W.dtNBCASP01 uses only FICHAFINANCEIRA rows dated on a
        ' month's first day. If several rows pass these filters for one contract and month, the
        ' INSERT produces duplicate primary keys. The whole statement then fails, and because the
        ' DELETE has already run, no tpRegistro 1 rows are left.
        strSQL = strSQL & " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = FUN.cdMatricula AND FF.sqContrato = FUN.SqContrato AND FF.dtCompetencia = W.dtNBCASP01 AND FF.tpCalculo = 9 AND FF.cdVerba = 1294 )"

        ' On failure the message and the Err details go to locFile and glbRelatorioCancelado is
        ' raised. The function returns False, and Gera logs that result again before stopping.
        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        Else
            FichaFinanceiraHeader_143169_InsertMC = True
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Completes the tpRegistro 1 rows with eight SQL statements written as an If/ElseIf chain.
    ''' Each ElseIf condition is evaluated only when every earlier call returned True, so the
    ''' statements run strictly in order and the first failure ends the chain. Statements 1 and 2
    ''' match salary history records. Statements 3 to 6 apply MOVIMENTOFUNCAO, including inserting
    ''' missing rows for the payroll month. Statements 7 and 8 fill cdVinculoEmpregaticio and
    ''' cdAgenteNocivo from FUNCIONARIO. Returns True only when all eight succeed.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_UpdateMC() As Boolean
        ' Atualização dos dados da FichaFinanceiraHeader a partir do movimento do contrato

        Dim strSQL_INICIO As String
        ' Payroll date as returned by zzzLeituraDataFolha: Empresa.dtFolha, or today's date when
        ' the read fails or Empresa is empty. Statement 4 uses it as the dtCompetencia of the rows
        ' it inserts, and statement 5 uses it as the month it fills. Reading it once keeps both
        ' statements on the same month.
        Dim locDataCompetencia As String
        FichaFinanceiraHeader_143169_UpdateMC = False

        ' Prefix shared by the statements that update FichaFinanceiraHeader through an UPDATE ...
        ' SET ... FROM form.
        strSQL_INICIO = "UPDATE FichaFinanceiraHeader"

        locDataCompetencia = zzzLeituraDataFolha()

        ' Statement 1 applies only to rows that still lack cdEstruturaSalarial. It copies
        ' function, structure and salary data from one HISTORICOSALARIAL record: the one with the
        ' latest dtGravacao among records that are not simulated (inSimulado = 0), have
        ' inMovtoFuncao = -1, have a banded or fixed validity window containing the row's
        ' dtCompetencia, and have a banded or fixed salary equal to one of the row's salary
        ' values. Because InsertMC set both salary columns to the payroll amount, a record matches
        ' when either of its salaries equals that amount. Rows with no matching record stay
        ' unchanged for statement 2.
        If Not supCreateRecordSet(strSQL_INICIO & " SET" & _
                            " cdCargo = HS.cdCargo," & _
                            " cdFuncaoCargo = HS.cdFuncaoCargo," & _
                            " nrNivelCargo = HS.nrNivelCargo," & _
                            " cdMotivoCargo = HS.cdMotivo," & _
                            " cdEstruturaSalarial = HS.cdEstruturaSalarial," & _
                            " cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial," & _
                            " nrSequenciaFaixa = HS.nrSequenciaFaixa," & _
                            " tpPagamento = HS.tpPagamento," & _
                            " vlSalarioFaixa = HS.vlSalarioFaixa," & _
                            " vlSalarioFixo = HS.VlSalario," & _
                            " vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," & _
                            " dtInicioFaixa = HS.dtValidade," & _
                            " dtFinalFaixa = HS.dtFinalValidade," & _
                            " vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," & _
                            " dtInicioFixo = HS.dtInicioValidadeSalario," & _
                            " dtFinalFixo = HS.dtFinalValidadeSalario," & _
                            " nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," & _
                            " cdMotivoSalario = HS.cdMotivo" & _
                            " FROM FichaFinanceiraHeader" & _
                            " INNER JOIN HISTORICOSALARIAL HS ON (HS.cdMatricula = FichaFinanceiraHeader.cdMatricula AND HS.sqContrato = FichaFinanceiraHeader.sqContrato" & _
                            "                AND HS.dtGravacao =" & _
                            "                (SELECT max(dtGravacao) FROM HISTORICOSALARIAL HS1" & _
                            "                      WHERE HS1.cdMatricula = FichaFinanceiraHeader.cdMatricula" & _
                            "                      AND HS1.sqContrato = FichaFinanceiraHeader.sqContrato" & _
                            "                      AND HS1.inSimulado = 0" & _
                            "                      AND HS1.inMovtoFuncao = -1" & _
                            "                   AND (FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtValidade AND HS1.dtFinalValidade" & _
                            "                        OR FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtInicioValidadeSalario AND HS1.dtFinalValidadeSalario)" & _
                            "                      AND (HS1.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS1.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" & _
                            "                )" & _
                            "                AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" & _
                            "                )" & _
                            " WHERE FichaFinanceiraHeader.tpRegistro = 1" & _
                            " AND FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" & _
                            " AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)",
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Statement 1 failed. Statements 2 to 6 use the same log-and-flag pattern. Statements
            ' 7 and 8 only raise glbRelatorioCancelado.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Atualização da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Function

        ElseIf Not supCreateRecordSet(strSQL_INICIO & " SET" & _
                            " cdCargo = HS.cdCargo," & _
                            " cdFuncaoCargo = HS.cdFuncaoCargo," & _
                            " nrNivelCargo = HS.nrNivelCargo," & _
                            " cdMotivoCargo = HS.cdMotivo," & _
                            " cdEstruturaSalarial = HS.cdEstruturaSalarial," & _
                            " cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial," & _
                            " nrSequenciaFaixa = HS.nrSequenciaFaixa," & _
                            " tpPagamento = HS.tpPagamento," & _
                            " vlSalarioFaixa = HS.vlSalarioFaixa," & _
                            " vlSalarioFixo = HS.VlSalario," & _
                            " vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," & _
                            " dtInicioFaixa = HS.dtValidade," & _
                            " dtFinalFaixa = HS.dtFinalValidade," & _
                            " vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," & _
                            " dtInicioFixo = HS.dtInicioValidadeSalario," & _
                            " dtFinalFixo = HS.dtFinalValidadeSalario," & _
                            " nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," & _
                            " cdMotivoSalario = HS.cdMotivo" & _
                            " FROM FichaFinanceiraHeader" & _
                            " INNER JOIN HISTORICOSALARIALLOG HS ON (HS.cdMatricula = FichaFinanceiraHeader.cdMatricula AND HS.sqContrato = FichaFinanceiraHeader.sqContrato" & _
                            "                AND HS.dtGravacao =" & _
                            "                (SELECT max(dtGravacao) FROM HISTORICOSALARIALLOG HS1" & _
                            "                      WHERE HS1.cdMatricula = FichaFinanceiraHeader.cdMatricula" & _
                            "                      AND HS1.sqContrato = FichaFinanceiraHeader.sqContrato" & _
                            "                      AND HS1.inSimulado = 0" & _
                            "                      AND HS1.inMovtoFuncao = -1" & _
                            "                   AND (FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtValidade AND HS1.dtFinalValidade" & _
                            "                        OR FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtInicioValidadeSalario AND HS1.dtFinalValidadeSalario)" & _
                            "                      AND (HS1.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS1.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" & _
                            "                )" & _
                            "                AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" & _
                            "                )" & _
                            " WHERE FichaFinanceiraHeader.tpRegistro = 1" & _
                            " AND FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" & _
                            " AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Reached when statement 2 fails. Statement 2 repeats statement 1 against
            ' HISTORICOSALARIALLOG. It also requires cdEstruturaSalarial IS NULL, so it only
            ' touches rows statement 1 left empty: either no HISTORICOSALARIAL record matched, or
            ' the matched record's own cdEstruturaSalarial was NULL. Running it second gives the
            ' main history table precedence over the log table.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Atualização da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Function

        ElseIf Not supCreateRecordSet(strSQL_INICIO & " SET" & _
                            " cdCargo = mf.cdfuncao," & _
                            " cdFuncaoCargo = mf.cdFuncaoCargo," & _
                            " nrNivelCargo = mf.nrNivelCargo," & _
                            " cdMotivoCargo = mf.cdMotivo," & _
                            " cdVinculoEmpregaticio = mf.cdVinculoEmpregaticio," & _
                            " cdEstruturaSalarial = mf.cdEstruturaSalarial," & _
                            " cdGrupoFaixaSalarial = mf.cdGrupoFaixaSalarial," & _
                            " nrSequenciaFaixa = mf.nrSequenciaFaixa," & _
                            " tpPagamento = mf.TpPagamentoFuncao," & _
                            " dtInicioFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN mf.DtInicio ELSE NULL END," & _
                            " dtFinalFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN mf.dtFim ELSE NULL END," & _
                            " dtInicioFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN mf.DtInicio ELSE NULL END," & _
                            " dtFinalFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN mf.dtFim ELSE NULL END," & _
                            " cdMotivoSalario = mf.cdMotivo" & _
                            " From FichaFinanceiraHeader" & _
                            " INNER JOIN WORK_NBCASP W ON (FichaFinanceiraHeader.dtCompetencia BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)" & _
                            " INNER JOIN MOVIMENTOFUNCAO MF" & _
                            "          ON ( MF.cdmatricula = FichaFinanceiraHeader.cdmatricula" & _
                            "               AND MF.sqcontrato = FichaFinanceiraHeader.sqcontrato" & _
                            "               AND (FichaFinanceiraHeader.dtcompetencia BETWEEN mf.dtinicio AND MF.dtfim" & _
                            "               OR ((YEAR(FichaFinanceiraHeader.dtcompetencia) = YEAR(MF.dtinicio)" & _
                            "               AND MONTH(FichaFinanceiraHeader.dtcompetencia) = MONTH(MF.dtinicio))" & _
                            "               OR (YEAR(FichaFinanceiraHeader.dtcompetencia) = YEAR(MF.dtfim)" & _
                            "               AND MONTH(FichaFinanceiraHeader.dtcompetencia) = MONTH(MF.dtfim)))" & _
                            "               )" & _
                            "              )" & _
                            " WHERE FichaFinanceiraHeader.tpregistro = 1",
                               0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Reached when statement 3 fails. Statement 3 overwrites the cargo, link, structure
            ' and payment fields of every tpRegistro 1 row from a MOVIMENTOFUNCAO period that
            ' contains dtCompetencia, or that starts or ends in the same month. It has no IS NULL
            ' filter, so it replaces values written by statements 1 and 2. Its CASE puts the
            ' period dates into the band pair when COALESCE(cdEstruturaSalarial,0) > 0 and into
            ' the fixed pair otherwise. Example: a movement with structure 3 fills
            ' dtInicioFaixa/dtFinalFaixa and sets the fixed dates to NULL; a movement with NULL
            ' structure does the reverse.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Atualização da FichaFinanceiraHeader Local Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            ' When several MOVIMENTOFUNCAO periods match one row, for instance one ending and one
            ' starting in the same month, the UPDATE ... FROM form applies the values of only one
            ' of them.
            Exit Function

        ElseIf Not supCreateRecordSet("INSERT INTO FichaFinanceiraHeader" & _
                                    " (" & _
                                    " cdMatricula," & _
                                    " sqContrato," & _
                                    " dtCompetencia," & _
                                    " tpRegistro," & _
                                    " dtGravacao" & _
                                    " )" & _
                                    " SELECT DISTINCT MF.CdMatricula," & _
                                    " MF.SqContrato," & _
                                    " #" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#," & _
                                    " 1," & _
                                    "GETDATE()" & _
                                    " FROM MovimentoFuncao MF" & _
                                    " INNER JOIN HISTORICOSALARIAL HS ON (HS.CdMatricula = MF.CdMatricula AND HS.SqContrato = MF.SqContrato" & _
                                    " AND HS.dtValidade = MF.dtinicio AND HS.dtFinalValidade = MF.DtFim" & _
                                    " AND HS.dtGravacao =" & _
                                    "     (SELECT MAX(dtGravacao) FROM HISTORICOSALARIAL HS1" & _
                                    "        WHERE HS1.cdMatricula = MF.cdMatricula" & _
                                    "           AND HS1.sqContrato = MF.sqContrato" & _
                                    "           AND HS1.inSimulado = 0" & _
                                    "           AND HS1.inMovtoFuncao = -1" & _
                                    "           AND HS1.dtValidade = MF.dtinicio AND HS1.dtFinalValidade = MF.DtFim" & _
                                    "     )" & _
                                    " )" & _
                                    " WHERE (#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "# BETWEEN mf.dtinicio AND mf.dtfim" & _
                                    "     OR ((YEAR(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtinicio)" & _
                                    "     AND MONTH(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtinicio))" & _
                                    "     OR (YEAR(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtfim)" & _
                                    "     AND MONTH(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtfim)))" & _
                                    "  )" & _
                                    " AND NOT EXISTS (SELECT FFH.dtCompetencia" & _
                                    " FROM FichaFinanceiraHeader FFH" & _
                                    " WHERE FFH.cdMatricula = MF.cdMatricula" & _
                                    " AND FFH.sqContrato = MF.SqContrato" & _
                                    " AND FFH.dtCompetencia = #" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                                    " AND FFH.tpregistro = 1)",
                               0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Reached when statement 4 fails. Statement 4 inserts a key-only tpRegistro 1 row
            ' dated locDataCompetencia for each contract that has a movement covering that month
            ' and a non-simulated salary history record with the same validity dates. It skips
            ' contracts that already have such a row. DISTINCT collapses several qualifying
            ' movements of one contract into one row, which keeps the primary key unique.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Function

        ElseIf Not supCreateRecordSet(strSQL_INICIO & " SET" & _
                                    " cdFilial = 1," & _
                                    " cdCargo = MF.cdfuncao," & _
                                    " cdFuncaoCargo = MF.cdFuncaoCargo," & _
                                    " nrNivelCargo = MF.nrNivelCargo," & _
                                    " cdMotivoCargo = MF.cdMotivo," & _
                                    " cdVinculoEmpregaticio = MF.cdVinculoEmpregaticio," & _
                                    " cdLocalTrabalho = MF.cdLocal," & _
                                    " cdLocalContraCheque = MF.cdLocal," & _
                                    " cdEstruturaSalarial = MF.cdEstruturaSalarial," & _
                                    " cdGrupoFaixaSalarial = MF.cdGrupoFaixaSalarial," & _
                                    " nrSequenciaFaixa = MF.nrSequenciaFaixa," & _
                                    " tpPagamento = MF.TpPagamentoFuncao," & _
                                    " vlSalarioFaixa = HS.vlSalarioFaixa," & _
                                    " vlSalarioFixo = HS.VlSalario," & _
                                    " vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," & _
                                    " vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," & _
                                    " nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," & _
                                    " dtInicioFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN MF.DtInicio ELSE NULL END," & _
                                    " dtFinalFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN MF.dtFim ELSE NULL END," & _
                                    " dtInicioFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN MF.DtInicio ELSE NULL END," & _
                                    " dtFinalFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN MF.dtFim ELSE NULL END," & _
                                    " cdMotivoSalario = MF.cdMotivo" & _
                                    " FROM MovimentoFuncao MF" & _
                                    " INNER JOIN HISTORICOSALARIAL HS ON (HS.CdMatricula = MF.CdMatricula AND HS.SqContrato = MF.SqContrato" & _
                                    " AND HS.dtValidade = MF.dtinicio AND HS.dtFinalValidade = MF.DtFim" & _
                                    " AND HS.dtGravacao =" & _
                                    "     (SELECT MAX(dtGravacao) FROM HISTORICOSALARIAL HS1" & _
                                    "        WHERE HS1.cdMatricula = MF.cdMatricula" & _
                                    "           AND HS1.sqContrato = MF.sqContrato" & _
                                    "           AND HS1.inSimulado = 0" & _
                                    "           AND HS1.inMovtoFuncao = -1" & _
                                    "           AND HS1.dtValidade = MF.dtinicio AND HS1.dtFinalValidade = MF.DtFim" & _
                                    "     )" & _
                                    " )" & _
                                    " WHERE (#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "# BETWEEN mf.dtinicio AND mf.dtfim" & _
                                    "     OR ((YEAR(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtinicio)" & _
                                    "     AND MONTH(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtinicio))" & _
                                    "     OR (YEAR(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtfim)" & _
                                    "     AND MONTH(#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtfim)))" & _
                                    "  )" & _
                                    " AND FichaFinanceiraHeader.tpregistro = 1" & _
                                    " AND FichaFinanceiraHeader.dtCompetencia = #" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                                    " AND FichaFinanceiraHeader.cdMatricula = MF.cdMatricula" & _
                                    " AND FichaFinanceiraHeader.sqContrato = MF.sqContrato",
                                    0, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Reached when statement 5 fails. Statement 5 fills every tpRegistro 1 row for
            ' locDataCompetencia, including those just inserted, from the movement and its latest
            ' matching salary history record, and sets cdFilial to the constant 1.
            ' FichaFinanceiraHeader is not listed in its FROM clause: it is the UPDATE target,
            ' tied to MovimentoFuncao by the last two WHERE conditions. The date pairs follow the
            ' same structure-based CASE as statement 3.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Function

        ElseIf Not supCreateRecordSet("UPDATE FichaFinanceiraHeader" & _
                                  " SET cdLocalTrabalho = MF.cdlocal," & _
                                  "    cdLocalContraCheque = MF.cdlocal" & _
                                  " FROM MOVIMENTOFUNCAO MF" & _
                                  " WHERE MF.cdMatricula = FichaFinanceiraHeader.cdMatricula" & _
                                  " AND MF.SqContrato = FichaFinanceiraHeader.sqContrato" & _
                                  " AND (FichaFinanceiraHeader.dtCompetencia BETWEEN MF.DtInicio AND MF.DtFim" & _
                                  " OR ((YEAR(FichaFinanceiraHeader.dtCompetencia) = YEAR(MF.dtinicio) AND MONTH(FichaFinanceiraHeader.dtCompetencia) = MONTH(MF.dtinicio))" & _
                                  " OR  (YEAR(FichaFinanceiraHeader.dtCompetencia) = YEAR(MF.dtfim)    AND MONTH(FichaFinanceiraHeader.dtCompetencia) = MONTH(MF.dtfim))))" & _
                                  " AND FichaFinanceiraHeader.cdLocalTrabalho is null" & _
                                  " AND FichaFinanceiraHeader.tpRegistro = 1",
                                0, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Reached when statement 6 fails. Statement 6 copies MOVIMENTOFUNCAO.cdlocal into both
            ' local columns for rows whose cdLocalTrabalho is still NULL and whose month a
            ' movement covers. It uses the same period-or-same-month test as statement 3.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Function

        ElseIf Not supCreateRecordSet("UPDATE FichaFinanceiraHeader" & _
                                 " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio" & _
                                 " FROM FichaFinanceiraHeader " & _
                                 " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                 " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) " & _
                                 " WHERE (FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL" & _
                                 " OR  FichaFinanceiraHeader.cdVinculoEmpregaticio = 0 )" & _
                                 " AND FichaFinanceiraHeader.tpRegistro = 1",
                                 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Statement 7 failed. That statement sets cdVinculoEmpregaticio from FUNCIONARIO
            ' wherever the row holds NULL or 0. Its WORK_NBCASP join only requires that the
            ' contract's admission month, or its rescission month (locDataFolha30 when open),
            ' exists in WORK_NBCASP. It does not tie that month to the row's dtCompetencia.
            glbRelatorioCancelado = True
            Exit Function

        ElseIf Not supCreateRecordSet("UPDATE FichaFinanceiraHeader" & _
                                 " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo" & _
                                 " FROM FichaFinanceiraHeader " & _
                                 " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                 " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) " & _
                                 " WHERE (FichaFinanceiraHeader.cdAgenteNocivo IS NULL" & _
                                 " OR  FichaFinanceiraHeader.cdAgenteNocivo = 0 )" & _
                                 " AND FichaFinanceiraHeader.tpRegistro = 1",
                                 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Statement 8 failed. That statement applies the same NULL-or-0 rule to
            ' cdAgenteNocivo, taking the value from FUNCIONARIO.
            glbRelatorioCancelado = True
            Exit Function

        End If

        ' Reached only when all eight statements returned True.
        FichaFinanceiraHeader_143169_UpdateMC = True

        Exit Function

    End Function

    ''' <summary>
    ''' Creates, but does not run, the stored procedure sp_FichaFinanceiraHeader. The procedure
    ''' inserts one tpRegistro 0 row per employee, contract and WORK_NBCASP month that overlaps the
    ''' employment, with each column looked up by a correlated TOP 1 subquery in its history table.
    ''' Gera executes the procedure as soon as this returns True. Returns False when the CREATE
    ''' fails; the preceding DROP's result is ignored.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_SP_Insert() As Boolean
        ' CRIAÇÃO DA STOREPROCED PARA ATUALIZAÇÃO DA FICHA FINANCEIRA HEADER

        Dim strSpDROP As String
        Dim strSpInsert As String

        ' Dropping first allows a rerun to replace a procedure left from an earlier, interrupted
        ' run.
        strSpDROP = "DROP PROCEDURE sp_FichaFinanceiraHeader"
        ' Initialised to False so the value stays False unless the CREATE succeeds.
        FichaFinanceiraHeader_143169_SP_Insert = False

        ' Result discarded. On a first run the procedure does not exist and the DROP fails, which
        ' must not stop the CREATE.
        supCreateRecordSet(strSpDROP, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        ' CREATE PROCEDURE has to be the first statement of its batch, which is why it is sent in
        ' a call of its own, separate from the DROP.
        strSpInsert = "CREATE PROCEDURE sp_FichaFinanceiraHeader "
        strSpInsert = strSpInsert & " AS"
        strSpInsert = strSpInsert & " BEGIN"

        ' The two variables hold the payroll month's bounds inside the procedure, independently of
        ' the VB-side locDataFolha01/locDataFolha30.
        strSpInsert = strSpInsert & " DECLARE @dtFOLHA01  DATETIME"
        strSpInsert = strSpInsert & " DECLARE @dtFOLHA30  DATETIME"

        ' The procedure reads dtFolha itself when executed, so it uses the value in Empresa at
        ' EXEC time. A SET from a subquery raises an error if Empresa holds more than one row, so
        ' the procedure assumes a single company row.
        strSpInsert = strSpInsert & " SET @dtFOLHA01 = (SELECT dtFolha FROM Empresa)"
        ' When dtFolha is a month's first day, @dtFOLHA30 is that month's last day: adding one
        ' month to the 1st of February gives the 1st of March, and removing one day gives the 28th
        ' or 29th of February. It stands in for dtRescisao on contracts with no rescission.
        strSpInsert = strSpInsert & " SET @dtFOLHA30 = DATEADD(MM, 1, @dtFOLHA01)"
        strSpInsert = strSpInsert & " SET @dtFOLHA30 = DATEADD(DD, -1, @dtFOLHA30)"

        ' The INSERT column list and the SELECT list match by position, 34 columns each. A new
        ' column needs its name here and its subquery below at the same position; the subquery
        ' aliases have no effect on where a value lands.
        strSpInsert = strSpInsert & " INSERT INTO FichaFinanceiraHeader"
        strSpInsert = strSpInsert & " ("
        strSpInsert = strSpInsert & " cdMatricula,"
        strSpInsert = strSpInsert & " sqContrato,"
        strSpInsert = strSpInsert & " dtCompetencia,"
        strSpInsert = strSpInsert & " tpRegistro,"
        strSpInsert = strSpInsert & " cdCargo,"
        strSpInsert = strSpInsert & " cdFuncaoCargo,"
        strSpInsert = strSpInsert & " nrNivelCargo,"
        strSpInsert = strSpInsert & " cdMotivoCargo,"
        strSpInsert = strSpInsert & " cdFilial,"
        strSpInsert = strSpInsert & " cdLocalTrabalho,"
        strSpInsert = strSpInsert & " cdLocalContraCheque,"
        strSpInsert = strSpInsert & " cdEstruturaSalarial,"
        strSpInsert = strSpInsert & " cdGrupoFaixaSalarial,"
        strSpInsert = strSpInsert & " nrSequenciaFaixa,"
        strSpInsert = strSpInsert & " tpPagamento,"
        strSpInsert = strSpInsert & " vlSalarioFaixa,"
        strSpInsert = strSpInsert & " vlSalarioFixo,"
        strSpInsert = strSpInsert & " vlCotacaoIndicadorFaixa,"
        strSpInsert = strSpInsert & " dtInicioFaixa,"
        strSpInsert = strSpInsert & " dtFinalFaixa,"
        strSpInsert = strSpInsert & " vlCotacaoIndicadorFixo,"
        strSpInsert = strSpInsert & " dtInicioFixo,"
        strSpInsert = strSpInsert & " dtFinalFixo,"
        strSpInsert = strSpInsert & " nrHorasSalarioFaixa,"
        strSpInsert = strSpInsert & " cdMotivoSalario,"
        strSpInsert = strSpInsert & " cdVinculoEmpregaticio,"
        strSpInsert = strSpInsert & " cdGrupoFuncional,"
        strSpInsert = strSpInsert & " nrBancoCC,"
        strSpInsert = strSpInsert & " nrAgenciaCC,"
        strSpInsert = strSpInsert & " nrContaCC,"
        strSpInsert = strSpInsert & " dgContaCC,"
        strSpInsert = strSpInsert & " tpContaCC,"
        strSpInsert = strSpInsert & " cdAgenteNocivo,"
        strSpInsert = strSpInsert & " dtGravacao"
        strSpInsert = strSpInsert & " )"
        ' Each value after the first four comes from an independent correlated subquery, evaluated
        ' per row from FUNCIONARIO joined to WORK_NBCASP.
        strSpInsert = strSpInsert & " SELECT"
        strSpInsert = strSpInsert & " FUN.cdmatricula,"
        strSpInsert = strSpInsert & " FUN.sqContrato,"
        ' Each row's dtCompetencia is the month's first day from WORK_NBCASP. The update functions
        ' later rely on this value when they compare against W.dtNBCASP01.
        strSpInsert = strSpInsert & " W.dtNBCASP01,"
        ' tpRegistro 0 marks rows produced by this procedure. InsertMC deletes and rewrites only
        ' tpRegistro 1 rows, so both kinds coexist under the four-column primary key.
        strSpInsert = strSpInsert & " 0, "

        ' HISTORICO DE CARGO
        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.CdCargo"
        ' The cargo columns come from the HistoricoCargo record with the latest dtHistorico on or
        ' before the month's last day, so a change dated any day of the month already counts for
        ' that month. If several records share that date, TOP 1 without ORDER BY returns any one
        ' of them. A contract with no record by month end gets NULL, which Update_Admissao later
        ' fills from the earliest following record.
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & " Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdCargo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.cdFuncaoCargo"
        ' The same lookup is repeated for each cargo column. The four columns agree as long as the
        ' contract has one HistoricoCargo record per dtHistorico.
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & "   Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdFuncaoCargo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.nrNivelCargo"
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & " Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS nrNivelCargo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.cdMotivo"
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & " Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        ' The alias is ignored by INSERT. This value lands in cdMotivoCargo because of its
        ' position in the list.
        strSpInsert = strSpInsert & " AS cdMotivo,"

        ' HISTORICO DE LOTACAO - FILIAL

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoLotacao.cdFilialTransf"
        ' cdFilial is read from a HistoricoLotacao row with cdFilialTransf above zero, dated on
        ' the earliest 'F' transfer strictly after the month's first day. The value therefore
        ' comes from the first later transfer, not from one on or before the month. Example: with
        ' 'F' transfers on the 10th of this month and the 5th of next month, this month takes the
        ' row of the 10th. No later transfer leaves NULL, which Update_Funcionario fills from
        ' FUNCIONARIO.CdFilial.
        strSpInsert = strSpInsert & " From HistoricoLotacao"
        strSpInsert = strSpInsert & " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND cdFilialTransf > 0"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL"
        strSpInsert = strSpInsert & "       WHERE (HL.dtTransferencia > W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND ((HL.tpTransferencia = 'F'"
        strSpInsert = strSpInsert & " AND (HL.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND  HL.SqContrato =FUN.SqContrato))))"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS cdFilial,"

        ' HISTORICO DE LOTACAO - LOCAL TRABALHO

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoLotacao.cdLocalTransf"
        ' cdLocalTrabalho uses the same later-transfer rule, but the earliest date is taken over
        ' both 'L' and 'F' transfers. An 'F' transfer dated before the next 'L' one therefore
        ' supplies the value. Rows with cdLocalTransf 0 are excluded by the outer filter.
        strSpInsert = strSpInsert & " From HistoricoLotacao"
        strSpInsert = strSpInsert & " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND cdLocalTransf > 0"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL"
        strSpInsert = strSpInsert & "       WHERE (HL.dtTransferencia > W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND ((HL.tpTransferencia = 'L'"
        strSpInsert = strSpInsert & " AND (HL.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND  HL.SqContrato =FUN.SqContrato))"
        strSpInsert = strSpInsert & " OR  (HL.tpTransferencia = 'F'"
        strSpInsert = strSpInsert & " AND (HL.cdMatricula =FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND  HL.SqContrato =FUN.SqContrato))))"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS cdLocalTrabalho,"

        ' HISTORICO DE LOCAL CONTRACHEQUE

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoLocalContraCheque.cdLocalAnt"
        ' cdLocalContraCheque is the cdLocalAnt of the HistoricoLocalContraCheque record with the
        ' earliest DtCompetencia after the month's first day. With no later record it is NULL.
        ' Gera creates this table before running the procedure so that the lookup has a table to
        ' read.
        strSpInsert = strSpInsert & " From HistoricoLocalContraCheque"
        strSpInsert = strSpInsert & " Where HistoricoLocalContraCheque.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoLocalContraCheque.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoLocalContraCheque.DtCompetencia = (SELECT MIN(HLCC.DtCompetencia) FROM HistoricoLocalContraCheque AS HLCC"
        strSpInsert = strSpInsert & " Where HLCC.DtCompetencia > W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND   HLCC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND   HLCC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdLocalContraCheque,"

        ' CAMPOS COMPARTILHADOS ENTRE TABELAS - FICHAFINANCEIRAHEADER E HISTORICO SALARIAL

        ' HISTORICOSALARIAL PELA DATA DA FOLHA

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.cdEstruturaSalarial"
        ' Each salary column below picks one HistoricoSalarial record of the contract: not
        ' simulated, inMovtoFuncao = 0, DtHistorico on or before the month's first day, choosing
        ' the latest DtHistorico and, within one day, the latest dtGravacao. Because the subquery
        ' is repeated per column, all columns come from one record only while their filters are
        ' identical. The four fixed-salary columns add a window filter and can come from a
        ' different, older record.
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS cdEstruturaSalarial,"

        ' HISTORICOSALARIAL PELA DATA DA FOLHA

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.cdGrupoFaixaSalarial"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS cdGrupoFaixaSalarial,"

        ' HISTORICOSALARIAL PELA DATA DA FOLHA

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.nrSequenciaFaixa"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS nrSequenciaFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.tpPagamento"
        ' tpPagamento, like the structure fields above, ignores the fixed-salary window. It
        ' follows the latest effective record even when that record's fixed window does not reach
        ' the month.
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS tpPagamento,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlSalarioFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.VlSalario"
        ' vlSalarioFixo adds the window test of the next two lines, so it may come from an older
        ' record than vlSalarioFaixa when the latest record's fixed window does not touch the
        ' month.
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        ' The fixed-salary window must contain the month's first or last day, with a NULL start
        ' treated as the first day and a NULL end as the last day. Example: a window starting on
        ' the 15th of the previous month with no end contains the first day and qualifies. A
        ' window ending the day before the month starts contains neither day and is skipped. So is
        ' a window from the 10th to the 20th of the month, because neither end of the month lies
        ' inside it.
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlSalarioFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFaixa"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlCotacaoIndicadorFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtValidade"
        ' dtInicioFaixa and dtFinalFaixa take dtValidade and dtFinalValidade from the unfiltered
        ' latest record. dtInicioFixo and dtFinalFixo below take the salary-window dates of the
        ' window-filtered record.
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtInicioFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidade"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtFinalFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFixo"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlCotacaoIndicadorFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtInicioValidadeSalario"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtInicioFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidadeSalario"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtFinalFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.nrHorasSalarioFaixa"
        ' nrHorasSalarioFaixa and cdMotivoSalario follow the unfiltered latest record, like the
        ' banded fields.
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS nrHorasSalarioFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.cdMotivo"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS cdMotivoSalario,"

        ' HISTORICO DE VINCULO EMPREGATICIO
        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoVinculo.cdVinculoEmpregaticio"
        ' cdVinculoEmpregaticio uses the latest HistoricoVinculo dtInicio on or before the month's
        ' first day, so a link starting mid-month first appears in the following month. It is NULL
        ' when the contract has no earlier record; Update_Admissao then looks forward instead.
        strSpInsert = strSpInsert & " From HistoricoVinculo"
        strSpInsert = strSpInsert & " Where HistoricoVinculo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoVinculo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoVinculo.dtInicio = (SELECT MAX(dtInicio) FROM HistoricoVinculo AS HV"
        strSpInsert = strSpInsert & "     Where dtInicio <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND   HV.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND   HV.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdVinculoEmpregaticio,"

        ' HISTORICO DE GRUPO FUNCIONAL
        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoGrupoFuncional.cdGrupoFuncional"
        ' The same backward rule applies to HistoricoGrupoFuncional.dtHistorico, cut at the
        ' month's first day.
        strSpInsert = strSpInsert & " From HistoricoGrupoFuncional"
        strSpInsert = strSpInsert & " Where HistoricoGrupoFuncional.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoGrupoFuncional.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND HistoricoGrupoFuncional.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoGrupoFuncional AS HGF"
        strSpInsert = strSpInsert & "          Where dtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HGF.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HGF.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdGrupoFuncional,"

        ' HISTORICO BANCARIO

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.nrBancoCC FROM HistoricoBancario"
        ' The bank columns use the latest HistoricoBancario date on or before the month's last
        ' day, among records with tpPensao = 0. Each of the five columns repeats the lookup, and
        ' the outer TOP 1 has no ORDER BY, so they agree as long as the contract has one record
        ' per date. NrContaCorrente and DgContaCorrente land in nrContaCC and dgContaCC by
        ' position.
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS nrBancoCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.nrAgenciaCC FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS nrAgenciaCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.NrContaCorrente FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS nrContaCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.DgContaCorrente FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS dgContaCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.TpContaCC FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS tpContaCC,"

        ' HISTORICO DE AGENTE NOCIVO

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoAgenteNocivo.cdAgenteNocivo"
        ' cdAgenteNocivo uses the latest HistoricoAgenteNocivo record dated on or before the
        ' month's first day.
        strSpInsert = strSpInsert & " From HistoricoAgenteNocivo"
        strSpInsert = strSpInsert & " Where HistoricoAgenteNocivo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoAgenteNocivo.sqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoAgenteNocivo.dtHistorico = (SELECT MAX(HAN.dtHistorico) FROM HistoricoAgenteNocivo AS HAN"
        strSpInsert = strSpInsert & " WHERE HAN.dtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND   HAN.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND   HAN.sqContrato = FUN.sqContrato))"
        strSpInsert = strSpInsert & " AS cdAgenteNocivo,"
        ' Every row inserted by this statement receives the procedure's execution time as
        ' dtGravacao.
        strSpInsert = strSpInsert & " GETDATE()"
        ' One source row per pair of contract and qualifying WORK_NBCASP month, so the number of
        ' rows inserted equals the number of overlapping months per contract.
        strSpInsert = strSpInsert & " FROM FUNCIONARIO FUN"
        ' A month is generated when its first or last day falls between admission and rescission
        ' (or @dtFOLHA30), or when admission falls inside it. The third test catches a contract
        ' admitted on the 5th and rescinded on the 20th of one month, which neither of the first
        ' two tests matches. Later months are excluded unless admission itself lies in one of
        ' them.
        strSpInsert = strSpInsert & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,@dtFOLHA30)) "
        strSpInsert = strSpInsert & " OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,@dtFOLHA30))"
        strSpInsert = strSpInsert & " OR (FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30))"
        strSpInsert = strSpInsert & " END"

        ' Only the creation is checked here. Errors inside the procedure body surface when Gera
        ' executes it.
        If Not supCreateRecordSet(strSpInsert, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            FichaFinanceiraHeader_143169_SP_Insert = False
        Else
            FichaFinanceiraHeader_143169_SP_Insert = True
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Creates sp_FichaFinanceiraHeader_Reintegracao. Its INSERT column list and lookups are copies
    ''' of sp_FichaFinanceiraHeader; only the row source differs. It produces tpRegistro 0 rows for
    ''' months after a reintegration, which the main procedure does not cover because its span ends
    ''' at dtRescisao. Gera executes it right after the main procedure. A lookup changed in
    ''' FichaFinanceiraHeader_143169_SP_Insert has to be changed here too for the two kinds of rows
    ''' to agree.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_SP_Insert_Reintegracao() As Boolean
        ' CRIAÇÃO DA STOREPROCED PARA ATUALIZAÇÃO DA FICHA FINANCEIRA HEADER

        Dim strSpDROP As String
        Dim strSpInsert As String

        strSpDROP = "DROP PROCEDURE sp_FichaFinanceiraHeader_Reintegracao"
        FichaFinanceiraHeader_143169_SP_Insert_Reintegracao = False

        ' As in the main procedure, the DROP result is ignored so that a first run can still
        ' create the procedure.
        supCreateRecordSet(strSpDROP, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        strSpInsert = "CREATE PROCEDURE sp_FichaFinanceiraHeader_Reintegracao "
        strSpInsert = strSpInsert & " AS"
        strSpInsert = strSpInsert & " BEGIN"

        strSpInsert = strSpInsert & " DECLARE @dtFOLHA01  DATETIME"
        strSpInsert = strSpInsert & " DECLARE @dtFOLHA30  DATETIME"

        ' Same month bounds as the main procedure, read again from Empresa when this procedure
        ' runs.
        strSpInsert = strSpInsert & " SET @dtFOLHA01 = (SELECT dtFolha FROM Empresa)"
        strSpInsert = strSpInsert & " SET @dtFOLHA30 = DATEADD(MM, 1, @dtFOLHA01)"
        strSpInsert = strSpInsert & " SET @dtFOLHA30 = DATEADD(DD, -1, @dtFOLHA30)"

        strSpInsert = strSpInsert & " INSERT INTO FichaFinanceiraHeader"
        strSpInsert = strSpInsert & " ("
        strSpInsert = strSpInsert & " cdMatricula,"
        strSpInsert = strSpInsert & " sqContrato,"
        strSpInsert = strSpInsert & " dtCompetencia,"
        strSpInsert = strSpInsert & " tpRegistro,"
        strSpInsert = strSpInsert & " cdCargo,"
        strSpInsert = strSpInsert & " cdFuncaoCargo,"
        strSpInsert = strSpInsert & " nrNivelCargo,"
        strSpInsert = strSpInsert & " cdMotivoCargo,"
        strSpInsert = strSpInsert & " cdFilial,"
        strSpInsert = strSpInsert & " cdLocalTrabalho,"
        strSpInsert = strSpInsert & " cdLocalContraCheque,"
        strSpInsert = strSpInsert & " cdEstruturaSalarial,"
        strSpInsert = strSpInsert & " cdGrupoFaixaSalarial,"
        strSpInsert = strSpInsert & " nrSequenciaFaixa,"
        strSpInsert = strSpInsert & " tpPagamento,"
        strSpInsert = strSpInsert & " vlSalarioFaixa,"
        strSpInsert = strSpInsert & " vlSalarioFixo,"
        strSpInsert = strSpInsert & " vlCotacaoIndicadorFaixa,"
        strSpInsert = strSpInsert & " dtInicioFaixa,"
        strSpInsert = strSpInsert & " dtFinalFaixa,"
        strSpInsert = strSpInsert & " vlCotacaoIndicadorFixo,"
        strSpInsert = strSpInsert & " dtInicioFixo,"
        strSpInsert = strSpInsert & " dtFinalFixo,"
        strSpInsert = strSpInsert & " nrHorasSalarioFaixa,"
        strSpInsert = strSpInsert & " cdMotivoSalario,"
        strSpInsert = strSpInsert & " cdVinculoEmpregaticio,"
        strSpInsert = strSpInsert & " cdGrupoFuncional,"
        strSpInsert = strSpInsert & " nrBancoCC,"
        strSpInsert = strSpInsert & " nrAgenciaCC,"
        strSpInsert = strSpInsert & " nrContaCC,"
        strSpInsert = strSpInsert & " dgContaCC,"
        strSpInsert = strSpInsert & " tpContaCC,"
        strSpInsert = strSpInsert & " cdAgenteNocivo,"
        strSpInsert = strSpInsert & " dtGravacao"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " SELECT"
        strSpInsert = strSpInsert & " FUN.cdmatricula,"
        strSpInsert = strSpInsert & " FUN.sqContrato,"
        ' dtCompetencia is again the month's first day, and tpRegistro is again 0, so these rows
        ' share the key space of the main procedure's rows.
        strSpInsert = strSpInsert & " W.dtNBCASP01,"
        strSpInsert = strSpInsert & " 0, "

        '' HISTORICO DE CARGO
        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.CdCargo"
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & " Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdCargo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.cdFuncaoCargo"
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & "   Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdFuncaoCargo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.nrNivelCargo"
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & " Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS nrNivelCargo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoCargo.cdMotivo"
        strSpInsert = strSpInsert & " From HistoricoCargo"
        strSpInsert = strSpInsert & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        strSpInsert = strSpInsert & " Where dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdMotivo,"

        '' HISTORICO DE LOTACAO - FILIAL

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoLotacao.cdFilialTransf"
        strSpInsert = strSpInsert & " From HistoricoLotacao"
        strSpInsert = strSpInsert & " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND cdFilialTransf > 0"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL"
        strSpInsert = strSpInsert & "       WHERE (HL.dtTransferencia > W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND ((HL.tpTransferencia = 'F'"
        strSpInsert = strSpInsert & " AND (HL.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND  HL.SqContrato =FUN.SqContrato))))"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS cdFilial,"

        '' HISTORICO DE LOTACAO - LOCAL TRABALHO

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoLotacao.cdLocalTransf"
        strSpInsert = strSpInsert & " From HistoricoLotacao"
        strSpInsert = strSpInsert & " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND cdLocalTransf > 0"
        strSpInsert = strSpInsert & " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL"
        strSpInsert = strSpInsert & "       WHERE (HL.dtTransferencia > W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND ((HL.tpTransferencia = 'L'"
        strSpInsert = strSpInsert & " AND (HL.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND  HL.SqContrato =FUN.SqContrato))"
        strSpInsert = strSpInsert & " OR  (HL.tpTransferencia = 'F'"
        strSpInsert = strSpInsert & " AND (HL.cdMatricula =FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND  HL.SqContrato =FUN.SqContrato))))"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS cdLocalTrabalho,"

        '' HISTORICO DE LOCAL CONTRACHEQUE

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoLocalContraCheque.cdLocalAnt"
        strSpInsert = strSpInsert & " From HistoricoLocalContraCheque"
        strSpInsert = strSpInsert & " Where HistoricoLocalContraCheque.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoLocalContraCheque.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoLocalContraCheque.DtCompetencia = (SELECT MIN(HLCC.DtCompetencia) FROM HistoricoLocalContraCheque AS HLCC"
        strSpInsert = strSpInsert & " Where HLCC.DtCompetencia > W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND   HLCC.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND   HLCC.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdLocalContraCheque,"

        '' CAMPOS COMPARTILHADOS ENTRE TABELAS - FICHAFINANCEIRAHEADER E HISTORICO SALARIAL

        '' HISTORICOSALARIAL PELA DATA DA FOLHA

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.cdEstruturaSalarial"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS cdEstruturaSalarial,"

        '' HISTORICOSALARIAL PELA DATA DA FOLHA

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.cdGrupoFaixaSalarial"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS cdGrupoFaixaSalarial,"

        '' HISTORICOSALARIAL PELA DATA DA FOLHA

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.nrSequenciaFaixa"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS nrSequenciaFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.tpPagamento"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS tpPagamento,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlSalarioFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.VlSalario"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        ' The fixed-salary window test is identical to the main procedure's: the month's first or
        ' last day must lie inside the window, with open ends.
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlSalarioFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFaixa"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlCotacaoIndicadorFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtValidade"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtInicioFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidade"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtFinalFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFixo"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS vlCotacaoIndicadorFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtInicioValidadeSalario"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtInicioFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidadeSalario"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))"
        strSpInsert = strSpInsert & " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS dtFinalFixo,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.nrHorasSalarioFaixa"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS nrHorasSalarioFaixa,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoSalarial.cdMotivo"
        strSpInsert = strSpInsert & " From HistoricoSalarial"
        strSpInsert = strSpInsert & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inSimulado = 0"
        strSpInsert = strSpInsert & " AND HistoricoSalarial.inMovtoFuncao = 0"
        strSpInsert = strSpInsert & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        strSpInsert = strSpInsert & " AS cdMotivoSalario,"

        '' HISTORICO DE VINCULO EMPREGATICIO
        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoVinculo.cdVinculoEmpregaticio"
        strSpInsert = strSpInsert & " From HistoricoVinculo"
        strSpInsert = strSpInsert & " Where HistoricoVinculo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoVinculo.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoVinculo.dtInicio = (SELECT MAX(dtInicio) FROM HistoricoVinculo AS HV"
        strSpInsert = strSpInsert & "     Where dtInicio <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND   HV.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND   HV.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdVinculoEmpregaticio,"

        '' HISTORICO DE GRUPO FUNCIONAL
        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoGrupoFuncional.cdGrupoFuncional"
        strSpInsert = strSpInsert & " From HistoricoGrupoFuncional"
        strSpInsert = strSpInsert & " Where HistoricoGrupoFuncional.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoGrupoFuncional.SqContrato = FUN.SqContrato"
        strSpInsert = strSpInsert & " AND HistoricoGrupoFuncional.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoGrupoFuncional AS HGF"
        strSpInsert = strSpInsert & "          Where dtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND HGF.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HGF.SqContrato = FUN.SqContrato))"
        strSpInsert = strSpInsert & " AS cdGrupoFuncional,"

        '' HISTORICO BANCARIO

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.nrBancoCC FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS nrBancoCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.nrAgenciaCC FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS nrAgenciaCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.NrContaCorrente FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS nrContaCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.DgContaCorrente FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS dgContaCC,"

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoBancario.TpContaCC FROM HistoricoBancario"
        strSpInsert = strSpInsert & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        strSpInsert = strSpInsert & "     Where HB.dtHistorico <= W.dtNBCASP30"
        strSpInsert = strSpInsert & " AND HB.tpPensao = 0"
        strSpInsert = strSpInsert & " AND HB.CdMatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND HB.SqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " )"
        strSpInsert = strSpInsert & " AS tpContaCC,"

        '' HISTORICO DE AGENTE NOCIVO

        strSpInsert = strSpInsert & " (SELECT TOP 1 HistoricoAgenteNocivo.cdAgenteNocivo"
        strSpInsert = strSpInsert & " From HistoricoAgenteNocivo"
        strSpInsert = strSpInsert & " Where HistoricoAgenteNocivo.cdMatricula = FUN.cdMatricula"
        strSpInsert = strSpInsert & " AND   HistoricoAgenteNocivo.sqContrato = FUN.sqContrato"
        strSpInsert = strSpInsert & " AND   HistoricoAgenteNocivo.dtHistorico = (SELECT MAX(HAN.dtHistorico) FROM HistoricoAgenteNocivo AS HAN"
        strSpInsert = strSpInsert & " WHERE HAN.dtHistorico <= W.dtNBCASP01"
        strSpInsert = strSpInsert & " AND   HAN.cdmatricula = FUN.cdmatricula"
        strSpInsert = strSpInsert & " AND   HAN.sqContrato = FUN.sqContrato))"
        strSpInsert = strSpInsert & " AS cdAgenteNocivo,"
        ' dtGravacao is again the execution time of the INSERT.
        strSpInsert = strSpInsert & " GETDATE()"
        strSpInsert = strSpInsert & " FROM FUNCIONARIO FUN"
        ' A month is generated when its first day lies between DtReintegracao and @dtFOLHA30.
        ' Example: a reintegration on the 1st of a month includes that month. A reintegration on
        ' the 10th starts with the next month, because the 1st of the reintegration month is
        ' before the 10th.
        strSpInsert = strSpInsert & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtReintegracao AND @dtFOLHA30) )"
        ' Only contracts with both dates set, and with rescission before reintegration, qualify.
        ' The main procedure's months end with the rescission month and these begin after the
        ' reintegration date, so the tpRegistro 0 keys of the two procedures do not overlap for
        ' these contracts.
        strSpInsert = strSpInsert & " WHERE FUN.dtRescisao IS NOT NULL"
        strSpInsert = strSpInsert & " AND FUN.DtReintegracao IS NOT NULL"
        strSpInsert = strSpInsert & " AND FUN.dtRescisao < FUN.DtReintegracao"
        ' MONTH compares the month number only. Rescission and reintegration falling in the same
        ' calendar month are excluded, and so are two dates in the same month number of different
        ' years.
        strSpInsert = strSpInsert & " AND MONTH(FUN.dtRescisao) <> MONTH(FUN.DtReintegracao)"
        strSpInsert = strSpInsert & " END"

        ' Only creation is checked; Gera runs the procedure and logs its own failure message.
        If Not supCreateRecordSet(strSpInsert, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            FichaFinanceiraHeader_143169_SP_Insert_Reintegracao = False
        Else
            FichaFinanceiraHeader_143169_SP_Insert_Reintegracao = True
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Fills NULL columns of rows whose month lies within the employment span by looking forward in
    ''' the histories: where the procedures found no record on or before the month, this takes the
    ''' earliest record on or after the month's first day. Seven UPDATEs run in a nested chain:
    ''' cargo, fixed salary from payroll values, salary history, vinculo, grupo funcional, bank and
    ''' cdAgenteNocivo. Each only fills columns still NULL, so it must run before
    ''' Update_Funcionario, whose fallbacks from FUNCIONARIO would otherwise take the same columns.
    ''' A failure raises glbRelatorioCancelado and returns False, which Gera logs.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_Update_Admissao() As Boolean
        ' ATUALIZAÇÃO DA TABELA FICHA FINANCEIRA HEADER - STORED PROCEDURE

        Dim strSQL As String
        Dim strSQL_INICIO As String
        ' Stays False on every early exit. Only the innermost success branch sets True.
        FichaFinanceiraHeader_143169_Update_Admissao = False

        strSQL_INICIO = "UPDATE FichaFinanceiraHeader"

        '' ATUALIZAR CAMPOS DO CARGO BASEADOS NO HISTÓRICO 
        strSQL = strSQL_INICIO
        ' First statement: the cargo columns for rows with cdCargo still NULL.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdCargo = HistoricoCargo.cdCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.cdFuncaoCargo = HistoricoCargo.cdFuncaoCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrNivelCargo = HistoricoCargo.nrNivelCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.cdMotivoCargo = HistoricoCargo.cdMotivo"

        ' FICHAFINANCEIRAHEADER
        strSQL = strSQL & " FROM FichaFinanceiraHeader"

        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

        ' The WORK_NBCASP join keeps months whose first or last day lies between admission and
        ' rescission (or locDataFolha30), the same overlap rule InsertMC uses. Together with
        ' dtCompetencia = W.dtNBCASP01 in the WHERE, each header row is matched to its own month.
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"

        strSQL = strSQL & " INNER JOIN HistoricoCargo ON"
        strSQL = strSQL & " ("
        strSQL = strSQL & " FUN.cdMatricula = HistoricoCargo.cdMatricula And FUN.sqContrato = HistoricoCargo.sqContrato"
        strSQL = strSQL & " AND HistoricoCargo.dtHistorico ="
        ' MIN over dates on or after the month's first day selects the first cargo record from
        ' that month on. Example: if the first HistoricoCargo record is dated the month after
        ' admission, the procedure found nothing by the end of the admission month and left NULL.
        ' This statement supplies that later record for the admission month.
        strSQL = strSQL & " (SELECT MIN(dtHistorico) FROM HistoricoCargo HC"
        strSQL = strSQL & "  WHERE HC.dtHistorico >= W.dtNBCASP01"
        strSQL = strSQL & "    AND HC.cdmatricula = FUN.cdMatricula"
        strSQL = strSQL & "    AND HC.SqContrato = FUN.sqContrato"
        strSQL = strSQL & " ))"

        ' The IS NULL filter leaves untouched every row where the procedure's backward lookup
        ' already found a cargo.
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdCargo IS Null"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        ' Failure ends the function before any salary statement runs.
        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

            glbRelatorioCancelado = True
            Exit Function
        End If

        '' ATUALIZAR CAMPOS DO SALÁRIO COM DADOS DO MOVIMENTO CONTRATO NA DT INICIAL RESCISÃO

        strSQL_INICIO = "Update FichaFinanceiraHeader"
        strSQL = strSQL_INICIO
        ' Second statement: applies to rows without vlsalarioFixo whose month starts before the
        ' contract's first salary history validity. It writes a fixed salary equal to that month's
        ' FICHAFINANCEIRA vlIntegral, zeroes the structure fields and stretches the fixed window
        ' over the whole month. Setting cdEstruturaSalarial to 0 instead of leaving it NULL
        ' removes these rows from the next statement and from Update_Funcionario's structure
        ' fallback, since both select cdEstruturaSalarial IS NULL.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = 0,"
        strSQL = strSQL & "    FichaFinanceiraHeader.cdGrupoFaixaSalarial = 0,"
        strSQL = strSQL & "    FichaFinanceiraHeader.nrSequenciaFaixa = 0,"
        strSQL = strSQL & "    FichaFinanceiraHeader.tpPagamento = 0,"
        strSQL = strSQL & "    FichaFinanceiraHeader.vlSalarioFaixa = 0,"
        strSQL = strSQL & "    FichaFinanceiraHeader.vlSalarioFixo = FF.vlIntegral,"
        ' The fixed window is the month itself, from its first to its last day, because no history
        ' record exists for it.
        strSQL = strSQL & "    FichaFinanceiraHeader.dtInicioFixo = W.dtNBCASP01,"
        strSQL = strSQL & "    FichaFinanceiraHeader.dtFinalFixo = W.dtNBCASP30,"
        strSQL = strSQL & "    FichaFinanceiraHeader.cdMotivoSalario = 0"

        strSQL = strSQL & " FROM FUNCIONARIO FUN"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        strSQL = strSQL & " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = FUN.cdMatricula AND FF.sqContrato = FUN.SqContrato AND FF.dtCompetencia = W.dtNBCASP01 )"

        strSQL = strSQL & " WHERE W.dtNBCASP01 <"
        strSQL = strSQL & "             (SELECT TOP 1"
        ' The subquery takes the contract's oldest non-simulated record (ORDER BY DtHistorico ASC)
        ' and returns the earlier of its two start dates, a NULL salary start counting as
        ' dtValidade. Example: dtValidade on the 1st of June and a salary start on the 15th of May
        ' give the 15th of May, so only months starting before it qualify. A contract with no such
        ' record yields NULL; the comparison is then unknown and no row is updated.
        strSQL = strSQL & "              CASE WHEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) < HS.dtValidade"
        strSQL = strSQL & "                  THEN HS.dtinicioValidadeSalario"
        strSQL = strSQL & "                  Else HS.dtValidade"
        strSQL = strSQL & "              END As dtValidade"
        strSQL = strSQL & "              FROM HistoricoSalarial HS"
        strSQL = strSQL & "              Where HS.cdMatricula = FUN.cdMatricula"
        strSQL = strSQL & "                AND HS.SqContrato = FUN.sqContrato"
        ' Only records with inMovtoFuncao = 0 count as the contract's first salary record, the
        ' same filter the procedures use for their salary lookups.
        strSQL = strSQL & "                AND HS.inMovtoFuncao = 0"
        strSQL = strSQL & "                AND HS.inSimulado = 0"
        strSQL = strSQL & "              ORDER BY DtHistorico ASC"
        strSQL = strSQL & "             )"
        ' Only FICHAFINANCEIRA rows whose cdVerba is listed as cdVerbaDestino for origin 2200 in
        ' VinculoEmpregaticioVerba supply the amount. When several such rows exist for one month,
        ' the value comes from one of them; the amounts are not summed.
        strSQL = strSQL & " AND FF.cdVerba IN (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba Where cdverbaOrigem = 2200)"

        strSQL = strSQL & " AND FichaFinanceiraHeader.cdMatricula = FUN.cdMatricula"
        strSQL = strSQL & " AND FichaFinanceiraHeader.sqContrato = FUN.SqContrato"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = w.dtNBCASP01"
        ' The vlsalarioFixo IS NULL filter keeps fixed salaries the procedure already found from
        ' being replaced by payroll values.
        strSQL = strSQL & " AND FichaFinanceiraHeader.vlsalarioFixo IS NULL"

        ' After a failure the remaining statements do not run.
        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        Else
            '' ATUALIZAR CAMPOS DO SALÁRIO COM DADOS DO HISTÓRICO POR ADMISSÃO + 1
            strSQL = strSQL & " UPDATE FichaFinanceiraHeader"

            ' Third statement: rows still without cdEstruturaSalarial take the salary history
            ' record whose dtGravacao equals the earliest dtGravacao among non-simulated,
            ' inMovtoFuncao = 0 records with DtHistorico on or after the row's month.
            strSQL = strSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = HS.cdEstruturaSalarial,"
            strSQL = strSQL & " FichaFinanceiraHeader.cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial,"
            strSQL = strSQL & " FichaFinanceiraHeader.nrSequenciaFaixa = HS.nrSequenciaFaixa,"
            strSQL = strSQL & " FichaFinanceiraHeader.tpPagamento = HS.tpPagamento,"
            strSQL = strSQL & " FichaFinanceiraHeader.vlSalarioFaixa = HS.vlSalarioFaixa,"
            strSQL = strSQL & " FichaFinanceiraHeader.vlSalarioFixo = HS.VlSalario,"
            strSQL = strSQL & " FichaFinanceiraHeader.vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa,"
            strSQL = strSQL & " FichaFinanceiraHeader.dtInicioFaixa = HS.dtValidade,"
            strSQL = strSQL & " FichaFinanceiraHeader.dtFinalFaixa = HS.dtFinalValidade,"
            strSQL = strSQL & " FichaFinanceiraHeader.vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo,"
            strSQL = strSQL & " FichaFinanceiraHeader.dtInicioFixo = HS.dtInicioValidadeSalario,"
            strSQL = strSQL & " FichaFinanceiraHeader.dtFinalFixo = HS.dtFinalValidadeSalario,"
            strSQL = strSQL & " FichaFinanceiraHeader.nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa,"
            strSQL = strSQL & " FichaFinanceiraHeader.cdMotivoSalario = HS.cdMotivo"

            strSQL = strSQL & " FROM HistoricoSalarial HS"
            strSQL = strSQL & " Where HS.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            strSQL = strSQL & " AND HS.sqContrato = FichaFinanceiraHeader.sqContrato"
            ' The record must also have been recorded on or after the month's first day. A record
            ' entered earlier but effective later does not qualify.
            strSQL = strSQL & " AND HS.dtGravacao >= FichaFinanceiraHeader.dtCompetencia"

            strSQL = strSQL & " AND HS.dtGravacao ="
            ' If two records share that earliest dtGravacao, both join and one of them supplies
            ' the values.
            strSQL = strSQL & " (Select min(dtGravacao) from HistoricoSalarial HS1"
            strSQL = strSQL & " Where HS1.dtHistorico >= FichaFinanceiraHeader.DtCompetencia"
            strSQL = strSQL & " and HS1.cdmatricula = FichaFinanceiraHeader.cdMatricula"
            strSQL = strSQL & " and HS1.SqContrato = FichaFinanceiraHeader.sqContrato"
            strSQL = strSQL & " AND HS1.inMovtoFuncao = 0"
            strSQL = strSQL & " AND HS1.inSimulado = 0"
            strSQL = strSQL & " )"


            ' The row's month must lie between COALESCE(dtinicioValidadeSalario, dtValidade) and
            ' dtValidade. With a NULL salary start, only a month whose first day equals dtValidade
            ' qualifies.
            strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia BETWEEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) AND HS.dtValidade"
            ' Rows zeroed by the second statement carry cdEstruturaSalarial 0 and are therefore
            ' skipped here.
            strSQL = strSQL & " AND FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"

            If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Function
            Else

                '' ATUALIZAR CAMPOS DO VINCULO EMPREGATICIO BASEADOS NO HISTÓRICO 
                strSQL = "UPDATE FichaFinanceiraHeader"
                ' Fourth statement: a NULL cdVinculoEmpregaticio gets the earliest
                ' HistoricoVinculo record starting on or after the month's first day. The
                ' procedure only looked backward, so this covers months before the contract's
                ' first link record.
                strSQL = strSQL & " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = HistoricoVinculo.cdVinculoEmpregaticio"

                strSQL = strSQL & " FROM FichaFinanceiraHeader"

                strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"

                strSQL = strSQL & " INNER JOIN HistoricoVinculo ON"
                strSQL = strSQL & " ("
                strSQL = strSQL & " FUN.cdMatricula = HistoricoVinculo.cdMatricula And FUN.sqContrato = HistoricoVinculo.sqContrato"
                strSQL = strSQL & " AND HistoricoVinculo.dtInicio ="
                strSQL = strSQL & "    (SELECT MIN(dtInicio) FROM HistoricoVinculo HV"
                strSQL = strSQL & "     WHERE HV.dtInicio >= W.dtNBCASP01"
                strSQL = strSQL & "       AND HV.cdmatricula = FUN.cdMatricula"
                strSQL = strSQL & "       AND HV.SqContrato = FUN.sqContrato"
                strSQL = strSQL & "    )"
                strSQL = strSQL & " )"

                ' Rows already filled by the procedure or by an earlier run of this chain keep
                ' their value.
                strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS Null"
                strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    glbRelatorioCancelado = True
                    Exit Function
                Else

                    '' ATUALIZAR CAMPOS DO GRUPO FUNCIONAL BASEADOS NO HISTÓRICO 
                    strSQL = "UPDATE FichaFinanceiraHeader"
                    ' Fifth statement: the same forward lookup for cdGrupoFuncional, using the
                    ' earliest HistoricoGrupoFuncional dtHistorico on or after the month's first
                    ' day.
                    strSQL = strSQL & " SET FichaFinanceiraHeader.cdGrupoFuncional = HistoricoGrupoFuncional.cdGrupoFuncional"

                    strSQL = strSQL & " FROM FichaFinanceiraHeader"

                    strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                    strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"

                    strSQL = strSQL & " INNER JOIN HistoricoGrupoFuncional ON"
                    strSQL = strSQL & " ("
                    strSQL = strSQL & " FUN.cdMatricula = HistoricoGrupoFuncional.cdMatricula And FUN.sqContrato = HistoricoGrupoFuncional.sqContrato"
                    strSQL = strSQL & " AND HistoricoGrupoFuncional.dtHistorico ="
                    strSQL = strSQL & "    (SELECT MIN(dtHistorico) FROM HistoricoGrupoFuncional HGF"
                    strSQL = strSQL & "     WHERE HGF.dtHistorico >= W.dtNBCASP01"
                    strSQL = strSQL & "       AND HGF.cdmatricula = FUN.cdMatricula"
                    strSQL = strSQL & "       AND HGF.sqContrato = FUN.sqContrato"
                    strSQL = strSQL & "    )"
                    strSQL = strSQL & " )"

                    strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdGrupoFuncional Is Null"

                    strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                    If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        glbRelatorioCancelado = True
                        Exit Function
                    Else

                        '' ATUALIZAR CAMPOS DO HISTÓRICO BANCÁRIO 
                        strSQL = "UPDATE FichaFinanceiraHeader"
                        ' Sixth statement: rows with NULL nrBancoCC take all five bank fields
                        ' together from the earliest HistoricoBancario record dated on or after
                        ' the month's first day. This lookup has no tpPensao condition.
                        strSQL = strSQL & " SET FichaFinanceiraHeader.nrBancoCC = HistoricoBancario.nrBancoCC,"
                        strSQL = strSQL & " FichaFinanceiraHeader.nrAgenciaCC = HistoricoBancario.nrAgenciaCC,"
                        strSQL = strSQL & " FichaFinanceiraHeader.nrContaCC = HistoricoBancario.NrContaCorrente,"
                        strSQL = strSQL & " FichaFinanceiraHeader.dgContaCC = HistoricoBancario.DgContaCorrente,"
                        strSQL = strSQL & " FichaFinanceiraHeader.tpContaCC = HistoricoBancario.TpContaCC"

                        strSQL = strSQL & " From FichaFinanceiraHeader"

                        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"

                        strSQL = strSQL & " INNER JOIN HistoricoBancario ON"
                        strSQL = strSQL & " ("
                        strSQL = strSQL & " FUN.cdMatricula = HistoricoBancario.cdMatricula And FUN.sqContrato = HistoricoBancario.sqContrato"
                        strSQL = strSQL & " AND HistoricoBancario.dtHistorico ="
                        strSQL = strSQL & "    (SELECT MIN(dtHistorico) FROM HistoricoBancario HA"
                        strSQL = strSQL & "     Where HA.DtHistorico >= W.dtNBCASP01"
                        strSQL = strSQL & "       AND HA.cdmatricula = FUN.cdMatricula"
                        strSQL = strSQL & "       AND HA.sqContrato = FUN.sqContrato"
                        strSQL = strSQL & "    )"
                        strSQL = strSQL & " )"

                        ' Only nrBancoCC is tested. A row with a bank number but a NULL account
                        ' keeps both as they are.
                        strSQL = strSQL & " Where FichaFinanceiraHeader.nrBancoCC Is Null"
                        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            glbRelatorioCancelado = True
                            Exit Function
                        Else

                            '' ATUALIZAR CAMPOS DO  AGENTE NOCIVO BASEADOS NO HISTÓRICO 
                            strSQL = "UPDATE FichaFinanceiraHeader"
                            ' Seventh statement: a NULL cdAgenteNocivo is filled from
                            ' HistoricoAgenteNocivo.
                            strSQL = strSQL & " SET FichaFinanceiraHeader.cdAgenteNocivo = HistoricoAgenteNocivo.cdAgenteNocivo"

                            strSQL = strSQL & " FROM FichaFinanceiraHeader"

                            strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                            strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"

                            strSQL = strSQL & " INNER JOIN HistoricoAgenteNocivo ON"
                            strSQL = strSQL & " ("
                            strSQL = strSQL & " FUN.cdMatricula = HistoricoAgenteNocivo.cdMatricula And FUN.sqContrato = HistoricoAgenteNocivo.sqContrato"
                            strSQL = strSQL & " AND HistoricoAgenteNocivo.dtHistorico ="
                            ' The MIN subquery has no date bound, so the contract's earliest
                            ' HistoricoAgenteNocivo record is used for every qualifying month,
                            ' whatever that month is.
                            strSQL = strSQL & " (SELECT MIN(dtHistorico) FROM HistoricoAgenteNocivo HA"
                            strSQL = strSQL & " WHERE HA.cdmatricula = FUN.cdMatricula"
                            strSQL = strSQL & " AND HA.sqContrato = FUN.sqContrato"
                            strSQL = strSQL & " )"
                            strSQL = strSQL & " )"

                            strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdAgenteNocivo Is Null"
                            strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                            If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                glbRelatorioCancelado = True
                                Exit Function
                            Else
                                ' Set only when all seven statements succeeded.
                                FichaFinanceiraHeader_143169_Update_Admissao = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Last fallback for the tpRegistro 0 rows: each column group still NULL after the procedures
    ''' and Update_Admissao is filled from the contract's current FUNCIONARIO values. Nine
    ''' statements run in two passes, eighteen in all, each only after the previous succeeded. The
    ''' first pass selects months whose first or last day lies within the employment span. The
    ''' second selects the admission month and the rescission (or locDataFolha30) month. Every
    ''' statement filters on the target column IS NULL, so values taken from histories are never
    ''' replaced.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_Update_Funcionario() As Boolean
        ' ATUALIZAÇÃO DA TABELA FICHA FINANCEIRA HEADER - DADOS GERAIS DA FICHA FINANCEIRA

        Dim strSQL As String
        Dim strSQL_INICIO As String

        ' Stays False unless every one of the eighteen statements succeeds.
        FichaFinanceiraHeader_143169_Update_Funcionario = False

        strSQL_INICIO = "UPDATE FichaFinanceiraHeader"

        '' ATUALIZAR CAMPOS DO CARGO BASEADOS NA FICHA FINANCEIRA 

        strSQL = strSQL_INICIO
        ' Cargo columns come from FUNCIONARIO. cdMotivoCargo is not written in this function and
        ' keeps whatever the histories supplied.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdCargo = FUN.cdCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.cdFuncaoCargo = FUN.cdFuncaoCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrNivelCargo = FUN.nrNivelCargo"

        ' FICHAFINANCEIRAHEADER
        strSQL = strSQL & " FROM FichaFinanceiraHeader "

        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

        ' First-pass month rule, identical to InsertMC and Update_Admissao: the month's first or
        ' last day lies between DtAdmissao and dtRescisao (locDataFolha30 when NULL). The
        ' statements filter on no tpRegistro; Gera runs InsertMC afterwards, so only tpRegistro 0
        ' rows exist here.
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

        ' The IS NULL filter ties each fallback to its column group. Each later statement tests
        ' its own column, not cdCargo.
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdCargo IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        Else

            '' ATUALIZAR CAMPOS DA FILIAL BASEADOS NA FICHA FINANCEIRA
            strSQL = "UPDATE FichaFinanceiraHeader"
            ' A cdFilial still NULL here means sp_FichaFinanceiraHeader found no later 'F'
            ' transfer, so the branch currently in FUNCIONARIO is used for those months.
            strSQL = strSQL & " SET FichaFinanceiraHeader.cdFilial = FUN.CdFilial"

            ' FICHAFINANCEIRAHEADER
            strSQL = strSQL & " FROM FichaFinanceiraHeader "

            strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

            strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

            strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdFilial IS NULL"
            strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

            If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Function
            Else

                '' ATUALIZAR CAMPOS DO LOCAL DE TRABALHO BASEADOS NA FICHA FINANCEIRA
                strSQL = "UPDATE FichaFinanceiraHeader"
                ' The work location falls back to FUN.CdLocal where no later 'L' or 'F' transfer
                ' supplied one.
                strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalTrabalho = FUN.CdLocal"

                ' FICHAFINANCEIRAHEADER
                strSQL = strSQL & " FROM FichaFinanceiraHeader "

                strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

                strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalTrabalho IS NULL"
                strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    glbRelatorioCancelado = True
                    Exit Function
                Else

                    '' ATUALIZAR CAMPOS DO LOCAL DO CONTRACHEQUE BASEADOS NA FICHA FINANCEIRA
                    strSQL = "UPDATE FichaFinanceiraHeader"
                    ' cdLocalContraCheque falls back to FUN.cdLocalCCheque where
                    ' HistoricoLocalContraCheque had no later record.
                    strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalContraCheque = FUN.cdLocalCCheque"

                    ' FICHAFINANCEIRAHEADER
                    strSQL = strSQL & " FROM FichaFinanceiraHeader "

                    strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                    strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

                    strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalContraCheque IS NULL"
                    strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                    If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        glbRelatorioCancelado = True
                        Exit Function
                    Else

                        '' ATUALIZAR CAMPOS DO SALÁRIO BASEADOS NA FICHA FINANCEIRA
                        strSQL = "UPDATE FichaFinanceiraHeader"
                        ' Structure fields come from FUNCIONARIO only where cdEstruturaSalarial is
                        ' still NULL. Rows Update_Admissao set to 0 keep that 0. Salary amounts
                        ' and window dates are not written in this function.
                        strSQL = strSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial,"
                        strSQL = strSQL & " FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial,"
                        strSQL = strSQL & " FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa,"
                        strSQL = strSQL & " FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento"

                        ' FICHAFINANCEIRAHEADER
                        strSQL = strSQL & " FROM FichaFinanceiraHeader "

                        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

                        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"
                        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            glbRelatorioCancelado = True
                            Exit Function
                        Else

                            '' ATUALIZAR CAMPOS DO VINCULO EMPREGATICIO BASEADOS NA FICHA FINANCEIRA
                            strSQL = "UPDATE FichaFinanceiraHeader"
                            ' cdVinculoEmpregaticio falls back to FUNCIONARIO where neither the
                            ' backward nor the forward history lookup found a record.
                            strSQL = strSQL & " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio"

                            ' FICHAFINANCEIRAHEADER
                            strSQL = strSQL & " FROM FichaFinanceiraHeader "

                            strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                            strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

                            strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL"
                            strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                            If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                glbRelatorioCancelado = True
                                Exit Function
                            Else

                                '' ATUALIZAR CAMPOS DO GRUPO FUNCIONAL BASEADOS NA FICHA FINANCEIRA
                                strSQL = "UPDATE FichaFinanceiraHeader"
                                ' cdGrupoFuncional follows the same fallback.
                                strSQL = strSQL & " SET FichaFinanceiraHeader.cdGrupoFuncional = FUN.cdGrupoFuncional"

                                ' FICHAFINANCEIRAHEADER
                                strSQL = strSQL & " FROM FichaFinanceiraHeader "

                                strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                                strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

                                strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdGrupoFuncional IS NULL"
                                strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    glbRelatorioCancelado = True
                                    Exit Function
                                Else

                                    '' ATUALIZAR CAMPOS BANCARIOS BASEADOS NA FICHA FINANCEIRA
                                    strSQL = "UPDATE FichaFinanceiraHeader"
                                    ' Bank fields are mapped from FUNCIONARIO's account columns to
                                    ' the CC columns: nrContaCorrente to nrContaCC and
                                    ' cdTipoContaCorrente to tpContaCC. Only nrBancoCC decides
                                    ' whether a row is updated, and all five columns are then
                                    ' written together.
                                    strSQL = strSQL & " SET FichaFinanceiraHeader.nrBancoCC = FUN.nrBancoContaCorrente,"
                                    strSQL = strSQL & " FichaFinanceiraHeader.nrAgenciaCC = FUN.nrAgenciaContaCorrente,"
                                    strSQL = strSQL & " FichaFinanceiraHeader.nrContaCC = FUN.nrContaCorrente,"
                                    strSQL = strSQL & " FichaFinanceiraHeader.dgContaCC = FUN.dgContaCorrente,"
                                    strSQL = strSQL & " FichaFinanceiraHeader.tpContaCC = FUN.cdTipoContaCorrente"

                                    ' FICHAFINANCEIRAHEADER
                                    strSQL = strSQL & " FROM FichaFinanceiraHeader "

                                    strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                                    strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

                                    strSQL = strSQL & " WHERE FichaFinanceiraHeader.nrBancoCC IS NULL"
                                    strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                    If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                        glbRelatorioCancelado = True
                                        Exit Function
                                    Else

                                        '' ATUALIZAR CAMPOS DO AGENTE NOCIVO BASEADOS NA FICHA FINANCEIRA
                                        strSQL = "UPDATE FichaFinanceiraHeader"
                                        ' cdAgenteNocivo falls back to FUNCIONARIO. This is the
                                        ' last statement of the first pass.
                                        strSQL = strSQL & " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo"

                                        ' FICHAFINANCEIRAHEADER
                                        strSQL = strSQL & " FROM FichaFinanceiraHeader "

                                        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"

                                        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "

                                        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdAgenteNocivo IS NULL"
                                        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01 "

                                        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                            glbRelatorioCancelado = True
                                            Exit Function
                                        Else

                                            '' ATUALIZAÇÃO DOS CAMPOS DO CARGO BASEADOS NA FICHA FINANCEIRA
                                            strSQL = "UPDATE FichaFinanceiraHeader"
                                            ' Second pass: the same nine fallbacks with a
                                            ' different month rule. Example: for a contract
                                            ' admitted on the 5th and rescinded on the 20th of one
                                            ' month, the month's first day precedes admission and
                                            ' its last day follows rescission, so the first pass
                                            ' skipped that row. Here the admission date lies
                                            ' inside the month and the row is filled.
                                            strSQL = strSQL & " SET FichaFinanceiraHeader.cdCargo = FUN.cdCargo,"
                                            strSQL = strSQL & " FichaFinanceiraHeader.cdFuncaoCargo = FUN.cdFuncaoCargo,"
                                            strSQL = strSQL & " FichaFinanceiraHeader.nrNivelCargo = FUN.nrNivelCargo"
                                            strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                            strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                            ' Matches when admission or rescission (locDataFolha30
                                            ' for open contracts) falls inside the month. With
                                            ' dtCompetencia = W.dtNBCASP01, at most those two
                                            ' months per contract are touched, and rows the first
                                            ' pass filled are excluded by IS NULL.
                                            strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                            strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdCargo IS NULL"
                                            strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                            If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                glbRelatorioCancelado = True
                                                Exit Function
                                            Else

                                                '' ATUALIZAÇÃO DOS CAMPOS DA FILIAL BASEADOS NA FICHA FINANCEIRA
                                                strSQL = "UPDATE FichaFinanceiraHeader"
                                                ' cdFilial fallback for the admission and rescission
                                                ' months.
                                                strSQL = strSQL & " SET FichaFinanceiraHeader.cdFilial = FUN.CdFilial"
                                                strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdFilial IS NULL"
                                                strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                                If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                    glbRelatorioCancelado = True
                                                    Exit Function
                                                Else

                                                    '' ATUALIZAÇÃO DOS CAMPOS DO LOCAL DE TRABALHO BASEADOS NA FICHA FINANCEIRA
                                                    strSQL = "UPDATE FichaFinanceiraHeader"
                                                    ' Work location fallback for the same two months.
                                                    strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalTrabalho = FUN.CdLocal"
                                                    strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                    strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                    strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                    strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalTrabalho IS NULL"
                                                    strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                                    If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                        glbRelatorioCancelado = True
                                                        Exit Function
                                                    Else
                                                        '' ATUALIZAÇÃO DOS CAMPOS DO LOCAL DO CONTRACHEQUE BASEADOS NA FICHA FINANCEIRA
                                                        strSQL = "UPDATE FichaFinanceiraHeader"
                                                        ' cdLocalContraCheque fallback for the same two
                                                        ' months.
                                                        strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalContraCheque = FUN.cdLocalCCheque"
                                                        strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalContraCheque IS NULL"
                                                        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                                        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                            glbRelatorioCancelado = True
                                                            Exit Function
                                                        Else
                                                            '' ATUALIZAÇÃO DOS CAMPOS DO SALÁRIO BASEADOS NA FICHA FINANCEIRA
                                                            strSQL = "UPDATE FichaFinanceiraHeader"
                                                            ' Structure fallback for the two months; rows
                                                            ' Update_Admissao set to 0 are again left alone.
                                                            strSQL = strSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial,"
                                                            strSQL = strSQL & " FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial,"
                                                            strSQL = strSQL & " FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa,"
                                                            strSQL = strSQL & " FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento"
                                                            strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                            strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                            strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                            strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"
                                                            strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                                            If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                                glbRelatorioCancelado = True
                                                                Exit Function
                                                            Else
                                                                '' ATUALIZAÇÃO DOS CAMPOS DO VINCULO EMPREGATICIO  BASEADOS NA FICHA FINANCEIRA
                                                                strSQL = "UPDATE FichaFinanceiraHeader"
                                                                ' cdVinculoEmpregaticio fallback for the two months.
                                                                strSQL = strSQL & " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio"
                                                                strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                                strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                                strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                                strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL"
                                                                strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                                                If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                                    glbRelatorioCancelado = True
                                                                    Exit Function
                                                                Else
                                                                    '' ATUALIZAÇÃO DOS CAMPOS DO GRUPO FUNCIONAL BASEADOS NA FICHA FINANCEIRA
                                                                    strSQL = "UPDATE FichaFinanceiraHeader"
                                                                    ' cdGrupoFuncional fallback for the two months.
                                                                    strSQL = strSQL & " SET FichaFinanceiraHeader.cdGrupoFuncional = FUN.cdGrupoFuncional"
                                                                    strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                                    strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                                    strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                                    strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdGrupoFuncional IS NULL"
                                                                    strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                                                    If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                                        glbRelatorioCancelado = True
                                                                        Exit Function
                                                                    Else

                                                                        '' ATUALIZAÇÃO DOS CAMPOS BANCARIOS BASEADOS NA FICHA FINANCEIRA
                                                                        strSQL = "UPDATE FichaFinanceiraHeader"
                                                                        ' Bank fallback for the two months, again decided by
                                                                        ' nrBancoCC alone.
                                                                        strSQL = strSQL & " SET FichaFinanceiraHeader.nrBancoCC = FUN.nrBancoContaCorrente,"
                                                                        strSQL = strSQL & " FichaFinanceiraHeader.nrAgenciaCC = FUN.nrAgenciaContaCorrente,"
                                                                        strSQL = strSQL & " FichaFinanceiraHeader.nrContaCC = FUN.nrContaCorrente,"
                                                                        strSQL = strSQL & " FichaFinanceiraHeader.dgContaCC = FUN.dgContaCorrente,"
                                                                        strSQL = strSQL & " FichaFinanceiraHeader.tpContaCC = FUN.cdTipoContaCorrente"
                                                                        strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                                        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                                        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                                        strSQL = strSQL & " WHERE FichaFinanceiraHeader.nrBancoCC IS NULL"
                                                                        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

                                                                        If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                                            glbRelatorioCancelado = True
                                                                            Exit Function
                                                                        Else
                                                                            '' ATUALIZAÇÃO DOS CAMPOS DO AGENTE NOCIVO BASEADOS NA FICHA FINANCEIRA
                                                                            strSQL = "UPDATE FichaFinanceiraHeader"
                                                                            ' cdAgenteNocivo fallback; the final statement of
                                                                            ' the function.
                                                                            strSQL = strSQL & " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo"
                                                                            strSQL = strSQL & " FROM FichaFinanceiraHeader "
                                                                            strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
                                                                            strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
                                                                            strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdAgenteNocivo IS NULL"
                                                                            strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01 "

                                                                            If Not supCreateRecordSet(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                                                glbRelatorioCancelado = True
                                                                                Exit Function
                                                                            Else
                                                                                ' Reached only after all eighteen statements
                                                                                ' succeeded.
                                                                                FichaFinanceiraHeader_143169_Update_Funcionario = True
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Resets Empresa columns. dtNBCASP, crcNBCASP, dtBloqueioManutencao, crcdtBloqueioManutencao
    ''' and inAtualizaDataBloqueio are each dropped, with the result ignored. The first four are
    ''' then added again as VARCHAR columns when AuditaBaseDados reports them absent, and
    ''' zzzAtualizaDataNBCASP writes fresh values. Dropping first discards any previous content.
    ''' inAtualizaDataBloqueio is dropped and not added back. A failed ADD logs, raises
    ''' glbRelatorioCancelado and returns before the later columns and the date write.
    ''' </summary>
    Private Sub subCriaCampos143169_Empresa()
        'Criar o campo da tabela Empresa

        ' criação do campo no dicionario da base - campo dtNBCASP, crcNBCASP  
        ' Criação do campo na base 

        Dim lstrAtualizaSQL As String

        'DROP COLUMN - EMPRESA - dtNBCASP

        lstrAtualizaSQL = "ALTER TABLE Empresa DROP COLUMN dtNBCASP"
        ' The If has no body, so the DROP is sent only for its effect. A failure, for example when
        ' the column does not exist yet, is ignored so the remaining steps still run.
        If supCreateRecordSet(lstrAtualizaSQL,
                              128,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
        End If

        ' Same ignored DROP for crcNBCASP.
        lstrAtualizaSQL = "ALTER TABLE Empresa DROP COLUMN crcNBCASP"
        If supCreateRecordSet(lstrAtualizaSQL,
                              128,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
        End If


        ' Same for dtBloqueioManutencao, which is added again below.
        lstrAtualizaSQL = "ALTER TABLE Empresa DROP COLUMN dtBloqueioManutencao"
        If supCreateRecordSet(lstrAtualizaSQL,
                              128,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
        End If

        ' Same for crcdtBloqueioManutencao, which is also added again below.
        lstrAtualizaSQL = "ALTER TABLE Empresa DROP COLUMN crcdtBloqueioManutencao"
        If supCreateRecordSet(lstrAtualizaSQL,
                              128,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
        End If

        ' inAtualizaDataBloqueio is dropped here and no statement in this module adds it back.
        lstrAtualizaSQL = "ALTER TABLE Empresa DROP COLUMN inAtualizaDataBloqueio"
        If supCreateRecordSet(lstrAtualizaSQL,
                              128,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
        End If

        ' Each ADD is guarded by AuditaBaseDados, so a DROP that failed while the column existed
        ' leaves the column and its type as they were.
        If Not AuditaBaseDados("GP", "Empresa", "dtBloqueioManutencao", "", 0) Then
            ' The column type is VARCHAR(50), not a date type, so the lock date is kept as text.
            lstrAtualizaSQL = "ALTER TABLE Empresa ADD dtBloqueioManutencao VARCHAR(50) "
            If Not supCreateRecordSet(lstrAtualizaSQL,
                            128,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, lstrAtualizaSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Empresa", "crcdtBloqueioManutencao", "", 0) Then
            ' The crc columns are added as VARCHAR(256).
            lstrAtualizaSQL = "ALTER TABLE Empresa ADD crcdtBloqueioManutencao VARCHAR(256) "
            If Not supCreateRecordSet(lstrAtualizaSQL,
                            128,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, lstrAtualizaSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' The NBCASP pair is added in the same way as the lock pair above.
        If Not AuditaBaseDados("GP", "Empresa", "dtNBCASP", "", 0) Then
            lstrAtualizaSQL = "ALTER TABLE Empresa ADD dtNBCASP VARCHAR(50) "
            If Not supCreateRecordSet(lstrAtualizaSQL,
                            128,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, lstrAtualizaSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Empresa", "crcNBCASP", "", 0) Then
            lstrAtualizaSQL = "ALTER TABLE Empresa ADD crcNBCASP VARCHAR(256) "
            If Not supCreateRecordSet(lstrAtualizaSQL,
                            128,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, lstrAtualizaSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        'atualizar data inicial NBCASP e data bloqueio com a data de competencia folha

        If Not zzzAtualizaDataNBCASP() Then
            ' Reached when zzzAtualizaDataNBCASP returns False. The sub ends normally either way.
            glbRelatorioCancelado = True
        End If


    End Sub

    ''' <summary>
    ''' Reads Empresa.dtFolha and, after raising it to a fixed floor year when it is older, writes
    ''' it through clsHistorico as both the NBCASP start date and the maintenance lock date. Returns
    ''' True only when the read succeeded, the value is a date and both writes succeeded. Every
    ''' failure path writes a line to locFile, raises glbRelatorioCancelado and returns False.
    ''' </summary>
    Private Function zzzAtualizaDataNBCASP() As Boolean

        Dim strSQL As String
        Dim rs As DAORecordset
        Dim locDataFolha As String = ""
        ' Starts False so that each early Exit Function reports failure.
        zzzAtualizaDataNBCASP = False

        ' Empresa is read as a single row here; only the first row is used.
        strSQL = "SELECT dtFolha FROM Empresa"
        If Not supCreateRecordSet(strSQL,
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.Dynaset,
                        glbPlataforma, rs) Then
            VB6FileMethods.FilePrintLine6(locFile, strSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Function
        Else

            ' An empty Empresa has no payroll date to copy, so the function stops instead of
            ' writing a default, closing the recordset first.
            If rs.EOF Then
                VB6FileMethods.FilePrintLine6(locFile, "Não foi possível obter a data de competência da folha.")
                glbRelatorioCancelado = True
                rs.Close()
                Exit Function
            End If

            ' A NULL or non-date dtFolha also stops the function. The check comes before the value
            ' is assigned to the String.
            If Not VB6Methods.IsDate6(rs("dtFolha").Value) Then
                VB6FileMethods.FilePrintLine6(locFile, "Não foi possível obter a data de competência da folha.")
                glbRelatorioCancelado = True
                rs.Close()
                Exit Function
            End If

            ' Stored as text and converted back with CDate below, so the result follows the same
            ' date reading the IsDate6 check accepted.
            locDataFolha = rs("dtFolha").Value
            rs.Close()

            ' The clsHistorico instance is created only after the payroll date has been validated.
            Dim cls As New clsHistorico

            If VB6Methods.IsDate6(locDataFolha) Then
                ' A date whose year is earlier than the fixed floor year is replaced by the first
                ' day of that year. Later dates pass through unchanged, day and month included.
                If Year(CDate(locDataFolha)) < 2013 Then
                    locDataFolha = "01/01/2013"
                End If
            End If

            ' The lock date is written only after the NBCASP date succeeded. If the second write
            ' fails, the first one has already been saved.
            If Not cls.NBCASPData_Grava(locDataFolha) Then
                VB6FileMethods.FilePrintLine6(locFile, "Não foi possível atualizar a data de início da NBCASP.")
                glbRelatorioCancelado = True
                cls = Nothing
                Exit Function
            ElseIf Not cls.DataBloqueio_Grava(locDataFolha) Then
                ' The lock date failed after the NBCASP date was already written; the instance is
                ' released before returning False.
                VB6FileMethods.FilePrintLine6(locFile, "Não foi possível atualizar a data de Bloqueio de manutenção.")
                glbRelatorioCancelado = True
                cls = Nothing
                Exit Function
            End If

            cls = Nothing
        End If

        ' Also reached when the recordset read succeeded and both writes returned True.
        zzzAtualizaDataNBCASP = True

    End Function

    ''' <summary>
    ''' Returns Empresa.dtFolha as a String, or today's date formatted dd/mm/yyyy when the query
    ''' fails or Empresa is empty. UpdateMC reformats the result with Format6 to mm/dd/yyyy, so the
    ''' returned text must be readable as a date by Format6.
    ''' </summary>
    Private Function zzzLeituraDataFolha() As String
        Dim strSQL As String
        Dim rs As DAORecordset

        strSQL = "SELECT dtFolha FROM Empresa"
        ' The default is set first, so every early exit returns a date string.
        zzzLeituraDataFolha = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        If Not supCreateRecordSet(strSQL,
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.Dynaset,
                        glbPlataforma, rs) Then
            Exit Function
        End If

        ' Only the first row is read. An empty table keeps the default, and the recordset is
        ' closed in both cases.
        If Not rs.EOF Then
            zzzLeituraDataFolha = rs("dtFolha").Value
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Drops FichaFinanceiraHeader and recreates it with the 34-column layout that the procedures
    ''' and update functions write. The DROP result is ignored, so a database without the table
    ''' still proceeds to the CREATE. The drop discards all previous header rows, and Gera rebuilds
    ''' them.
    ''' </summary>
    Private Sub subCriaTabela143169_FichaFinanceiraHeader()
        ' DEFINIÇÃO - TK 143169
        ' devido a deadlock no relatório de Folha foi feita a recriação dos campos
        ' na tabela de Ficha Financeira para dropar a tabela e recriar a tabela de FichaFinanceiraHeader
        ' com campos de origem "HistóricoSalarial" de forma a não acessar este histórico

        glbSQL = "DROP TABLE FichaFinanceiraHeader"
        If supCreateRecordSet(glbSQL,
                            640,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
        End If

        ' The CREATE runs only when AuditaBaseDados reports the table missing, which is the normal
        ' case after the DROP. If the DROP failed and the table survived, its existing layout is
        ' kept and no key is added.
        If Not AuditaBaseDados("GP", "FichaFinanceiraHeader", "", "", 0) Then 'NÃO Existe
            ' The column order here need not match the procedures' INSERT lists, because those
            ' name their columns explicitly.
            glbSQL = "CREATE TABLE FichaFinanceiraHeader ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "tpRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NULL,"
            glbSQL = glbSQL & "cdFuncaoCargo VARCHAR(6) NULL,"
            glbSQL = glbSQL & "nrNivelCargo SMALLINT NULL,"
            glbSQL = glbSQL & "cdMotivoCargo SMALLINT NULL,"
            glbSQL = glbSQL & "cdFilial SMALLINT NULL,"
            glbSQL = glbSQL & "cdLocalTrabalho SMALLINT NULL,"
            glbSQL = glbSQL & "cdLocalContraCheque INT NULL,"
            glbSQL = glbSQL & "tpPagamento VARCHAR(1) NULL,"
            glbSQL = glbSQL & "cdEstruturaSalarial SMALLINT NULL,"
            glbSQL = glbSQL & "cdGrupoFaixaSalarial SMALLINT NULL,"
            glbSQL = glbSQL & "nrSequenciaFaixa SMALLINT NULL,"
            glbSQL = glbSQL & "vlSalarioFaixa MONEY NULL,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa Float NULL,"
            glbSQL = glbSQL & "dtInicioFaixa Datetime NULL,"
            glbSQL = glbSQL & "dtFinalFaixa Datetime NULL,"
            glbSQL = glbSQL & "vlSalarioFixo MONEY NULL,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFixo Float NULL,"
            glbSQL = glbSQL & "dtInicioFixo Datetime NULL,"
            glbSQL = glbSQL & "dtFinalFixo Datetime NULL,"
            glbSQL = glbSQL & "cdMotivoSalario SMALLINT NULL,"
            glbSQL = glbSQL & "nrHorasSalarioFaixa SMALLINT NULL,"
            glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT NULL,"
            glbSQL = glbSQL & "cdGrupoFuncional SMALLINT NULL,"
            glbSQL = glbSQL & "nrBancoCC INT NULL,"
            glbSQL = glbSQL & "nrAgenciaCC INT NULL,"
            glbSQL = glbSQL & "nrContaCC VARCHAR(12) NULL,"
            glbSQL = glbSQL & "dgContaCC VARCHAR(2) NULL,"
            glbSQL = glbSQL & "tpContaCC INT NULL,"
            glbSQL = glbSQL & "cdAgenteNocivo SMALLINT NULL,"
            glbSQL = glbSQL & "dtGravacao DATETIME NULL"
            glbSQL = glbSQL & ")"
            ' A failed CREATE is logged and flagged, and the primary key statement is still sent
            ' afterwards.
            If Not supCreateRecordSet(glbSQL,
                                    0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC,
                                    TipoRecordset.Snapshot,
                                    glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The clustered primary key (cdMatricula, sqContrato, dtCompetencia, tpRegistro)
            ' allows one row per contract, month and record type. InsertMC's DELETE and statement
            ' 4's NOT EXISTS and DISTINCT all serve to keep the inserts within this rule.
            glbSQL = "ALTER TABLE FichaFinanceiraHeader WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FichaFinanceiraHeader PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtCompetencia,tpRegistro)"

            If Not supCreateRecordSet(glbSQL,
                                  128,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Drops FichaFinanceiraHeaderSistema and recreates it with the same columns and key as
    ''' FichaFinanceiraHeader; the two layouts are identical column for column. This module only
    ''' creates it empty.
    ''' </summary>
    Private Sub subCriaTabela143169_FichaFinanceiraHeaderSistema()
        ' TK - 143169
        ' CRIAR TABELA NO BANCO DE DADOS
        ' Criação do layout das tabelas que serão resgatadas

        glbSQL = "DROP TABLE FichaFinanceiraHeaderSistema"
        ' The DROP result is ignored, as for the other recreated tables.
        If supCreateRecordSet(glbSQL,
                            640,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
        End If

        ' Created only when AuditaBaseDados reports the table absent after the drop.
        If Not AuditaBaseDados("GP", "FichaFinanceiraHeaderSistema", "", "", 0) Then 'NÃO Existe
            glbSQL = "CREATE TABLE FichaFinanceiraHeaderSistema ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "tpRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NULL,"
            glbSQL = glbSQL & "cdFuncaoCargo VARCHAR(6) NULL,"
            glbSQL = glbSQL & "nrNivelCargo SMALLINT NULL,"
            glbSQL = glbSQL & "cdMotivoCargo SMALLINT NULL,"
            glbSQL = glbSQL & "cdFilial SMALLINT NULL,"
            glbSQL = glbSQL & "cdLocalTrabalho SMALLINT NULL,"
            glbSQL = glbSQL & "cdLocalContraCheque INT NULL,"
            glbSQL = glbSQL & "tpPagamento VARCHAR(1) NULL,"
            glbSQL = glbSQL & "cdEstruturaSalarial SMALLINT NULL,"
            glbSQL = glbSQL & "cdGrupoFaixaSalarial SMALLINT NULL,"
            glbSQL = glbSQL & "nrSequenciaFaixa SMALLINT NULL,"
            glbSQL = glbSQL & "vlSalarioFaixa MONEY NULL,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa Float NULL,"
            glbSQL = glbSQL & "dtInicioFaixa Datetime NULL,"
            glbSQL = glbSQL & "dtFinalFaixa Datetime NULL,"
            glbSQL = glbSQL & "vlSalarioFixo MONEY NULL,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFixo Float NULL,"
            glbSQL = glbSQL & "dtInicioFixo Datetime NULL,"
            glbSQL = glbSQL & "dtFinalFixo Datetime NULL,"
            glbSQL = glbSQL & "cdMotivoSalario SMALLINT NULL,"
            glbSQL = glbSQL & "nrHorasSalarioFaixa SMALLINT NULL,"
            glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT NULL,"
            glbSQL = glbSQL & "cdGrupoFuncional SMALLINT NULL,"
            glbSQL = glbSQL & "nrBancoCC INT NULL,"
            glbSQL = glbSQL & "nrAgenciaCC INT NULL,"
            glbSQL = glbSQL & "nrContaCC VARCHAR(12) NULL,"
            glbSQL = glbSQL & "dgContaCC VARCHAR(2) NULL,"
            glbSQL = glbSQL & "tpContaCC INT NULL,"
            glbSQL = glbSQL & "cdAgenteNocivo SMALLINT NULL,"
            glbSQL = glbSQL & "dtGravacao DATETIME NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordSet(glbSQL,
                                    0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC,
                                    TipoRecordset.Snapshot,
                                    glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The same four-column key as FichaFinanceiraHeader. A failure here returns
            ' immediately, after logging.
            glbSQL = "ALTER TABLE FichaFinanceiraHeaderSistema WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FichaFinanceiraHeaderSistema PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtCompetencia,tpRegistro)"

            If Not supCreateRecordSet(glbSQL,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub

            End If


        End If

    End Sub

    ''' <summary>
    ''' Drops and recreates FichaFinanceiraSistema with value, quantity and hour columns per verba.
    ''' Its seven-column key lets one contract and month hold one row per tpCalculo, sqHabilitacao,
    ''' cdVerba and inRetificacao combination. The table is created empty here.
    ''' </summary>
    Public Sub subCriaTabela143169_FichaFinanceiraSistema()
        ' CRIAR TABELA NO BANCO DE DADOS
        ' Criação do layout das tabelas que serão resgatadas

        glbSQL = "DROP TABLE FichaFinanceiraSistema"
        If supCreateRecordSet(glbSQL,
                            640,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
        End If

        ' Created only when AuditaBaseDados reports the table absent after the ignored DROP.
        If Not AuditaBaseDados("GP", "FichaFinanceiraSistema", "", "", 0) Then 'NÃO Existe
            glbSQL = "CREATE TABLE FichaFinanceiraSistema ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inRetificacao VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "dtPagamento DATETIME NULL,"
            glbSQL = glbSQL & "vlComplemento VARCHAR(8) NULL,"
            glbSQL = glbSQL & "vlBaseCalculo FLOAT NULL,"
            glbSQL = glbSQL & "vlIntegral FLOAT NULL,"
            glbSQL = glbSQL & "vlMensal FLOAT NULL,"
            glbSQL = glbSQL & "qtIntegral MONEY NULL,"
            glbSQL = glbSQL & "qtMensal MONEY NULL,"
            glbSQL = glbSQL & "inGerado VARCHAR(1) NULL,"
            glbSQL = glbSQL & "vlAuxiliar FLOAT NULL,"
            glbSQL = glbSQL & "qtHorasIntegral FLOAT NULL,"
            glbSQL = glbSQL & "qtHorasMensal FLOAT NULL,"
            glbSQL = glbSQL & "InHabilitadoMovto VARCHAR(50) NULL,"
            glbSQL = glbSQL & "vlMedia FLOAT NULL,"
            glbSQL = glbSQL & "dtGravacao DATETIME NULL"
            glbSQL = glbSQL & ")"
            ' A failed CREATE is logged and flagged; the key statement is still attempted.
            If Not supCreateRecordSet(glbSQL,
                                    0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC,
                                    TipoRecordset.Snapshot,
                                    glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' inRetificacao, a one-character NOT NULL column, is part of the key, so an original
            ' and a rectified entry of the same verba can coexist.
            glbSQL = "ALTER TABLE FichaFinanceiraSistema WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FichaFinanceiraSistema PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,inRetificacao)"

            If Not supCreateRecordSet(glbSQL,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub

            End If

        End If


    End Sub

    ''' <summary>
    ''' Rebuilds FichaFinanceiraHeader from start to finish, in a fixed order.
    ''' HistoricoLocalContraCheque must exist before the main procedure reads it.
    ''' locDataFolha01/locDataFolha30 must be set before the update functions format them.
    ''' WORK_NBCASP must be filled before anything joins on it. The tpRegistro 0 rows must exist
    ''' before Update_Admissao and Update_Funcionario fill them. InsertMC and UpdateMC then handle
    ''' the tpRegistro 1 rows. Any failure logs to locFile, raises glbRelatorioCancelado and
    ''' returns.
    ''' </summary>
    Public Sub FichaFinanceiraHeader_143169_Gera()
        ' GERAÇÃO DOS DADOS DA FICHA FINANCEIRA HEADER A PARTIR DAS TABELAS DE MOVIMENTAÇÃO E HISTÓRICOS

        Dim strSQL As String = ""
        ' Holds the Empresa read used for the month bounds.
        Dim rs As DAORecordset

        ' Creates HistoricoLocalContraCheque when missing; the procedure built below reads it.
        If Not FichaFInanceiraHeader_HistoricoLocalContraCheque() Then
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' dtFolha is read here once for the VB-side month bounds. The procedures read it again
        ' themselves when executed.
        strSQL = "Select dtFolha From Empresa"

        If Not supCreateRecordSet(strSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Dynaset,
                              glbPlataforma, rs) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na leitura da Empresa")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' The first row is used without an EOF check, so Empresa must contain a row.
        ' zzzAtualizaDataNBCASP, earlier in the upgrade, already logs a message when it is empty.
        locDataFolha01 = rs("dtFolha").Value
        ' Example: a dtFolha on the 1st of March plus one month gives the 1st of April, and minus
        ' one day gives the 31st of March. DateAdd6 works on the raw field value, so a dtFolha
        ' that is not a first day moves the bound: the 31st of January gives the 27th or 28th of
        ' February.
        locDataFolha30 = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, rs("dtFolha").Value))
        rs.Close()


        ' GERAÇÃO DOS DADOS DAS COMPETENCIAS  - TABELA WORK_NBCASP

        If Not FichaFinanceiraHeader_143169_SP_WORK_NBCASP() Then
            ' WORK_NBCASP could not be built. Every later join depends on its month rows, so
            ' nothing else runs.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na criação da tabela WORK_NBCASP")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' GERAÇÃO DA FICHA FINANCEIRA HEADER 

        If Not AuditaBaseDados("GP", "FichaFinanceiraHeader", "", "", 0) Then 'NÃO Existe
            ' Reached when FichaFinanceiraHeader is missing, for example when its CREATE failed
            ' earlier in the upgrade.
            VB6FileMethods.FilePrintLine6(locFile, "Tabela FichaFinanceiraHeader inexistente.")
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' Clears all rows, tpRegistro 0 and 1, so that the procedures can insert without key
        ' collisions on a rerun.
        strSQL = "DELETE FROM FichaFinanceiraHeader"
        If Not supCreateRecordSet(strSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, strSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' Creation and execution are separate calls, because CREATE PROCEDURE must start its own
        ' batch.
        If Not FichaFinanceiraHeader_143169_SP_Insert() Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na criação da stored procedure FichaFinanceiraHeader")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If
        ' Runs the main insert. Its rows are the base that every later step fills or extends.
        strSQL = "EXEC sp_FichaFinanceiraHeader"
        If Not supCreateRecordSet(strSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na criação da stored procedure FichaFinanceiraHeader")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If


        ' INCLUSÃO DOS REINTEGRADOS NO FICHAFINANCEIRAHEADER

        If Not FichaFinanceiraHeader_143169_SP_Insert_Reintegracao() Then
            ' The reintegration procedure is created only after the main one ran, and it adds rows
            ' for months that procedure did not generate.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na criação da stored procedure FichaFinanceiraHeader Reintegrados")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If
        ' Executed second, so the main procedure's rows are already present. The two sets of keys
        ' do not overlap for reintegrated contracts.
        strSQL = "EXEC sp_FichaFinanceiraHeader_Reintegracao"
        If Not supCreateRecordSet(strSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na execução da stored procedure FichaFinanceiraHeader Reintegrados")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' Update_Admissao runs before Update_Funcionario. Both fill only NULL columns, so the
        ' history values written first take precedence over FUNCIONARIO's current values.
        If Not FichaFinanceiraHeader_143169_Update_Admissao() Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na atualização da FichaFinanceiraHeader Admitidos")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        If Not FichaFinanceiraHeader_143169_Update_Funcionario() Then
            ' Update_Funcionario's fallbacks close the remaining NULL gaps of the tpRegistro 0
            ' rows.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na atualização da FichaFinanceiraHeader Funcionario")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' FICHA FINANCEIRA A PARTIR DO MOVIMENTO CONTRATO - ALTERAÇÕES

        If Not FichaFinanceiraHeader_143169_InsertMC() Then
            ' InsertMC and UpdateMC come after the two fallback functions. Those functions do not
            ' filter on tpRegistro, and running them first means they see only tpRegistro 0 rows.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro FichaFinanceiraHeader a partir do Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' UpdateMC relies on the tpRegistro 1 rows InsertMC just wrote and on locDataFolha30 set
        ' above.
        If Not FichaFinanceiraHeader_143169_UpdateMC() Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro FichaFinanceiraHeader atualizando Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If


        ' The temporary procedures are dropped with results ignored. After a run that exited early
        ' they remain in the database, and the next run's create functions drop them before
        ' recreating.
        strSQL = "DROP PROCEDURE sp_WORK_NBCASP"
        supCreateRecordSet(strSQL,
                           640,
                           glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC,
                           TipoRecordset.Snapshot,
                           glbPlataforma)

        ' The main procedure is dropped; the rows it inserted stay in FichaFinanceiraHeader.
        strSQL = "DROP PROCEDURE sp_FichaFinanceiraHeader"
        supCreateRecordSet(strSQL,
                           640,
                           glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC,
                           TipoRecordset.Snapshot,
                           glbPlataforma)

        ' The reintegration procedure is dropped in the same way.
        strSQL = "DROP PROCEDURE sp_FichaFinanceiraHeader_Reintegracao"
        supCreateRecordSet(strSQL,
                           640,
                           glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC,
                           TipoRecordset.Snapshot,
                           glbPlataforma)


    End Sub

    ''' <summary>
    ''' Ensures HistoricoLocalContraCheque exists, creating it with a clustered key on (cdMatricula,
    ''' sqContrato, DtCompetencia) when AuditaBaseDados reports it missing. An existing table and
    ''' its rows are left as they are. Returns True when the table already existed or when both
    ''' statements succeeded.
    ''' </summary>
    Private Function FichaFInanceiraHeader_HistoricoLocalContraCheque() As Boolean
        ' CRIAÇÃO DA TABELA DE HISTÓRICO DE LOCAL DE CONTRACHEQUE

        FichaFInanceiraHeader_HistoricoLocalContraCheque = False

        If Not AuditaBaseDados("GP", "HistoricoLocalContraCheque", " ", " ", 0) Then 'NÃO Existe
            glbSQL = "CREATE TABLE HistoricoLocalContraCheque ("
            glbSQL = glbSQL & "cdMatricula INTEGER NOT NULL ,"
            glbSQL = glbSQL & "SqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "DtCompetencia DateTime NOT NULL ,"
            glbSQL = glbSQL & "CdLocalAnt INT NOT NULL)"
            ' A failed CREATE stops the function before the key statement, and Gera then stops the
            ' rebuild.
            If Not supCreateRecordSet(glbSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

            'CRIAÇÃO DA PRIMARY KEY
            glbSQL = "ALTER TABLE HistoricoLocalContraCheque WITH NOCHECK ADD"
            ' The key allows one previous-location record per contract and competence date, which
            ' the procedures' MIN(DtCompetencia) lookup relies on to find a single row.
            glbSQL = glbSQL & " CONSTRAINT PK_HistoricoLocalContraCheque PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula,sqContrato,DtCompetencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordSet(glbSQL,
                                  512,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

        End If

        FichaFInanceiraHeader_HistoricoLocalContraCheque = True

    End Function

    ''' <summary>
    ''' Prepares WORK_NBCASP, one row per calendar month holding its first day (dtNBCASP01) and last
    ''' day (dtNBCASP30); every INSERT and UPDATE of the header rebuild joins on it. The table is
    ''' created with a key on dtNBCASP01 when missing, or emptied when present. A stored procedure
    ''' is then recreated and executed to fill it. Returns False without logging when the procedure
    ''' cannot be created or run; Gera logs that case.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_SP_WORK_NBCASP() As Boolean
        ' TK - 143169 

        ' CRIAÇÃO DA TABELA COM AS DATAS DE INICIO E FIM NBCASP

        ' Tabela de Work_NBCASP - tabela de trabalho para apuração de informações efetuada no financeiro
        ' com base na transferência, reintegração e relação de trabalho ou vinculo empregaticio
        ' utilizada pela rotina "FichaFinanceiraHeader_Gera"


        Dim strSQL As String
        Dim strSPDROP As String

        Dim strSpUpdate_Sql As String

        ' Stays False on each failure path.
        FichaFinanceiraHeader_143169_SP_WORK_NBCASP = False

        ' For an existing table the rows are deleted rather than the table dropped, so its layout
        ' and key stay and only the month rows are regenerated.
        If Not AuditaBaseDados("GP", "WORK_NBCASP", "", "", 0) Then

            ' Both columns are NOT NULL; every row the procedure inserts supplies both ends of a
            ' month.
            strSQL = "CREATE TABLE WORK_NBCASP ("
            strSQL = strSQL & "dtNBCASP01 DATETIME NOT NULL,"
            strSQL = strSQL & "dtNBCASP30 DATETIME NOT NULL"
            strSQL = strSQL & ")"

            If Not supCreateRecordSet(strSQL,
                                  512,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

            strSQL = "ALTER TABLE WORK_NBCASP WITH NOCHECK ADD"
            strSQL = strSQL & " CONSTRAINT PK_WORK_NBCASP PRIMARY KEY CLUSTERED"
            ' One row per month start. The procedure inserts each first day once, so it never
            ' collides with itself on the emptied table.
            strSQL = strSQL & " (dtNBCASP01)"
            If Not supCreateRecordSet(strSQL,
                                640,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

        Else

            ' Emptying first lets the procedure insert the full month list again without key
            ' violations.
            strSQL = "DELETE FROM WORK_NBCASP"
            If Not supCreateRecordSet(strSQL,
                              640,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

        End If

        'STORED PROCEDURE

        strSPDROP = "DROP PROCEDURE sp_WORK_NBCASP"

        ' Result ignored: the procedure may not exist yet, or may remain from an interrupted run.
        supCreateRecordSet(strSPDROP, 640, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.Snapshot, glbPlataforma)

        strSpUpdate_Sql = "CREATE PROCEDURE sp_WORK_NBCASP "
        strSpUpdate_Sql = strSpUpdate_Sql & " AS"
        strSpUpdate_Sql = strSpUpdate_Sql & " BEGIN"
        ' The three variables hold the loop's current first day, its end bound and the current
        ' month's last day.
        strSpUpdate_Sql = strSpUpdate_Sql & "      DECLARE @DATA_INICIAL DATETIME,"
        strSpUpdate_Sql = strSpUpdate_Sql & "              @DATA_FINAL DATETIME,"
        strSpUpdate_Sql = strSpUpdate_Sql & "              @DATA_Ultimodiames DATETIME"
        ' Both loop bounds are fixed in the procedure text. Every month from the start bound's
        ' month through the end bound's month gets a row. A payroll month beyond the end bound has
        ' none, so every join on WORK_NBCASP finds nothing for it.
        strSpUpdate_Sql = strSpUpdate_Sql & "      SET @DATA_INICIAL = '1900-01-01 00:00:00.000'"
        strSpUpdate_Sql = strSpUpdate_Sql & "      SET @DATA_FINAL = '2020-12-31 23:59:59.000'"
        ' Each iteration handles one month. Its last day is the start plus one month minus one
        ' day, so a start on the 1st of February gives the 28th or 29th of February. The start
        ' bound is a first day, and adding one month to a first day gives a first day, so every
        ' dtNBCASP01 is a first day.
        strSpUpdate_Sql = strSpUpdate_Sql & "      WHILE @DATA_INICIAL <= @DATA_FINAL"
        strSpUpdate_Sql = strSpUpdate_Sql & "      BEGIN"
        ' Each month's INSERT runs in its own transaction, committed before the loop advances.
        strSpUpdate_Sql = strSpUpdate_Sql & "         BEGIN TRANSACTION"
        strSpUpdate_Sql = strSpUpdate_Sql & "               SET @DATA_Ultimodiames = DATEADD(MM, 1, @DATA_INICIAL)"
        strSpUpdate_Sql = strSpUpdate_Sql & "               SET @DATA_Ultimodiames = DATEADD(DD, -1, @DATA_Ultimodiames)"
        strSpUpdate_Sql = strSpUpdate_Sql & "         BEGIN"
        strSpUpdate_Sql = strSpUpdate_Sql & "            INSERT INTO WORK_NBCASP"
        strSpUpdate_Sql = strSpUpdate_Sql & "                     (dtNBCASP01,dtNBCASP30)"
        strSpUpdate_Sql = strSpUpdate_Sql & "             VALUES"
        strSpUpdate_Sql = strSpUpdate_Sql & "                  ("
        strSpUpdate_Sql = strSpUpdate_Sql & "                  @DATA_INICIAL,"
        strSpUpdate_Sql = strSpUpdate_Sql & "                  @DATA_Ultimodiames"
        strSpUpdate_Sql = strSpUpdate_Sql & "                  )"
        strSpUpdate_Sql = strSpUpdate_Sql & "         End"

        strSpUpdate_Sql = strSpUpdate_Sql & "         COMMIT TRANSACTION"
        ' Advancing by whole months from a first day keeps each following start on the 1st.
        strSpUpdate_Sql = strSpUpdate_Sql & "         SET   @DATA_INICIAL = DATEADD(MM, 1, @DATA_INICIAL)"
        strSpUpdate_Sql = strSpUpdate_Sql & "      End"
        strSpUpdate_Sql = strSpUpdate_Sql & " End"


        ' The CREATE is sent on its own, because CREATE PROCEDURE must begin its batch.
        If Not supCreateRecordSet(strSpUpdate_Sql, _
                              512, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, glbPlataforma) Then
            FichaFinanceiraHeader_143169_SP_WORK_NBCASP = False
        Else

            ' EXEC runs only after the CREATE succeeded, and the function returns True only when
            ' both did. Gera drops the procedure at the end of a complete run, and the rows it
            ' inserted stay.
            strSQL = "EXEC sp_WORK_NBCASP"

            If Not supCreateRecordSet(strSQL,
                                  512,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then
                FichaFinanceiraHeader_143169_SP_WORK_NBCASP = False
            Else
                FichaFinanceiraHeader_143169_SP_WORK_NBCASP = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Drops and recreates MovimentoFuncaoSistema, with function movement columns keyed by
    ''' (cdMatricula, sqContrato, dtCompetencia, dtInicio). One contract can therefore hold several
    ''' movements per competence month when they start on different dates. The table is created
    ''' empty here.
    ''' </summary>
    Private Sub subCriaTabela143169_MovimentoFuncaoSistema()
        ' TK - 143169
        ' CRIAR TABELA NO BANCO DE DADOS
        ' Criação do layout das tabelas que serão resgatadas

        glbSQL = "DROP TABLE MovimentoFuncaoSistema"

        ' The DROP result is ignored, as for the other recreated tables.
        If supCreateRecordSet(glbSQL,
                            640,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Snapshot,
                            glbPlataforma) Then
        End If

        ' Created only when AuditaBaseDados reports the table absent after the drop.
        If Not AuditaBaseDados("GP", "MovimentoFuncaoSistema", "", "", 0) Then 'NÃO Existe
            glbSQL = "CREATE TABLE MovimentoFuncaoSistema ("
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "dtInicio DATETIME NOT NULL,"
            glbSQL = glbSQL & "dtFim DATETIME NULL,"
            glbSQL = glbSQL & "cdFuncao SMALLINT NULL,"
            glbSQL = glbSQL & "vlSalario FLOAT NULL,"
            glbSQL = glbSQL & "vlSalarioAnterior FLOAT NULL,"
            glbSQL = glbSQL & "cdMotivo SMALLINT NULL,"
            glbSQL = glbSQL & "tpPagamentoFuncao VARCHAR(1) NULL,"
            glbSQL = glbSQL & "cdSituacaoContrato SMALLINT NULL,"
            glbSQL = glbSQL & "cdMatriculaTitular INT NULL,"
            glbSQL = glbSQL & "sqContratoTitular SMALLINT  NULL,"
            glbSQL = glbSQL & "inAvaliação VARCHAR(1) NULL,"
            glbSQL = glbSQL & "nrNivelCargo SMALLINT NULL,"
            glbSQL = glbSQL & "inSomenteBaseTpoServ VARCHAR(1) NULL,"
            glbSQL = glbSQL & "cdTipoFerias SMALLINT NULL,"
            glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT NULL,"
            glbSQL = glbSQL & "cdFundoPrevidencia SMALLINT NULL,"
            glbSQL = glbSQL & "nrInscricaoFundoPrev FLOAT NULL,"
            glbSQL = glbSQL & "dtinicioFundoPrev DATETIME NULL,"
            glbSQL = glbSQL & "dtFimFundoPrev DATETIME  NULL,"
            glbSQL = glbSQL & "cdEstruturaSalarial SMALLINT NULL,"
            glbSQL = glbSQL & "cdFuncaoCargo VARCHAR(6) NULL,"
            glbSQL = glbSQL & "cdGrupoFaixaSalarial SMALLINT NULL,"
            glbSQL = glbSQL & "cdLocal SMALLINT NULL,"
            glbSQL = glbSQL & "nrSequenciaFaixa SMALLINT NULL,"
            glbSQL = glbSQL & "nrSequenciaFaixaLimite SMALLINT NULL,"
            glbSQL = glbSQL & "sqVaga SMALLINT  NULL,"
            glbSQL = glbSQL & "dtGravacao DATETIME NULL"
            glbSQL = glbSQL & ")"
            ' A failed CREATE is logged and flagged; the key statement is still sent.
            If Not supCreateRecordSet(glbSQL,
                                512,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' dtFim is nullable and not part of the key. Only the start date separates movements
            ' of one month.
            glbSQL = "ALTER TABLE MovimentoFuncaoSistema WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_MovimentoFuncaoSistema PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtCompetencia,dtInicio)"

            If Not supCreateRecordSet(glbSQL,
                                  640,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot,
                                  glbPlataforma) Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
