' Rebuilds a T-SQL stored procedure, sp_FichaFinanceiraHeader, that fills FichaFinanceiraHeader
' with one snapshot row per employee contract and per WORK_NBCASP period overlapping that
' contract's employment. Its one function drops the old procedure and then sends a CREATE
' PROCEDURE statement through supCreateRecordset from SULibrary. Both calls pass the shared
' globals glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma. The drop has to come first
' because T-SQL refuses to create a procedure under a name that already exists. Creating the
' procedure inserts nothing; rows appear only when sp_FichaFinanceiraHeader is executed, and it
' reads whatever WORK_NBCASP and Empresa hold at that moment.
Imports SULibrary

Partial Public Module modGPES

    ''' <summary>
    ''' The HistoricoSalarial columns come from the newest row by DtHistorico, then dtGravacao, that
    ''' has DtHistorico on or before dtNBCASP01 and has both inSimulado and inMovtoFuncao equal to
    ''' 0. vlSalarioFixo, vlCotacaoIndicadorFixo, dtInicioFixo and dtFinalFixo also need a validity
    ''' window that contains dtNBCASP01 or dtNBCASP30, with NULL ends read as the period's own ends.
    ''' They can therefore come from an older row than the band columns. For example, a window from
    ''' the 10th to the 20th inside a period from the 1st to the 30th contains neither end, so it is
    ''' skipped. Any subquery that finds no row leaves its column NULL.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_SP_Insert() As Boolean

        ' Holds the DROP text first and is then overwritten by the CREATE text, so each
        ' supCreateRecordset call gets only the statement assigned just before it.
        Dim strSQL As String
        ' Holds the function's result, which becomes True only on the success branch of the final
        ' If, after the CREATE call.
        Dim blnResult As Boolean

        ' Starts as False so that the result means failure until the CREATE call has reported
        ' success.
        blnResult = False

        ' Removes any earlier sp_FichaFinanceiraHeader so the CREATE below can reuse the name. On
        ' a database that never had the procedure this DROP raises a database error of its own,
        ' because the statement has no existence test.
        strSQL = "DROP PROCEDURE sp_FichaFinanceiraHeader"

        ' Uses the same three connection globals as the CREATE call, so both statements get
        ' identical connection arguments. The second argument here is 640, while the CREATE call
        ' passes 512. The Boolean that supCreateRecordset returns is discarded here, so the
        ' function's result depends only on the CREATE step.
        supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPADRAO, glbPlataforma)

        ' @dtFOLHA01 takes Empresa.dtFolha, and @dtFOLHA30 is one month later minus one day: if
        ' dtFolha is the 1st of a 30-day month, @dtFOLHA30 is the 30th. @dtFOLHA30 replaces a NULL
        ' dtRescisao, so an open contract counts as employed through that day. The join keeps a
        ' FUNCIONARIO and WORK_NBCASP pair when the period's first or last day falls inside
        ' employment, or when admission falls inside the period. Each pair gets one row with
        ' tpRegistro 0, dtCompetencia taken from dtNBCASP01 and dtGravacao from GETDATE().
        strSQL = "CREATE PROCEDURE sp_FichaFinanceiraHeader " &
                " As" &
                " BEGIN" &
                " Declare @dtFOLHA01  DATETIME" &
                " Declare @dtFOLHA30  DATETIME" &
                " Set @dtFOLHA01 = (Select dtFolha FROM Empresa)" &
                " Set @dtFOLHA30 = DATEADD(MM, 1, @dtFOLHA01)" &
                " Set @dtFOLHA30 = DATEADD(DD, -1, @dtFOLHA30)" &
                " INSERT INTO FichaFinanceiraHeader" &
                " (" &
                " cdMatricula," &
                " sqContrato," &
                " dtCompetencia," &
                " tpRegistro," &
                " cdCargo," &
                " cdFuncaoCargo," &
                " nrNivelCargo," &
                " cdMotivoCargo," &
                " cdFilial," &
                " cdLocalTrabalho," &
                " cdLocalContraCheque," &
                " cdEstruturaSalarial," &
                " cdGrupoFaixaSalarial," &
                " nrSequenciaFaixa," &
                " tpPagamento," &
                " vlSalarioFaixa," &
                " vlSalarioFixo," &
                " vlCotacaoIndicadorFaixa," &
                " dtInicioFaixa," &
                " dtFinalFaixa," &
                " vlCotacaoIndicadorFixo," &
                " dtInicioFixo," &
                " dtFinalFixo," &
                " nrHorasSalarioFaixa," &
                " cdMotivoSalario," &
                " cdVinculoEmpregaticio," &
                " cdGrupoFuncional," &
                " nrBancoCC," &
                " nrAgenciaCC," &
                " nrContaCC," &
                " dgContaCC," &
                " tpContaCC," &
                " cdAgenteNocivo," &
                " dtGravacao," &
                " dtAdmissao" &
                " )" &
                " Select" &
                " FUN.cdmatricula," &
                " FUN.sqContrato," &
                " W.dtNBCASP01," &
                " 0, " &
                " (Select TOP 1 HistoricoCargo.CdCargo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " And   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " And   HistoricoCargo.dtHistorico = (Select MAX(dtHistorico) FROM HistoricoCargo As HC" &
                " Where dtHistorico <= W.dtNBCASP30" &
                " And HC.cdmatricula = FUN.cdmatricula" &
                " And HC.SqContrato = FUN.SqContrato))" &
                " As cdCargo," &
                " (Select TOP 1 HistoricoCargo.cdFuncaoCargo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " And   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " And   HistoricoCargo.dtHistorico = (Select MAX(dtHistorico) FROM HistoricoCargo As HC" &
                "   Where dtHistorico <= W.dtNBCASP30" &
                " And HC.cdmatricula = FUN.cdmatricula" &
                " And HC.SqContrato = FUN.SqContrato))" &
                " As cdFuncaoCargo," &
                " (Select TOP 1 HistoricoCargo.nrNivelCargo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " And   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " And   HistoricoCargo.dtHistorico = (Select MAX(dtHistorico) FROM HistoricoCargo As HC" &
                " Where dtHistorico <= W.dtNBCASP30" &
                " And HC.cdmatricula = FUN.cdmatricula" &
                " And HC.SqContrato = FUN.SqContrato))" &
                " As nrNivelCargo," &
                " (Select TOP 1 HistoricoCargo.cdMotivo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " And   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " And   HistoricoCargo.dtHistorico = (Select MAX(dtHistorico) FROM HistoricoCargo As HC" &
                " Where dtHistorico <= W.dtNBCASP30" &
                " And HC.cdmatricula = FUN.cdmatricula" &
                " And HC.SqContrato = FUN.SqContrato))" &
                " As cdMotivo," &
                " (Select TOP 1 HistoricoLotacao.cdFilialTransf" &
                " From HistoricoLotacao" &
                " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula" &
                " And HistoricoLotacao.SqContrato = FUN.SqContrato" &
                " And cdFilialTransf > 0" &
                " And HistoricoLotacao.dtTransferencia = (Select MIN(dtTransferencia) FROM HistoricoLotacao As HL" &
                "       WHERE (HL.dtTransferencia > W.dtNBCASP01" &
                " And ((HL.tpTransferencia = 'F'" &
                " AND (HL.cdMatricula = FUN.cdMatricula" &
                " AND  HL.SqContrato =FUN.SqContrato))))" &
                " )" &
                " )" &
                " AS cdFilial," &
                " (SELECT TOP 1 HistoricoLotacao.cdLocalTransf" &
                " From HistoricoLotacao" &
                " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoLotacao.SqContrato = FUN.SqContrato" &
                " AND cdLocalTransf > 0" &
                " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL" &
                "       WHERE (HL.dtTransferencia > W.dtNBCASP01" &
                " AND ((HL.tpTransferencia = 'L'" &
                " AND (HL.cdMatricula = FUN.cdMatricula" &
                " AND  HL.SqContrato =FUN.SqContrato))" &
                " OR  (HL.tpTransferencia = 'F'" &
                " AND (HL.cdMatricula =FUN.cdMatricula" &
                " AND  HL.SqContrato =FUN.SqContrato))))" &
                " )" &
                " )" &
                " AS cdLocalTrabalho," &
                " (SELECT TOP 1 HistoricoLocalContraCheque.cdLocalAnt" &
                " From HistoricoLocalContraCheque" &
                " Where HistoricoLocalContraCheque.cdMatricula = FUN.cdMatricula" &
                " AND   HistoricoLocalContraCheque.SqContrato = FUN.SqContrato" &
                " AND   HistoricoLocalContraCheque.DtCompetencia = (SELECT MIN(HLCC.DtCompetencia) FROM HistoricoLocalContraCheque AS HLCC" &
                " Where HLCC.DtCompetencia > W.dtNBCASP01" &
                " AND   HLCC.cdmatricula = FUN.cdmatricula" &
                " AND   HLCC.SqContrato = FUN.SqContrato))" &
                " AS cdLocalContraCheque," &
                " (SELECT TOP 1 HistoricoSalarial.cdEstruturaSalarial" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS cdEstruturaSalarial," &
                " (SELECT TOP 1 HistoricoSalarial.cdGrupoFaixaSalarial" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS cdGrupoFaixaSalarial," &
                " (SELECT TOP 1 HistoricoSalarial.nrSequenciaFaixa" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS nrSequenciaFaixa," &
                " (SELECT TOP 1 HistoricoSalarial.tpPagamento" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS tpPagamento," &
                " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS vlSalarioFaixa," &
                " (SELECT TOP 1 HistoricoSalarial.VlSalario" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" &
                " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS vlSalarioFixo," &
                " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFaixa" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS vlCotacaoIndicadorFaixa," &
                " (SELECT TOP 1 HistoricoSalarial.dtValidade" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS dtInicioFaixa," &
                " (SELECT TOP 1 HistoricoSalarial.dtFinalValidade" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS dtFinalFaixa," &
                " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFixo" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" &
                " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS vlCotacaoIndicadorFixo," &
                " (SELECT TOP 1 HistoricoSalarial.dtInicioValidadeSalario" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" &
                " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS dtInicioFixo," &
                " (SELECT TOP 1 HistoricoSalarial.dtFinalValidadeSalario" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " AND ((W.dtNBCASP01 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30))" &
                " OR   (W.dtNBCASP30 BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,W.dtNBCASP01) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,W.dtNBCASP30)))" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS dtFinalFixo," &
                " (SELECT TOP 1 HistoricoSalarial.nrHorasSalarioFaixa" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS nrHorasSalarioFaixa," &
                " (SELECT TOP 1 HistoricoSalarial.cdMotivo" &
                " From HistoricoSalarial" &
                " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula" &
                " AND HistoricoSalarial.SqContrato = FUN.SqContrato)" &
                " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" &
                " AND HistoricoSalarial.inSimulado = 0" &
                " AND HistoricoSalarial.inMovtoFuncao = 0" &
                " ORDER BY DtHistorico DESC, dtGravacao DESC)" &
                " AS cdMotivoSalario," &
                " (SELECT TOP 1 HistoricoVinculo.cdVinculoEmpregaticio" &
                " From HistoricoVinculo" &
                " Where HistoricoVinculo.cdMatricula = FUN.cdMatricula" &
                " AND   HistoricoVinculo.SqContrato = FUN.SqContrato" &
                " AND   HistoricoVinculo.dtInicio = (SELECT MAX(dtInicio) FROM HistoricoVinculo AS HV" &
                "     Where dtInicio <= W.dtNBCASP01" &
                " AND   HV.cdmatricula = FUN.cdmatricula" &
                " AND   HV.SqContrato = FUN.SqContrato))" &
                " AS cdVinculoEmpregaticio," &
                " (SELECT TOP 1 HistoricoGrupoFuncional.cdGrupoFuncional" &
                " From HistoricoGrupoFuncional" &
                " Where HistoricoGrupoFuncional.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoGrupoFuncional.SqContrato = FUN.SqContrato" &
                " AND HistoricoGrupoFuncional.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoGrupoFuncional AS HGF" &
                "          Where dtHistorico <= W.dtNBCASP01" &
                " AND HGF.CdMatricula = FUN.cdmatricula" &
                " AND HGF.SqContrato = FUN.SqContrato))" &
                " AS cdGrupoFuncional," &
                " (SELECT TOP 1 HistoricoBancario.nrBancoCC FROM HistoricoBancario" &
                " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoBancario.SqContrato = FUN.sqContrato" &
                " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" &
                "     Where HB.dtHistorico <= W.dtNBCASP30" &
                " AND HB.tpPensao = 0" &
                " AND HB.CdMatricula = FUN.cdmatricula" &
                " AND HB.SqContrato = FUN.sqContrato" &
                " )" &
                " )" &
                " AS nrBancoCC," &
                " (SELECT TOP 1 HistoricoBancario.nrAgenciaCC FROM HistoricoBancario" &
                " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoBancario.SqContrato = FUN.sqContrato" &
                " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" &
                "     Where HB.dtHistorico <= W.dtNBCASP30" &
                " AND HB.tpPensao = 0" &
                " AND HB.CdMatricula = FUN.cdmatricula" &
                " AND HB.SqContrato = FUN.sqContrato" &
                " )" &
                " )" &
                " AS nrAgenciaCC," &
                " (SELECT TOP 1 HistoricoBancario.NrContaCorrente FROM HistoricoBancario" &
                " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoBancario.SqContrato = FUN.sqContrato" &
                " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" &
                "     Where HB.dtHistorico <= W.dtNBCASP30" &
                " AND HB.tpPensao = 0" &
                " AND HB.CdMatricula = FUN.cdmatricula" &
                " AND HB.SqContrato = FUN.sqContrato" &
                " )" &
                " )" &
                " AS nrContaCC," &
                " (SELECT TOP 1 HistoricoBancario.DgContaCorrente FROM HistoricoBancario" &
                " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoBancario.SqContrato = FUN.sqContrato" &
                " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" &
                "     Where HB.dtHistorico <= W.dtNBCASP30" &
                " AND HB.tpPensao = 0" &
                " AND HB.CdMatricula = FUN.cdmatricula" &
                " AND HB.SqContrato = FUN.sqContrato" &
                " )" &
                " )" &
                " AS dgContaCC," &
                " (SELECT TOP 1 HistoricoBancario.TpContaCC FROM HistoricoBancario" &
                " Where HistoricoBancario.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoBancario.SqContrato = FUN.sqContrato" &
                " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB" &
                "     Where HB.dtHistorico <= W.dtNBCASP30" &
                " AND HB.tpPensao = 0" &
                " AND HB.CdMatricula = FUN.cdmatricula" &
                " AND HB.SqContrato = FUN.sqContrato" &
                " )" &
                " )" &
                " AS tpContaCC," &
                " (SELECT TOP 1 HistoricoAgenteNocivo.cdAgenteNocivo" &
                " From HistoricoAgenteNocivo" &
                " Where HistoricoAgenteNocivo.cdMatricula = FUN.cdMatricula" &
                " AND   HistoricoAgenteNocivo.sqContrato = FUN.sqContrato" &
                " AND   HistoricoAgenteNocivo.dtHistorico = (SELECT MAX(HAN.dtHistorico) FROM HistoricoAgenteNocivo AS HAN" &
                " WHERE HAN.dtHistorico <= W.dtNBCASP01" &
                " AND   HAN.cdmatricula = FUN.cdmatricula" &
                " AND   HAN.sqContrato = FUN.sqContrato))" &
                " AS cdAgenteNocivo," &
                " GETDATE()" &
                ", FUN.dtAdmissao" &
                " FROM FUNCIONARIO FUN" &
                " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,@dtFOLHA30)) " &
                " OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,@dtFOLHA30))" &
                " OR (FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30))" &
                " END"

        ' Runs the CREATE text. In that body, HistoricoCargo and HistoricoBancario (tpPensao = 0
        ' only) use the latest dtHistorico on or before dtNBCASP30. HistoricoVinculo,
        ' HistoricoGrupoFuncional and HistoricoAgenteNocivo use the latest date on or before
        ' dtNBCASP01. HistoricoLotacao and HistoricoLocalContraCheque instead take the earliest
        ' entry strictly after dtNBCASP01, with type 'F' only for cdFilial and 'L' or 'F' for
        ' cdLocalTrabalho. The tests cdFilialTransf > 0 and cdLocalTransf > 0 sit outside the MIN
        ' subquery, so an earliest transfer holding 0 gives NULL rather than a later nonzero
        ' value.
        If Not supCreateRecordset(strSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPADRAO, glbPlataforma) Then
            ' Reached when the CREATE call reports failure. If the DROP had succeeded, the
            ' database is then left with no sp_FichaFinanceiraHeader at all.
            blnResult = False
        Else
            ' True only means the CREATE statement was accepted; no data has been written yet. The
            ' procedure body has no DELETE, so each later execution adds rows alongside any
            ' already in FichaFinanceiraHeader.
            blnResult = True
        End If

        ' Callers see only this Boolean. A False result does not say whether the SQL text or the
        ' connection failed, because the CREATE call's return value is the only thing checked.
        Return blnResult

    End Function


End Module
