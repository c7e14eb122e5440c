' Fills null attribute columns of FichaFinanceiraHeader rows with the current values from the
' matching FUNCIONARIO row. It only touches rows whose competency date starts a period listed in
' WORK_NBCASP. The single function runs eighteen UPDATE statements through supCreateRecordset, in
' two passes of nine that use the same column groups but different date-overlap tests between the
' employee's admission-to-termination span and the WORK_NBCASP period. Every statement embeds
' locDataFolha30, which is not declared in this function, as the end date for employees with no
' termination date, so it must be set before the call. The first failed statement sets
' glbRelatorioCancelado and ends the function with False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Math
Imports VBLibrary.VB6File
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUERRO
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUCLIPBOARD
Imports GP.Comum.NBCASP

Imports SUTempWork
Imports System.Threading.Thread

Partial Public Module modGPES

    ''' <summary>
    ''' Runs the two passes in a fixed order: the nine "period date inside employment span" updates
    ''' first, then the nine "employment date inside period" updates. Because every statement only
    ''' writes where its guard column is still null, the second pass only fills header rows the
    ''' first pass left untouched. For example, an employee admitted 5 April and terminated 20
    ''' April, against a WORK_NBCASP row of 1 April to 30 April, fails the first test: neither 1
    ''' April nor 30 April lies in 5–20 April. The second pass catches it because 5 April lies in
    ''' 1–30 April.
    ''' </summary>
    Private Function VI_FichaFinanceiraHeader_Update_Funcionario() As Boolean

        ' Reused for each statement; every block rebuilds it from scratch by assigning the UPDATE
        ' keyword first, so no text carries over between statements.
        Dim locSQL As String

        ' Starts as False so that every early Exit Function below reports failure without setting
        ' the return value again.
        VI_FichaFinanceiraHeader_Update_Funcionario = False

        ' First pass, cargo group: cdCargo, cdFuncaoCargo and nrNivelCargo are copied together,
        ' but only cdCargo is tested for null. A row with cdCargo filled and cdFuncaoCargo null is
        ' left as it is.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdCargo = FUN.cdCargo,"
        locSQL = locSQL & " FichaFinanceiraHeader.cdFuncaoCargo = FUN.cdFuncaoCargo,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrNivelCargo = FUN.nrNivelCargo"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        ' The employee is matched on both cdMatricula and sqContrato, so each contract of the same
        ' registration number feeds only its own header rows.
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        ' First-pass overlap test: the WORK_NBCASP period matches when its start (dtNBCASP01) or
        ' its end (dtNBCASP30) falls between admission and termination. A null dtRescisao is
        ' replaced by locDataFolha30, written as a #mm/dd/yyyy# literal, so a still-employed
        ' person is treated as employed up to that date. Example: admitted 15 March, no
        ' termination, locDataFolha30 of 30 April; a period of 1–30 April matches because 1 April
        ' lies in 15 March–30 April.
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        ' The null guard makes the statement fill-only. Values already stored in the header are
        ' never overwritten, and running the function again changes nothing for rows already
        ' filled.
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdCargo IS NULL"
        ' Ties each header row to the WORK_NBCASP row whose period starts on the header's
        ' competency date. Headers for competencies absent from WORK_NBCASP are not updated by any
        ' statement in this function.
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        ' supCreateRecordset is used here only to execute the UPDATE; its Boolean result is the
        ' sole success check. Statements that already ran before a failure are not undone by this
        ' function.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            ' Flags the wider run as cancelled in the shared global before leaving, so callers can
            ' stop even if they ignore the False return value.
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' cdFilial is copied alone and guarded by its own null test, so it is filled independently
        ' of the cargo group above.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdFilial = FUN.CdFilial"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdFilial IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Work location comes from FUN.CdLocal; the source and target column names differ, which
        ' matters when adding or renaming columns.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdLocalTrabalho = FUN.CdLocal"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdLocalTrabalho IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Same pattern for the pay-slip location, read from FUN.cdLocalCCheque.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdLocalContraCheque = FUN.cdLocalCCheque"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdLocalContraCheque IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Salary group: cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa and
        ' tpPagamento are written together. Only cdEstruturaSalarial is tested, so the other three
        ' stay null whenever cdEstruturaSalarial was already set.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial,"
        locSQL = locSQL & " FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa,"
        locSQL = locSQL & " FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        ' The guard column must stay the one whose null state represents the whole group; testing
        ' a different column here would change which rows receive all four values.
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' cdVinculoEmpregaticio is copied on its own, with its own null guard.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' cdGrupoFuncional follows the same single-column fill-if-null pattern.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdGrupoFuncional = FUN.cdGrupoFuncional"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdGrupoFuncional IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Bank group: the five account fields are copied from FUNCIONARIO columns with different
        ' names (for example nrContaCorrente into nrContaCC). All five are written together.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.nrBancoCC = FUN.nrBancoContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrAgenciaCC = FUN.nrAgenciaContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrContaCC = FUN.nrContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.dgContaCC = FUN.dgContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.tpContaCC = FUN.cdTipoContaCorrente"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        ' Only nrBancoCC decides whether the bank group is filled. A header with a bank number but
        ' no account number keeps its null account number.
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.nrBancoCC IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Last column of the first pass. cdAgenteNocivo is filled on its own.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#))) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdAgenteNocivo IS NULL"
        ' The trailing space after W.dtNBCASP01 is harmless here because nothing is appended after
        ' this line.
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01 "

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Second pass starts here and repeats the nine column groups in the same order. Only the
        ' join condition differs, so any column added to one pass needs the matching block in the
        ' other pass too.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdCargo = FUN.cdCargo,"
        locSQL = locSQL & " FichaFinanceiraHeader.cdFuncaoCargo = FUN.cdFuncaoCargo,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrNivelCargo = FUN.nrNivelCargo"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        ' Second-pass overlap test, the reverse of the first: the period matches when the
        ' admission date, or the termination date (or locDataFolha30 when termination is null),
        ' falls between dtNBCASP01 and dtNBCASP30. Together with the first pass this covers every
        ' overlap, including a short employment span wholly inside one period.
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        ' Rows the first pass already filled now fail this null test, so the second pass cannot
        ' overwrite them with values found through a different period match.
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdCargo IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Branch code for rows the first pass could not reach, same source column FUN.CdFilial.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdFilial = FUN.CdFilial"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdFilial IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Work location for the remaining rows, again read from FUN.CdLocal.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdLocalTrabalho = FUN.CdLocal"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdLocalTrabalho IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Pay-slip location for the remaining rows, from FUN.cdLocalCCheque.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdLocalContraCheque = FUN.cdLocalCCheque"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdLocalContraCheque IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Salary group for the remaining rows, still guarded only by cdEstruturaSalarial, as in
        ' the first pass.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial,"
        locSQL = locSQL & " FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa,"
        locSQL = locSQL & " FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Employment-link code for rows still null after the first pass.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Functional group for rows still null after the first pass.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdGrupoFuncional = FUN.cdGrupoFuncional"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdGrupoFuncional IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Bank fields for the remaining rows; nrBancoCC alone again decides whether all five are
        ' written.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.nrBancoCC = FUN.nrBancoContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrAgenciaCC = FUN.nrAgenciaContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.nrContaCC = FUN.nrContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.dgContaCC = FUN.dgContaCorrente,"
        locSQL = locSQL & " FichaFinanceiraHeader.tpContaCC = FUN.cdTipoContaCorrente"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.nrBancoCC IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Final statement of the second pass; a failure here still cancels the run even though the
        ' seventeen earlier updates have already been applied.
        locSQL = "UPDATE FichaFinanceiraHeader"
        locSQL = locSQL & " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo"
        locSQL = locSQL & " FROM FichaFinanceiraHeader "
        locSQL = locSQL & " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locSQL = locSQL & " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) "
        locSQL = locSQL & " WHERE FichaFinanceiraHeader.cdAgenteNocivo IS NULL"
        locSQL = locSQL & " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01 "

        ' Same failure handling as every other statement: flag the run as cancelled and leave with
        ' the False set at the start.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetServidorForwardOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Reached only after all eighteen statements have reported success; this is the only path
        ' that returns True.
        VI_FichaFinanceiraHeader_Update_Funcionario = True

    End Function

End Module
