' Fills in blank fields of the FichaFinanceiraHeader rows for employees whose contracts overlap
' the periods listed in WORK_NBCASP, copying the values from the history tables for cargo, salary,
' employment link, functional group, bank account and harmful agent. The one private routine of
' this part of modGPES sends seven UPDATE statements, one after another, through
' supCreateRecordset against the company database. Each statement only writes rows whose target
' column is still null, so rows filled by an earlier step or an earlier run are not changed. The
' module-level locDataFolha30 is the end date for contracts with no termination date. The first
' statement to fail sets glbRelatorioCancelado, and the routine then returns False.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports SC = System.Convert
Imports GP.Campos.Rescisao
Imports ADM = GP.Campos.Admissao
Imports SR = GP.Campos.ShapeRescisao
Imports SF = GP.Campos.Shape13Salario
Imports System.Windows.Forms
Imports System.Text
Imports GP.Funcionario
Imports SU
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Module modGPES

    '#####################################################################################
    Private Function VI_FichaFinanceiraHeader_Update_Admissao() As Boolean
        '#####################################################################################
        'Esta rotina tem por objetivo acertar a Ficha Financeira do mês do funcionário que possui admissão neste mês, gravando os dados existentes 
        'em Funcionario (Ex: Cargo, Vínculo, Bancários, Agente Nocivo
        'Solicitação efetuada via skype em 19/06/2018

        Dim locQuery As String
        Dim locRet As Boolean

        locRet = False

        'Atualizar dados de Admissão
        locQuery = "UPDATE FichaFinanceiraHeader"
        ' Cargo step. Each header is joined to its employee, then to every WORK_NBCASP period
        ' whose first or last day falls between admission and termination, then to the
        ' HistoricoCargo row with the earliest dtHistorico on or after the period's first day. If
        ' every cargo record is dated before the period start, nothing joins and cdCargo stays
        ' null.
        locQuery += " SET FichaFinanceiraHeader.cdCargo = HistoricoCargo.cdCargo,"
        locQuery += " FichaFinanceiraHeader.cdFuncaoCargo = HistoricoCargo.cdFuncaoCargo,"
        locQuery += " FichaFinanceiraHeader.nrNivelCargo = HistoricoCargo.nrNivelCargo,"
        locQuery += " FichaFinanceiraHeader.cdMotivoCargo = HistoricoCargo.cdMotivo"
        locQuery += " FROM FichaFinanceiraHeader"
        locQuery += " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        ' The overlap test is repeated word for word in five statements, so a change to it must be
        ' made in each of them. Example: admission 10/03 with period 01/03 to 30/03 matches
        ' through dtNBCASP30, even though dtNBCASP01 comes before the admission. A null dtRescisao
        ' is replaced by locDataFolha30, written as a #mm/dd/yyyy# date literal.
        locQuery += " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        locQuery += " INNER JOIN HistoricoCargo ON"
        locQuery += " ("
        locQuery += " FUN.cdMatricula = HistoricoCargo.cdMatricula And FUN.sqContrato = HistoricoCargo.sqContrato"
        locQuery += " AND HistoricoCargo.dtHistorico ="
        locQuery += " (SELECT MIN(dtHistorico) FROM HistoricoCargo HC"
        locQuery += "  WHERE HC.dtHistorico >= W.dtNBCASP01"
        locQuery += "    AND HC.cdmatricula = FUN.cdMatricula"
        locQuery += "    AND HC.SqContrato = FUN.sqContrato"
        locQuery += " ))"
        locQuery += " WHERE FichaFinanceiraHeader.cdCargo IS Null"
        ' Only the header whose competence equals the period's first day is touched. The IS Null
        ' test keeps a cargo already recorded on the header.
        locQuery += " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        ' supCreateRecordset is used here to run an action statement. On failure the function
        ' leaves with its default False, later steps are skipped, and the steps already run stay
        ' applied.
        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        'Atualizar dados de Admissão
        locQuery = "Update FichaFinanceiraHeader"
        ' Fallback for a month that comes before the first salary history takes effect. The
        ' salary-structure fields are zeroed, and the fixed salary is taken from the month's
        ' FichaFinanceira vlIntegral for any verba listed as a destination of origin verba 2200.
        ' The fixed interval is set to the whole period, from dtNBCASP01 to dtNBCASP30.
        locQuery += " SET FichaFinanceiraHeader.cdEstruturaSalarial = 0,"
        locQuery += "    FichaFinanceiraHeader.cdGrupoFaixaSalarial = 0,"
        locQuery += "    FichaFinanceiraHeader.nrSequenciaFaixa = 0,"
        locQuery += "    FichaFinanceiraHeader.tpPagamento = 0,"
        locQuery += "    FichaFinanceiraHeader.vlSalarioFaixa = 0,"
        locQuery += "    FichaFinanceiraHeader.vlSalarioFixo = FF.vlIntegral,"
        locQuery += "    FichaFinanceiraHeader.dtInicioFixo = W.dtNBCASP01,"
        locQuery += "    FichaFinanceiraHeader.dtFinalFixo = W.dtNBCASP30,"
        locQuery += "    FichaFinanceiraHeader.cdMotivoSalario = 0"
        locQuery += " FROM FUNCIONARIO FUN"
        locQuery += " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        locQuery += " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = FUN.cdMatricula AND FF.sqContrato = FUN.SqContrato AND FF.dtCompetencia = W.dtNBCASP01 )"
        locQuery += " WHERE W.dtNBCASP01 <"
        locQuery += "             (SELECT TOP 1"
        ' The subquery reads the employee's first salary history by DtHistorico, leaving out
        ' function moves and simulations, and returns the earlier of dtinicioValidadeSalario and
        ' dtValidade. When dtinicioValidadeSalario is null, COALESCE yields dtValidade, the
        ' comparison is false, and dtValidade is returned. Example: start 15/03 and validity 01/04
        ' give 15/03, so the period beginning 01/03 is updated.
        locQuery += "              CASE WHEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) < HS.dtValidade"
        locQuery += "                  THEN HS.dtinicioValidadeSalario"
        locQuery += "                  Else HS.dtValidade"
        locQuery += "              END As dtValidade"
        locQuery += "              FROM HistoricoSalarial HS"
        locQuery += "              Where HS.cdMatricula = FUN.cdMatricula"
        locQuery += "                AND HS.SqContrato = FUN.sqContrato"
        locQuery += "                AND HS.inMovtoFuncao = 0"
        locQuery += "                AND HS.inSimulado = 0"
        locQuery += "              ORDER BY DtHistorico ASC"
        locQuery += "             )"
        locQuery += " AND FF.cdVerba IN (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba Where cdverbaOrigem = 2200)"
        locQuery += " AND FichaFinanceiraHeader.cdMatricula = FUN.cdMatricula"
        locQuery += " AND FichaFinanceiraHeader.sqContrato = FUN.SqContrato"
        locQuery += " AND FichaFinanceiraHeader.dtCompetencia = w.dtNBCASP01"
        ' This step must run before the next one. By setting cdEstruturaSalarial to 0 it keeps
        ' those rows out of the next statement, which only acts where that column is null.
        locQuery += " AND FichaFinanceiraHeader.vlsalarioFixo IS NULL"

        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Salary-history step. The headers taken here are those with no salary structure yet. It
        ' is not joined to Funcionario or WORK_NBCASP, so it covers every such header in the
        ' table, not only those of the current periods. The values come from the HistoricoSalarial
        ' row whose dtGravacao equals the earliest recording date among the non-function,
        ' non-simulated rows dated on or after the competence.
        locQuery = " UPDATE FichaFinanceiraHeader"
        locQuery += " SET FichaFinanceiraHeader.cdEstruturaSalarial = HS.cdEstruturaSalarial,"
        locQuery += " FichaFinanceiraHeader.cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial,"
        locQuery += " FichaFinanceiraHeader.nrSequenciaFaixa = HS.nrSequenciaFaixa,"
        locQuery += " FichaFinanceiraHeader.tpPagamento = HS.tpPagamento,"
        locQuery += " FichaFinanceiraHeader.vlSalarioFaixa = HS.vlSalarioFaixa,"
        locQuery += " FichaFinanceiraHeader.vlSalarioFixo = HS.VlSalario,"
        locQuery += " FichaFinanceiraHeader.vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa,"
        locQuery += " FichaFinanceiraHeader.dtInicioFaixa = HS.dtValidade,"
        locQuery += " FichaFinanceiraHeader.dtFinalFaixa = HS.dtFinalValidade,"
        locQuery += " FichaFinanceiraHeader.vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo,"
        locQuery += " FichaFinanceiraHeader.dtInicioFixo = HS.dtInicioValidadeSalario,"
        locQuery += " FichaFinanceiraHeader.dtFinalFixo = HS.dtFinalValidadeSalario,"
        locQuery += " FichaFinanceiraHeader.nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa,"
        locQuery += " FichaFinanceiraHeader.cdMotivoSalario = HS.cdMotivo"
        locQuery += " FROM HistoricoSalarial HS"
        locQuery += " Where HS.cdMatricula = FichaFinanceiraHeader.cdMatricula"
        locQuery += " AND HS.sqContrato = FichaFinanceiraHeader.sqContrato"
        locQuery += " AND HS.dtGravacao >= FichaFinanceiraHeader.dtCompetencia"
        locQuery += " AND HS.dtGravacao ="
        locQuery += " (Select min(dtGravacao) from HistoricoSalarial HS1"
        locQuery += " Where HS1.dtHistorico >= FichaFinanceiraHeader.DtCompetencia"
        locQuery += " and HS1.cdmatricula = FichaFinanceiraHeader.cdMatricula"
        locQuery += " and HS1.SqContrato = FichaFinanceiraHeader.sqContrato"
        locQuery += " AND HS1.inMovtoFuncao = 0"
        locQuery += " AND HS1.inSimulado = 0"
        locQuery += " )"
        ' The competence must also fall inside that row's validity, from dtinicioValidadeSalario
        ' (or dtValidade when that is null) up to dtValidade. Example: competence 01/03 with start
        ' 15/02 and validity 01/03 matches; with validity 28/02 it does not, and the header stays
        ' null.
        locQuery += " AND FichaFinanceiraHeader.dtCompetencia BETWEEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) AND HS.dtValidade"
        locQuery += " AND FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"

        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        'Update Vínculo Empregatício
        locQuery = "UPDATE FichaFinanceiraHeader"
        ' Employment-link step. It uses the same period overlap and takes the HistoricoVinculo row
        ' with the earliest dtInicio on or after the period start.
        locQuery += " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = HistoricoVinculo.cdVinculoEmpregaticio"
        locQuery += " FROM FichaFinanceiraHeader"
        locQuery += " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locQuery += " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        locQuery += " INNER JOIN HistoricoVinculo ON"
        locQuery += " ("
        locQuery += " FUN.cdMatricula = HistoricoVinculo.cdMatricula And FUN.sqContrato = HistoricoVinculo.sqContrato"
        locQuery += " AND HistoricoVinculo.dtInicio ="
        locQuery += "    (SELECT MIN(dtInicio) FROM HistoricoVinculo HV"
        locQuery += "     WHERE HV.dtInicio >= W.dtNBCASP01"
        locQuery += "       AND HV.cdmatricula = FUN.cdMatricula"
        locQuery += "       AND HV.SqContrato = FUN.sqContrato"
        locQuery += "    )"
        locQuery += " )"
        locQuery += " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS Null"
        locQuery += " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        'Update Grupo Funcional
        locQuery = "UPDATE FichaFinanceiraHeader"
        ' Functional-group step. It follows the same pattern and takes the earliest
        ' HistoricoGrupoFuncional dtHistorico on or after the period start.
        locQuery += " SET FichaFinanceiraHeader.cdGrupoFuncional = HistoricoGrupoFuncional.cdGrupoFuncional"
        locQuery += " FROM FichaFinanceiraHeader"
        locQuery += " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locQuery += " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        locQuery += " INNER JOIN HistoricoGrupoFuncional ON"
        locQuery += " ("
        locQuery += " FUN.cdMatricula = HistoricoGrupoFuncional.cdMatricula And FUN.sqContrato = HistoricoGrupoFuncional.sqContrato"
        locQuery += " AND HistoricoGrupoFuncional.dtHistorico ="
        locQuery += "    (SELECT MIN(dtHistorico) FROM HistoricoGrupoFuncional HGF"
        locQuery += "     WHERE HGF.dtHistorico >= W.dtNBCASP01"
        locQuery += "       AND HGF.cdmatricula = FUN.cdMatricula"
        locQuery += "       AND HGF.sqContrato = FUN.sqContrato"
        locQuery += "    )"
        locQuery += " )"
        locQuery += " WHERE FichaFinanceiraHeader.cdGrupoFuncional Is Null"
        locQuery += " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        'Update Dados Bancários
        locQuery = "UPDATE FichaFinanceiraHeader"
        ' Bank step. All five account fields are copied together from the earliest
        ' HistoricoBancario on or after the period start. The gate is on nrBancoCC alone, so a
        ' header whose bank number is already set keeps its other account fields as they are, even
        ' when they are null.
        locQuery += " SET FichaFinanceiraHeader.nrBancoCC = HistoricoBancario.nrBancoCC,"
        locQuery += " FichaFinanceiraHeader.nrAgenciaCC = HistoricoBancario.nrAgenciaCC,"
        locQuery += " FichaFinanceiraHeader.nrContaCC = HistoricoBancario.NrContaCorrente,"
        locQuery += " FichaFinanceiraHeader.dgContaCC = HistoricoBancario.DgContaCorrente,"
        locQuery += " FichaFinanceiraHeader.tpContaCC = HistoricoBancario.TpContaCC"
        locQuery += " From FichaFinanceiraHeader"
        locQuery += " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locQuery += " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        locQuery += " INNER JOIN HistoricoBancario ON"
        locQuery += " ("
        locQuery += " FUN.cdMatricula = HistoricoBancario.cdMatricula And FUN.sqContrato = HistoricoBancario.sqContrato"
        locQuery += " AND HistoricoBancario.dtHistorico ="
        locQuery += "    (SELECT MIN(dtHistorico) FROM HistoricoBancario HA"
        locQuery += "     Where HA.DtHistorico >= W.dtNBCASP01"
        locQuery += "       AND HA.cdmatricula = FUN.cdMatricula"
        locQuery += "       AND HA.sqContrato = FUN.sqContrato"
        locQuery += "    )"
        locQuery += " )"
        locQuery += " Where FichaFinanceiraHeader.nrBancoCC Is Null"
        locQuery += " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        'Update Agente Nocivo
        locQuery = "UPDATE FichaFinanceiraHeader"
        locQuery += " SET FichaFinanceiraHeader.cdAgenteNocivo = HistoricoAgenteNocivo.cdAgenteNocivo"
        locQuery += " FROM FichaFinanceiraHeader"
        locQuery += " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        locQuery += " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        locQuery += " INNER JOIN HistoricoAgenteNocivo ON"
        locQuery += " ("
        locQuery += " FUN.cdMatricula = HistoricoAgenteNocivo.cdMatricula And FUN.sqContrato = HistoricoAgenteNocivo.sqContrato"
        locQuery += " AND HistoricoAgenteNocivo.dtHistorico ="
        ' Unlike the other history lookups, this subquery has no date bound. It always takes the
        ' employee's earliest HistoricoAgenteNocivo record, whatever the period being filled.
        locQuery += " (SELECT MIN(dtHistorico) FROM HistoricoAgenteNocivo HA"
        locQuery += " WHERE HA.cdmatricula = FUN.cdMatricula"
        locQuery += " AND HA.sqContrato = FUN.sqContrato"
        locQuery += " )"
        locQuery += " )"
        locQuery += " WHERE FichaFinanceiraHeader.cdAgenteNocivo Is Null"
        locQuery += " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' The function reaches True only after all seven statements have run without failure.
        VI_FichaFinanceiraHeader_Update_Admissao = True

    End Function


End Module
