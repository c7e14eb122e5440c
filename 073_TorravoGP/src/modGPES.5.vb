' Fills NULL columns of FichaFinanceiraHeader with values from the FUNCIONARIO row that has the
' same cdMatricula and sqContrato. Only headers whose dtCompetencia equals the dtNBCASP01 of a
' WORK_NBCASP row in which that contract was active are touched. The single function runs nine
' column-group UPDATE statements twice, each pass with a different date-overlap join, and stops at
' the first statement that fails. Each statement skips rows whose guard column already holds a
' value, so the second pass only reaches rows the first pass left empty. The module-level
' locDataFolha30 must be set before the call because it stands in for a missing dtRescisao.
' glbRelatorioCancelado is raised on failure so the caller can see it.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.FuncoesVB
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.Formularios

Partial Public Module modGPES

    ''' <summary>
    ''' Returns True only when all eighteen statements succeed. On the first failure it stops,
    ''' leaving the later statements unexecuted, and nothing in this function undoes the updates
    ''' that earlier statements already applied.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_Update_Funcionario() As Boolean

        Dim strSQL As String

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' The result starts as False so that every early Exit Function below reports failure
        ' without setting it again.
        FichaFinanceiraHeader_143169_Update_Funcionario = False

        ' The three columns are written together, but the WHERE clause tests only cdCargo. If
        ' cdCargo is NULL, cdFuncaoCargo and nrNivelCargo are replaced by FUN's values even when
        ' they already held something.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdCargo = FUN.cdCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.cdFuncaoCargo = FUN.cdFuncaoCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrNivelCargo = FUN.nrNivelCargo"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        ' Matching on both cdMatricula and sqContrato means that when one cdMatricula has several
        ' contracts, each header receives the data of its own contract.
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        ' In the first pass a WORK_NBCASP row qualifies when its dtNBCASP01 or its dtNBCASP30
        ' falls inside the contract span from DtAdmissao to dtRescisao. A NULL dtRescisao is
        ' treated as ending on locDataFolha30, which is embedded as a #-delimited literal in
        ' mm/dd/yyyy order. Example: period from day 1 to day 30, admission on day 10, no
        ' dtRescisao, locDataFolha30 on day 30. Day 30 lies inside the span 10–30, so the row
        ' matches.
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        ' This guard is what makes the statement safe to run again. Rows where cdCargo is already
        ' filled are left alone, and rerunning the function changes only rows that are still
        ' empty.
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdCargo IS NULL"
        ' Each header is tied to one period. dtCompetencia must equal that period's dtNBCASP01, so
        ' headers whose dtCompetencia matches no WORK_NBCASP start date are never changed by this
        ' function.
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        ' Every statement is run through supCreateRecordset with the same connection arguments. A
        ' False result is treated as a failed statement and ends the function.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ' The global flag tells the caller that the run was cancelled. The function's own
            ' False result carries the same outcome.
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' strSQL is rebuilt from scratch for each statement. The joins and the period filter
        ' repeat the first statement, and only the SET list and the guard column differ.
        strSQL = "UPDATE FichaFinanceiraHeader"
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdFilial = FUN.CdFilial"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        ' cdFilial acts as its own guard, so this statement is independent of whether the cdCargo
        ' group was filled just before.
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdFilial IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' The source column is CdLocal while the target is cdLocalTrabalho, so a rename on either
        ' side has to be mirrored here.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalTrabalho = FUN.CdLocal"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalTrabalho IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' The source column cdLocalCCheque feeds the differently named cdLocalContraCheque.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalContraCheque = FUN.cdLocalCCheque"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalContraCheque IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' Four columns, including tpPagamento, are written under a guard on cdEstruturaSalarial
        ' alone. A header with a NULL cdEstruturaSalarial gets all four replaced, and a header
        ' with it set gets none, even if tpPagamento is NULL.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial,"
        strSQL = strSQL & " FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa,"
        strSQL = strSQL & " FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' This is a single-column group, guarded by the same column it fills.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' This is a single-column group, guarded by the same column it fills.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdGrupoFuncional = FUN.cdGrupoFuncional"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdGrupoFuncional IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' The five account columns are copied from differently named FUN columns and are guarded
        ' only by nrBancoCC. Agency, number, digit and type are filled only when the bank column
        ' is NULL.
        strSQL = strSQL & " SET FichaFinanceiraHeader.nrBancoCC = FUN.nrBancoContaCorrente,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrAgenciaCC = FUN.nrAgenciaContaCorrente,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrContaCC = FUN.nrContaCorrente,"
        strSQL = strSQL & " FichaFinanceiraHeader.dgContaCC = FUN.dgContaCorrente,"
        strSQL = strSQL & " FichaFinanceiraHeader.tpContaCC = FUN.cdTipoContaCorrente"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.nrBancoCC IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' This is the last statement of the first pass. Its WHERE clause ends with an extra space,
        ' which does not change the statement.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdAgenteNocivo IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01 "

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' The second pass repeats the nine groups in the same order with a different overlap test.
        ' Both passes copy from the same FUN row, so the value written does not depend on which
        ' pass reaches a row first.
        strSQL = "UPDATE FichaFinanceiraHeader"
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdCargo = FUN.cdCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.cdFuncaoCargo = FUN.cdFuncaoCargo,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrNivelCargo = FUN.nrNivelCargo"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        ' In the second pass a period qualifies when DtAdmissao, or dtRescisao (locDataFolha30 if
        ' NULL), falls between dtNBCASP01 and dtNBCASP30. Example: period from day 1 to day 30,
        ' admission on day 10, rescission on day 20. Neither day 1 nor day 30 lies in 10–20, so
        ' the first pass misses the row, but day 10 lies in 1–30, so it matches here. Together the
        ' two tests match every period that overlaps the contract.
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdCargo IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' As in the first pass, the filial column guards only itself.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdFilial = FUN.CdFilial"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdFilial IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' The same CdLocal-to-cdLocalTrabalho mapping is used as in the first pass, and a change
        ' to one should be repeated in the other.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalTrabalho = FUN.CdLocal"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalTrabalho IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' This repeats the cdLocalCCheque mapping with the second-pass join.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdLocalContraCheque = FUN.cdLocalCCheque"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdLocalContraCheque IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' The same four-column group is again guarded only by cdEstruturaSalarial. Rows filled in
        ' the first pass are excluded because that column is no longer NULL.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial,"
        strSQL = strSQL & " FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial,"
        strSQL = strSQL & " FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa,"
        strSQL = strSQL & " FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' Only headers still missing cdVinculoEmpregaticio after the first pass are reached.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' Only headers still missing cdGrupoFuncional after the first pass are reached.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdGrupoFuncional = FUN.cdGrupoFuncional"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdGrupoFuncional IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' The account group is again guarded only by nrBancoCC, so its five columns stay together
        ' as in the first pass.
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

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        strSQL = "UPDATE FichaFinanceiraHeader"
        ' This is the final statement. Once it succeeds, every group has been tried under both
        ' overlap tests.
        strSQL = strSQL & " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo"
        strSQL = strSQL & " FROM FichaFinanceiraHeader "
        strSQL = strSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        strSQL = strSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        strSQL = strSQL & " WHERE FichaFinanceiraHeader.cdAgenteNocivo IS NULL"
        strSQL = strSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01 "

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' This line is reached only after all eighteen statements have succeeded, and
        ' glbRelatorioCancelado is not touched on this path.
        FichaFinanceiraHeader_143169_Update_Funcionario = True

    End Function

End Module
