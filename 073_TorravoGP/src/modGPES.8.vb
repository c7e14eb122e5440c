' Rebuilds the stored procedure sp_FichaFinanceiraHeader in the company database. It first sends a
' DROP for the procedure and ignores the outcome, then sends a CREATE whose body fills
' FichaFinanceiraHeader. The created procedure builds FUN, the distinct (dtCompetencia,
' cdMatricula, sqContrato) rows of fichafinanceira whose competence has no header yet for that
' matrícula and contract, and inner-joins them to every WORK_NBCASP window that holds the
' competence. So a competence outside every window gets no header, and one inside two windows gets
' two. Each header column is a snapshot of one employee history table as of that window's first or
' last date. Both statements go through supCreateRecordset with the module's company-database
' globals, and the result reflects only the CREATE call.
Imports Torravo.GP.modComum
Imports SULibrary.modSUSQL

Partial Public Module modGPES

#Region " Ficha Financeira "

    'Rotina: VI_FichaFinanceiraHeader_SP_Insert
    'Data..: 23/06/2017

    Private Function VI_FichaFinanceiraHeader_SP_Insert() As Boolean

        ' Holds the DROP text and then the CREATE text. Each is used by its own supCreateRecordset
        ' call before it is overwritten, so the assignments and calls must keep this order or the
        ' wrong statement is sent.
        Dim sSQL As String
        ' Result of the function. It depends only on the CREATE call, so a caller cannot tell
        ' whether the DROP worked.
        Dim bRetorno As Boolean

        ' The procedure is dropped before it is recreated so that CREATE PROCEDURE does not clash
        ' with an existing procedure of the same name. There is no IF EXISTS guard, so on a
        ' database that lacks the procedure SQL Server reports an error for this statement.
        sSQL = "DROP PROCEDURE sp_FichaFinanceiraHeader"

        ' Set before any database work, so every path that does not reach the successful CREATE
        ' branch returns False.
        bRetorno = False

        ' The Boolean this call returns is thrown away, so the CREATE below is tried whether or
        ' not the DROP worked. This call differs from the CREATE call only in its second argument:
        ' 640 here, 512 there.
        [supCreateRecordset](sSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Nenhum, glbPlataforma)

        ' In the body, cargo fields come from the HistoricoCargo row at the latest dtHistorico on
        ' or before the window end. Bank fields use the latest HistoricoBancario date with
        ' tpPensao = 0 on or before that end. Vínculo, grupo funcional and agente nocivo use the
        ' latest date on or before the window start. Filial takes the earliest 'F' transfer after
        ' the start, and local de trabalho the earliest 'L' or 'F' one. The > 0 tests sit outside
        ' the MIN subquery, so an earliest transfer with code 0 gives NULL. Local de contracheque
        ' takes cdLocalAnt of the earliest later HistoricoLocalContraCheque competence. tpRegistro
        ' is 0 and dtGravacao is GETDATE().
        sSQL = "CREATE PROCEDURE sp_FichaFinanceiraHeader " & _
               " AS" & _
               " BEGIN" & _
               " DECLARE @dtFOLHA01  DATETIME" & _
               " DECLARE @dtFOLHA30  DATETIME" & _
               " SET @dtFOLHA01 = (SELECT dtFolha FROM Empresa)" & _
               " SET @dtFOLHA30 = DATEADD(MM, 1, @dtFOLHA01)" & _
               " SET @dtFOLHA30 = DATEADD(DD, -1, @dtFOLHA30)" & _
               " INSERT INTO FichaFinanceiraHeader" & _
               " (" & _
               " cdMatricula," & _
               " sqContrato," & _
               " dtCompetencia," & _
               " tpRegistro," & _
               " cdCargo," & _
               " cdFuncaoCargo," & _
               " nrNivelCargo," & _
               " cdMotivoCargo," & _
               " cdFilial," & _
               " cdLocalTrabalho," & _
               " cdLocalContraCheque," & _
               " cdEstruturaSalarial," & _
               " cdGrupoFaixaSalarial," & _
               " nrSequenciaFaixa," & _
               " tpPagamento," & _
               " vlSalarioFaixa," & _
               " vlSalarioFixo," & _
               " vlCotacaoIndicadorFaixa," & _
               " dtInicioFaixa," & _
               " dtFinalFaixa," & _
               " vlCotacaoIndicadorFixo," & _
               " dtInicioFixo," & _
               " dtFinalFixo," & _
               " nrHorasSalarioFaixa," & _
               " cdMotivoSalario," & _
               " cdVinculoEmpregaticio," & _
               " cdGrupoFuncional," & _
               " nrBancoCC," & _
               " nrAgenciaCC," & _
               " nrContaCC," & _
               " dgContaCC," & _
               " tpContaCC," & _
               " cdAgenteNocivo," & _
               " dtGravacao" & _
               " )" & _
               " SELECT" & _
               " FUN.cdmatricula," & _
               " FUN.sqContrato," & _
               " FUN.dtCompetencia," & _
               " 0, " & _
               " (SELECT TOP 1 HistoricoCargo.CdCargo" & _
               " From HistoricoCargo" & _
               " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" & _
               " AND   HistoricoCargo.SqContrato = FUN.SqContrato" & _
               " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" & _
               " Where dtHistorico <= W.dtNBCASP30" & _
               " AND HC.cdmatricula = FUN.cdmatricula" & _
               " AND HC.SqContrato = FUN.SqContrato))" & _
               " AS cdCargo," & _
               " (SELECT TOP 1 HistoricoCargo.cdFuncaoCargo" & _
               " From HistoricoCargo" & _
               " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" & _
               " AND   HistoricoCargo.SqContrato = FUN.SqContrato" & _
               " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" & _
               "   Where dtHistorico <= W.dtNBCASP30" & _
               " AND HC.cdmatricula = FUN.cdmatricula" & _
               " AND HC.SqContrato = FUN.SqContrato))" & _
               " AS cdFuncaoCargo," & _
               " (SELECT TOP 1 HistoricoCargo.nrNivelCargo" & _
               " From HistoricoCargo" & _
               " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" & _
               " AND   HistoricoCargo.SqContrato = FUN.SqContrato" & _
               " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" & _
               " Where dtHistorico <= W.dtNBCASP30" & _
               " AND HC.cdmatricula = FUN.cdmatricula" & _
               " AND HC.SqContrato = FUN.SqContrato))" & _
               " AS nrNivelCargo," & _
               " (SELECT TOP 1 HistoricoCargo.cdMotivo" & _
               " From HistoricoCargo" & _
               " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" & _
               " AND   HistoricoCargo.SqContrato = FUN.SqContrato" & _
               " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" & _
               " Where dtHistorico <= W.dtNBCASP30" & _
               " AND HC.cdmatricula = FUN.cdmatricula" & _
               " AND HC.SqContrato = FUN.SqContrato))" & _
               " AS cdMotivo," & _
               " (SELECT TOP 1 HistoricoLotacao.cdFilialTransf" & _
               " From HistoricoLotacao" & _
               " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoLotacao.SqContrato = FUN.SqContrato" & _
               " AND cdFilialTransf > 0" & _
               " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL" & _
               "       WHERE (HL.dtTransferencia > W.dtNBCASP01" & _
               " AND ((HL.tpTransferencia = 'F'" & _
               " AND (HL.cdMatricula = FUN.cdMatricula" & _
               " AND  HL.SqContrato =FUN.SqContrato))))" & _
               " )" & _
               " )" & _
               " AS cdFilial," & _
               " (SELECT TOP 1 HistoricoLotacao.cdLocalTransf" & _
               " From HistoricoLotacao" & _
               " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoLotacao.SqContrato = FUN.SqContrato" & _
               " AND cdLocalTransf > 0" & _
               " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL" & _
               "       WHERE (HL.dtTransferencia > W.dtNBCASP01" & _
               " AND ((HL.tpTransferencia = 'L'" & _
               " AND (HL.cdMatricula = FUN.cdMatricula" & _
               " AND  HL.SqContrato =FUN.SqContrato))" & _
               " OR  (HL.tpTransferencia = 'F'" & _
               " AND (HL.cdMatricula =FUN.cdMatricula" & _
               " AND  HL.SqContrato =FUN.SqContrato))))" & _
               " )" & _
               " )" & _
               " AS cdLocalTrabalho," & _
               " (SELECT TOP 1 HistoricoLocalContraCheque.cdLocalAnt" & _
               " From HistoricoLocalContraCheque" & _
               " Where HistoricoLocalContraCheque.cdMatricula = FUN.cdMatricula" & _
               " AND   HistoricoLocalContraCheque.SqContrato = FUN.SqContrato" & _
               " AND   HistoricoLocalContraCheque.DtCompetencia = (SELECT MIN(HLCC.DtCompetencia) FROM HistoricoLocalContraCheque AS HLCC" & _
               " Where HLCC.DtCompetencia > W.dtNBCASP01" & _
               " AND   HLCC.cdmatricula = FUN.cdmatricula" & _
               " AND   HLCC.SqContrato = FUN.SqContrato))" & _
               " AS cdLocalContraCheque," & _
               " (SELECT TOP 1 HistoricoSalarial.cdEstruturaSalarial" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS cdEstruturaSalarial," & _
               " (SELECT TOP 1 HistoricoSalarial.cdGrupoFaixaSalarial" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS cdGrupoFaixaSalarial," & _
               " (SELECT TOP 1 HistoricoSalarial.nrSequenciaFaixa" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS nrSequenciaFaixa," & _
               " (SELECT TOP 1 HistoricoSalarial.tpPagamento" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS tpPagamento," & _
               " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS vlSalarioFaixa," & _
               " (SELECT TOP 1 HistoricoSalarial.VlSalario" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" & _
               " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS vlSalarioFixo," & _
               " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFaixa" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS vlCotacaoIndicadorFaixa," & _
               " (SELECT TOP 1 HistoricoSalarial.dtValidade" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS dtInicioFaixa," & _
               " (SELECT TOP 1 HistoricoSalarial.dtFinalValidade" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS dtFinalFaixa," & _
               " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFixo" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" & _
               " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS vlCotacaoIndicadorFixo," & _
               " (SELECT TOP 1 HistoricoSalarial.dtInicioValidadeSalario" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" & _
               " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS dtInicioFixo," & _
               " (SELECT TOP 1 HistoricoSalarial.dtFinalValidadeSalario" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" & _
               " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS dtFinalFixo," & _
               " (SELECT TOP 1 HistoricoSalarial.nrHorasSalarioFaixa" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS nrHorasSalarioFaixa," & _
               " (SELECT TOP 1 HistoricoSalarial.cdMotivo" & _
               " From HistoricoSalarial" & _
               " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" & _
               " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" & _
               " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
               " AND HistoricoSalarial.inSimulado = 0" & _
               " AND HistoricoSalarial.inMovtoFuncao = 0" & _
               " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
               " AS cdMotivoSalario," & _
               " (SELECT TOP 1 HistoricoVinculo.cdVinculoEmpregaticio" & _
               " From HistoricoVinculo" & _
               " Where HistoricoVinculo.cdMatricula = FUN.cdMatricula" & _
               " AND   HistoricoVinculo.SqContrato = FUN.SqContrato" & _
               " AND   HistoricoVinculo.dtInicio = (SELECT MAX(dtInicio) FROM HistoricoVinculo AS HV" & _
               "     Where dtInicio <= W.dtNBCASP01" & _
               " AND   HV.cdmatricula = FUN.cdmatricula" & _
               " AND   HV.SqContrato = FUN.SqContrato))" & _
               " AS cdVinculoEmpregaticio," & _
               " (SELECT TOP 1 HistoricoGrupoFuncional.cdGrupoFuncional" & _
               " From HistoricoGrupoFuncional" & _
               " Where HistoricoGrupoFuncional.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoGrupoFuncional.SqContrato = FUN.SqContrato" & _
               " AND HistoricoGrupoFuncional.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoGrupoFuncional AS HGF" & _
               "          Where dtHistorico <= W.dtNBCASP01" & _
               " AND HGF.CdMatricula = FUN.cdmatricula" & _
               " AND HGF.SqContrato = FUN.SqContrato))" & _
               " AS cdGrupoFuncional," & _
               " (SELECT TOP 1 HistoricoBancario.nrBancoCC FROM HistoricoBancario" & _
               " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoBancario.SqContrato = FUN.sqContrato" & _
               " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" & _
               "     Where HB.dtHistorico <= W.dtNBCASP30" & _
               " AND HB.tpPensao = 0" & _
               " AND HB.CdMatricula = FUN.cdmatricula" & _
               " AND HB.SqContrato = FUN.sqContrato" & _
               " )" & _
               " )" & _
               " AS nrBancoCC," & _
               " (SELECT TOP 1 HistoricoBancario.nrAgenciaCC FROM HistoricoBancario" & _
               " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoBancario.SqContrato = FUN.sqContrato" & _
               " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" & _
               "     Where HB.dtHistorico <= W.dtNBCASP30" & _
               " AND HB.tpPensao = 0" & _
               " AND HB.CdMatricula = FUN.cdmatricula" & _
               " AND HB.SqContrato = FUN.sqContrato" & _
               " )" & _
               " )" & _
               " AS nrAgenciaCC," & _
               " (SELECT TOP 1 HistoricoBancario.NrContaCorrente FROM HistoricoBancario" & _
               " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoBancario.SqContrato = FUN.sqContrato" & _
               " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" & _
               "     Where HB.dtHistorico <= W.dtNBCASP30" & _
               " AND HB.tpPensao = 0" & _
               " AND HB.CdMatricula = FUN.cdmatricula" & _
               " AND HB.SqContrato = FUN.sqContrato" & _
               " )" & _
               " )" & _
               " AS nrContaCC," & _
               " (SELECT TOP 1 HistoricoBancario.DgContaCorrente FROM HistoricoBancario" & _
               " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoBancario.SqContrato = FUN.sqContrato" & _
               " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" & _
               "     Where HB.dtHistorico <= W.dtNBCASP30" & _
               " AND HB.tpPensao = 0" & _
               " AND HB.CdMatricula = FUN.cdmatricula" & _
               " AND HB.SqContrato = FUN.sqContrato" & _
               " )" & _
               " )" & _
               " AS dgContaCC," & _
               " (SELECT TOP 1 HistoricoBancario.TpContaCC FROM HistoricoBancario" & _
               " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" & _
               " AND HistoricoBancario.SqContrato = FUN.sqContrato" & _
               " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" & _
               "     Where HB.dtHistorico <= W.dtNBCASP30" & _
               " AND HB.tpPensao = 0" & _
               " AND HB.CdMatricula = FUN.cdmatricula" & _
               " AND HB.SqContrato = FUN.sqContrato" & _
               " )" & _
               " )" & _
               " AS tpContaCC," & _
               " (SELECT TOP 1 HistoricoAgenteNocivo.cdAgenteNocivo" & _
               " From HistoricoAgenteNocivo" & _
               " Where HistoricoAgenteNocivo.cdMatricula = FUN.cdMatricula" & _
               " AND   HistoricoAgenteNocivo.sqContrato = FUN.sqContrato" & _
               " AND   HistoricoAgenteNocivo.dtHistorico = (SELECT MAX(HAN.dtHistorico) FROM HistoricoAgenteNocivo AS HAN" & _
               " WHERE HAN.dtHistorico <= W.dtNBCASP01" & _
               " AND   HAN.cdmatricula = FUN.cdmatricula" & _
               " AND   HAN.sqContrato = FUN.sqContrato))" & _
               " AS cdAgenteNocivo," & _
               " GETDATE()" & _
               " From" & _
               "  (" & _
               " SELECT DISTINCT dtCompetencia, cdMatricula, sqContrato" & _
               " From" & _
               " fichafinanceira ff" & _
               " WHERE dtcompetencia NOT IN (SELECT dtcompetencia" & _
               "                                  From" & _
               "  fichafinanceiraheader ffh" & _
               "  Where ffh.cdMatricula = ff.cdMatricula" & _
               "        AND ffh.sqcontrato = ff.sqcontrato) )  as FUN" & _
               " inner join WORK_NBCASP w on (fun.dtCompetencia between w.dtNBCASP01 and w.dtNBCASP30 )" & _
               " END"

        ' The salary fields of the created body take the HistoricoSalarial row with DtHistorico on
        ' or before the window start and inSimulado and inMovtoFuncao both 0. Rows are ordered by
        ' DtHistorico, then dtGravacao, descending. vlSalarioFixo, vlCotacaoIndicadorFixo,
        ' dtInicioFixo and dtFinalFixo also need the window start or end to fall inside the salary
        ' validity. A NULL start counts as the window start and a NULL end as the window end.
        ' Example: validity from mid-month with no end keeps the row through the window end, but
        ' validity wholly inside the window passes neither test. So the fixed fields can come from
        ' an older row than the band fields.
        If Not [supCreateRecordset](sSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Nenhum, glbPlataforma) Then

            ' Reached when supCreateRecordset returns False for the CREATE. If the earlier DROP
            ' had worked, the database is left with no sp_FichaFinanceiraHeader at all until this
            ' function runs again.
            bRetorno = False
        Else
            ' True means only that the CREATE statement was accepted. Nothing here runs
            ' sp_FichaFinanceiraHeader, so FichaFinanceiraHeader changes only when the procedure
            ' is executed later. Running the procedure again adds no row for a competence that
            ' already has a header for the same matrícula and contract, because FUN leaves those
            ' out.
            bRetorno = True
        End If

        ' Single exit point: False on a failed CREATE, True on a successful one, whatever the DROP
        ' did.
        Return bRetorno

    End Function

#End Region

End Module
