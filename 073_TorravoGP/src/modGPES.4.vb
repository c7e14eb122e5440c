' Fills empty columns of FichaFinanceiraHeader from the employee's history tables, one UPDATE
' statement after another, all inside one private function of the modGPES module. Most statements
' join FUNCIONARIO to WORK_NBCASP so that they only touch headers whose competence date equals the
' start of a period in which the contract was active. Each statement only writes rows where its
' target column is still NULL, so values already present are kept. The order matters: the first
' salary statement writes zeros that stop the second salary statement from touching those rows. A
' failed statement sets glbRelatorioCancelado and ends the function with False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBMath
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUDES
Imports SULibrary.modSUPRINTDEF
Imports SULibrary.modSUTIPOSV
Imports SULibrary.modSUAPP
Imports SULibrary.modSUINTSTR
Imports SULibrary.modSULIC
Imports SULibrary.modSUDLC
Imports SULibrary.modSULAY
Imports SULibrary.modSUMONEY
Imports GP.Comum.modSGLDIC
Imports SUControles.modSUBTNCON
Imports SULibrary.modSUFER
Imports SUControles.modSUCGR
Imports VBLibrary.VB6

Partial Public Module modGPES

#Region "Atualiza Corpo Fichas"

    ''' <summary>
    ''' Returns True only after every UPDATE has run. Nothing here reverts the statements that
    ''' already ran when a later one fails.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_Update_Admissao() As Boolean
        Dim lcSQL As String

        ' Starting at 0 (False) means every Exit Function below reports failure without setting
        ' the result again.
        FichaFinanceiraHeader_143169_Update_Admissao = 0
        'Update FichaFinanceiraHeader

        ''Prepara Cargo
        lcSQL = "UPDATE FichaFinanceiraHeader"
        '   campos a atualizar
        lcSQL &= " SET FichaFinanceiraHeader.cdCargo = HistoricoCargo.cdCargo,"
        lcSQL &= " FichaFinanceiraHeader.cdFuncaoCargo = HistoricoCargo.cdFuncaoCargo,"
        lcSQL &= " FichaFinanceiraHeader.nrNivelCargo = HistoricoCargo.nrNivelCargo,"
        lcSQL &= " FichaFinanceiraHeader.cdMotivoCargo = HistoricoCargo.cdMotivo"
        lcSQL &= " FROM FichaFinanceiraHeader"
        ' Joins each header to its own contract through the pair cdMatricula and sqContrato, the
        ' key that every later statement uses as well.
        lcSQL &= " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        ' A period counts when its first or last day falls inside the contract; an open contract
        ' ends at locDataFolha30. Example: admitted 15/03, no termination, period 01/03 to 30/03:
        ' 01/03 is before admission, but 30/03 is inside, so the period is kept.
        lcSQL &= " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        lcSQL &= " INNER JOIN HistoricoCargo ON"
        lcSQL &= " ("
        lcSQL &= " FUN.cdMatricula = HistoricoCargo.cdMatricula And FUN.sqContrato = HistoricoCargo.sqContrato"
        lcSQL &= " AND HistoricoCargo.dtHistorico ="
        ' Takes the earliest job history record dated on or after the period start. When there is
        ' none, the inner join drops the header and cdCargo stays NULL.
        lcSQL &= " (SELECT MIN(dtHistorico) FROM HistoricoCargo HC"
        lcSQL &= "  WHERE HC.dtHistorico >= W.dtNBCASP01"
        lcSQL &= "    AND HC.cdmatricula = FUN.cdMatricula"
        lcSQL &= "    AND HC.SqContrato = FUN.sqContrato"
        lcSQL &= " ))"
        ' The NULL test limits the write to empty headers, so running the function again does not
        ' overwrite data that is already filled.
        lcSQL &= " WHERE FichaFinanceiraHeader.cdCargo IS Null"
        lcSQL &= " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        ' The same check follows every statement: a failed call marks the report as cancelled and
        ' stops, so later statements never run on partial data.
        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        '' Prepara Salario
        lcSQL = "Update FichaFinanceiraHeader"
        ' The salary-structure fields are set to 0 instead of left NULL. This keeps the third
        ' statement, which needs cdEstruturaSalarial IS NULL, from replacing this fixed salary
        ' afterwards.
        lcSQL &= " SET FichaFinanceiraHeader.cdEstruturaSalarial = 0,"
        lcSQL &= "    FichaFinanceiraHeader.cdGrupoFaixaSalarial = 0,"
        lcSQL &= "    FichaFinanceiraHeader.nrSequenciaFaixa = 0,"
        lcSQL &= "    FichaFinanceiraHeader.tpPagamento = 0,"
        lcSQL &= "    FichaFinanceiraHeader.vlSalarioFaixa = 0,"
        ' The fixed salary comes from the payroll entry of the same competence, and its validity
        ' is the whole period (dtNBCASP01 to dtNBCASP30).
        lcSQL &= "    FichaFinanceiraHeader.vlSalarioFixo = FF.vlIntegral,"
        lcSQL &= "    FichaFinanceiraHeader.dtInicioFixo = W.dtNBCASP01,"
        lcSQL &= "    FichaFinanceiraHeader.dtFinalFixo = W.dtNBCASP30,"
        lcSQL &= "    FichaFinanceiraHeader.cdMotivoSalario = 0"
        lcSQL &= " FROM FUNCIONARIO FUN"
        lcSQL &= " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        lcSQL &= " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = FUN.cdMatricula AND FF.sqContrato = FUN.SqContrato AND FF.dtCompetencia = W.dtNBCASP01 )"
        ' This applies only to periods that start before the first non-simulated salary record,
        ' taken in dtHistorico order.
        lcSQL &= " WHERE W.dtNBCASP01 <"
        lcSQL &= "             (SELECT TOP 1"
        ' Picks the earlier of dtinicioValidadeSalario and dtValidade. When
        ' dtinicioValidadeSalario is NULL, COALESCE makes the two sides equal, so dtValidade is
        ' used.
        lcSQL &= "              CASE WHEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) < HS.dtValidade"
        lcSQL &= "                  THEN HS.dtinicioValidadeSalario"
        lcSQL &= "                  Else HS.dtValidade"
        lcSQL &= "              END As dtValidade"
        lcSQL &= "              FROM HistoricoSalarial HS"
        lcSQL &= "              Where HS.cdMatricula = FUN.cdMatricula"
        lcSQL &= "                AND HS.SqContrato = FUN.sqContrato"
        lcSQL &= "                AND HS.inMovtoFuncao = 0"
        lcSQL &= "                AND HS.inSimulado = 0"
        lcSQL &= "              ORDER BY DtHistorico ASC"
        lcSQL &= "             )"
        '' Verbas Fixas no FF
        lcSQL &= " AND FF.cdVerba IN (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba Where cdverbaOrigem = 2200)"
        lcSQL &= " AND FichaFinanceiraHeader.cdMatricula = FUN.cdMatricula"
        lcSQL &= " AND FichaFinanceiraHeader.sqContrato = FUN.SqContrato"
        lcSQL &= " AND FichaFinanceiraHeader.dtCompetencia = w.dtNBCASP01"
        ' Headers that already have a fixed salary are left as they are.
        lcSQL &= " AND FichaFinanceiraHeader.vlsalarioFixo IS NULL"

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Fills salary data from HistoricoSalarial for headers that neither an earlier run nor the
        ' statement above has filled.
        lcSQL = " UPDATE FichaFinanceiraHeader"

        lcSQL &= " SET FichaFinanceiraHeader.cdEstruturaSalarial = HS.cdEstruturaSalarial,"
        lcSQL &= " FichaFinanceiraHeader.cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial,"
        lcSQL &= " FichaFinanceiraHeader.nrSequenciaFaixa = HS.nrSequenciaFaixa,"
        lcSQL &= " FichaFinanceiraHeader.tpPagamento = HS.tpPagamento,"
        lcSQL &= " FichaFinanceiraHeader.vlSalarioFaixa = HS.vlSalarioFaixa,"
        lcSQL &= " FichaFinanceiraHeader.vlSalarioFixo = HS.VlSalario,"
        lcSQL &= " FichaFinanceiraHeader.vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa,"
        lcSQL &= " FichaFinanceiraHeader.dtInicioFaixa = HS.dtValidade,"
        lcSQL &= " FichaFinanceiraHeader.dtFinalFaixa = HS.dtFinalValidade,"
        lcSQL &= " FichaFinanceiraHeader.vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo,"
        lcSQL &= " FichaFinanceiraHeader.dtInicioFixo = HS.dtInicioValidadeSalario,"
        lcSQL &= " FichaFinanceiraHeader.dtFinalFixo = HS.dtFinalValidadeSalario,"
        lcSQL &= " FichaFinanceiraHeader.nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa,"
        lcSQL &= " FichaFinanceiraHeader.cdMotivoSalario = HS.cdMotivo"
        lcSQL &= " FROM HistoricoSalarial HS"
        lcSQL &= " Where HS.cdMatricula = FichaFinanceiraHeader.cdMatricula"
        lcSQL &= " AND HS.sqContrato = FichaFinanceiraHeader.sqContrato"
        lcSQL &= " AND HS.dtGravacao >= FichaFinanceiraHeader.dtCompetencia"
        ' Uses the record saved first among the non-simulated, non-function-movement records dated
        ' on or after the competence. It must also have been saved on or after that competence.
        lcSQL &= " AND HS.dtGravacao ="
        lcSQL &= " (Select min(dtGravacao) from HistoricoSalarial HS1"
        lcSQL &= " Where HS1.dtHistorico >= FichaFinanceiraHeader.DtCompetencia"
        lcSQL &= " and HS1.cdmatricula = FichaFinanceiraHeader.cdMatricula"
        lcSQL &= " and HS1.SqContrato = FichaFinanceiraHeader.sqContrato"
        lcSQL &= " AND HS1.inMovtoFuncao = 0"
        lcSQL &= " AND HS1.inSimulado = 0"
        lcSQL &= " )"
        ' The competence must fall inside the record's validity range. Example:
        ' dtinicioValidadeSalario 01/01 and dtValidade 01/03 accept a competence of 01/02. With
        ' dtinicioValidadeSalario NULL, only 01/03 matches.
        lcSQL &= " AND FichaFinanceiraHeader.dtCompetencia BETWEEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) AND HS.dtValidade"
        ' Rows given zeros by the fixed-salary statement fail this test and keep their values.
        lcSQL &= " AND FichaFinanceiraHeader.cdEstruturaSalarial IS NULL"

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ''-----------------------------------------------------------------------------------
        'Prepara Vinculo
        lcSQL = "UPDATE FichaFinanceiraHeader"
        lcSQL &= " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = HistoricoVinculo.cdVinculoEmpregaticio"
        lcSQL &= " FROM FichaFinanceiraHeader"
        lcSQL &= " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        lcSQL &= " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        lcSQL &= " INNER JOIN HistoricoVinculo ON"
        lcSQL &= " ("
        lcSQL &= " FUN.cdMatricula = HistoricoVinculo.cdMatricula And FUN.sqContrato = HistoricoVinculo.sqContrato"
        ' Same rule as the job step: the earliest bond record starting on or after the period
        ' start, with no write when none exists.
        lcSQL &= " AND HistoricoVinculo.dtInicio ="
        lcSQL &= "    (SELECT MIN(dtInicio) FROM HistoricoVinculo HV"
        lcSQL &= "     WHERE HV.dtInicio >= W.dtNBCASP01"
        lcSQL &= "       AND HV.cdmatricula = FUN.cdMatricula"
        lcSQL &= "       AND HV.SqContrato = FUN.sqContrato"
        lcSQL &= "    )"
        lcSQL &= " )"
        lcSQL &= " WHERE FichaFinanceiraHeader.cdVinculoEmpregaticio IS Null"
        lcSQL &= " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ''-----------------------------------------------------------------------------------
        'Prepara Grupo Funcional
        lcSQL = "UPDATE FichaFinanceiraHeader"
        lcSQL &= " SET FichaFinanceiraHeader.cdGrupoFuncional = HistoricoGrupoFuncional.cdGrupoFuncional"
        lcSQL &= " FROM FichaFinanceiraHeader"
        lcSQL &= " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        lcSQL &= " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        lcSQL &= " INNER JOIN HistoricoGrupoFuncional ON"
        lcSQL &= " ("
        lcSQL &= " FUN.cdMatricula = HistoricoGrupoFuncional.cdMatricula And FUN.sqContrato = HistoricoGrupoFuncional.sqContrato"
        lcSQL &= " AND HistoricoGrupoFuncional.dtHistorico ="
        ' Earliest functional-group record dated on or after the period start.
        lcSQL &= "    (SELECT MIN(dtHistorico) FROM HistoricoGrupoFuncional HGF"
        lcSQL &= "     WHERE HGF.dtHistorico >= W.dtNBCASP01"
        lcSQL &= "       AND HGF.cdmatricula = FUN.cdMatricula"
        lcSQL &= "       AND HGF.sqContrato = FUN.sqContrato"
        lcSQL &= "    )"
        lcSQL &= " )"
        lcSQL &= " WHERE FichaFinanceiraHeader.cdGrupoFuncional Is Null"
        lcSQL &= " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ''-----------------------------------------------------------------------------------
        'Prepara Conta Corrente
        lcSQL = "UPDATE FichaFinanceiraHeader"
        lcSQL &= " SET FichaFinanceiraHeader.nrBancoCC = HistoricoBancario.nrBancoCC,"
        lcSQL &= " FichaFinanceiraHeader.nrAgenciaCC = HistoricoBancario.nrAgenciaCC,"
        lcSQL &= " FichaFinanceiraHeader.nrContaCC = HistoricoBancario.NrContaCorrente,"
        lcSQL &= " FichaFinanceiraHeader.dgContaCC = HistoricoBancario.DgContaCorrente,"
        lcSQL &= " FichaFinanceiraHeader.tpContaCC = HistoricoBancario.TpContaCC"
        lcSQL &= " From FichaFinanceiraHeader"
        lcSQL &= " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        lcSQL &= " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        lcSQL &= " INNER JOIN HistoricoBancario ON"
        lcSQL &= " ("
        lcSQL &= " FUN.cdMatricula = HistoricoBancario.cdMatricula And FUN.sqContrato = HistoricoBancario.sqContrato"
        lcSQL &= " AND HistoricoBancario.dtHistorico ="
        ' Earliest bank record dated on or after the period start. All five account fields are
        ' copied from that one record.
        lcSQL &= "    (SELECT MIN(dtHistorico) FROM HistoricoBancario HA"
        lcSQL &= "     Where HA.DtHistorico >= W.dtNBCASP01"
        lcSQL &= "       AND HA.cdmatricula = FUN.cdMatricula"
        lcSQL &= "       AND HA.sqContrato = FUN.sqContrato"
        lcSQL &= "    )"
        lcSQL &= " )"
        ' Only nrBancoCC is tested, so a header with a bank number but empty agency or account
        ' fields is not filled again.
        lcSQL &= " Where FichaFinanceiraHeader.nrBancoCC Is Null"
        lcSQL &= " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ''-----------------------------------------------------------------------------------
        'Prepara Agente Nocivo
        lcSQL = "UPDATE FichaFinanceiraHeader"
        lcSQL &= " SET FichaFinanceiraHeader.cdAgenteNocivo = HistoricoAgenteNocivo.cdAgenteNocivo"
        lcSQL &= " FROM FichaFinanceiraHeader"
        lcSQL &= " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        lcSQL &= " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        lcSQL &= " INNER JOIN HistoricoAgenteNocivo ON"
        lcSQL &= " ("
        lcSQL &= " FUN.cdMatricula = HistoricoAgenteNocivo.cdMatricula And FUN.sqContrato = HistoricoAgenteNocivo.sqContrato"
        lcSQL &= " AND HistoricoAgenteNocivo.dtHistorico ="
        ' This step has no date bound against the period: it always takes the employee's first
        ' record ever, whatever the competence.
        lcSQL &= " (SELECT MIN(dtHistorico) FROM HistoricoAgenteNocivo HA"
        lcSQL &= " WHERE HA.cdmatricula = FUN.cdMatricula"
        lcSQL &= " AND HA.sqContrato = FUN.sqContrato"
        lcSQL &= " )"
        lcSQL &= " )"
        lcSQL &= " WHERE FichaFinanceiraHeader.cdAgenteNocivo Is Null"
        lcSQL &= " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01"

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        'Prepara dtAdmissao
        lcSQL = "UPDATE FichaFinanceiraHeader"
        ' Copies the admission date for every header where it is empty. This step has no period
        ' join, so it covers all competences of the contract.
        lcSQL &= " SET FichaFinanceiraHeader.dtAdmissao = FUN.dtAdmissao"
        lcSQL &= " FROM FichaFinanceiraHeader"
        lcSQL &= " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)"
        lcSQL &= " WHERE FichaFinanceiraHeader.dtAdmissao Is Null"

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        ' Reached only when all eight statements succeeded.
        FichaFinanceiraHeader_143169_Update_Admissao = True


    End Function
#End Region

End Module
