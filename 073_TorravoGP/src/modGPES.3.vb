' Rebuilds the stored procedure sp_FichaFinanceiraHeader_Reintegracao, which fills
' FichaFinanceiraHeader with one header row per competence for employee contracts that were
' terminated and later reintegrated. The single function sends two statements, in order, through
' SULibrary.modSUSQL.supCreateRecordset against the company database named in modComum. It first
' drops any existing procedure, then creates the new one. Only the outcome of the CREATE reaches
' the caller, so a failed DROP does not stop the rebuild. Nothing here executes the procedure. The
' code only defines it, and the data it inserts depends on the Empresa, FUNCIONARIO, WORK_NBCASP
' and history tables at the moment it is run.
Option Strict Off
Option Explicit On

Partial Public Module modGPES

    ''' <summary>
    ''' Returns True when the CREATE PROCEDURE batch is accepted and False otherwise. In the
    ''' generated procedure, cargo and bank columns use the history row with the latest dtHistorico
    ''' on or before dtNBCASP30, and bank rows count only with tpPensao 0 in that date search.
    ''' Vinculo, grupo funcional and agente nocivo use the latest date on or before dtNBCASP01.
    ''' cdFilial, cdLocalTrabalho and cdLocalContraCheque look forward instead: each takes the
    ''' earliest HistoricoLotacao transfer ('F' for filial, 'L' or 'F' for the work place) or
    ''' HistoricoLocalContraCheque competence strictly after dtNBCASP01, and the contracheque column
    ''' takes cdLocalAnt.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_SP_Insert_Reintegracao() As Boolean

        ' Holds one SQL batch at a time. It first carries the DROP text and is then overwritten
        ' with the full CREATE PROCEDURE text, so the two statements are always sent as separate
        ' calls. This matters because SQL Server requires CREATE PROCEDURE to be the first
        ' statement in its batch.
        Dim sSQL As String
        ' Records whether the CREATE call succeeded. It is the only value copied into the function
        ' result, so the DROP outcome never influences what the caller sees.
        Dim fVerifica As Boolean

        ' Starts the result as False. The last assignment in the function replaces it with the
        ' outcome of the CREATE call.
        FichaFinanceiraHeader_143169_SP_Insert_Reintegracao = False

        ' The procedure is dropped before it is recreated because CREATE PROCEDURE fails when a
        ' procedure with that name already exists. In SQL Server, DROP PROCEDURE raises an error
        ' when the procedure does not exist, as on a database where it was never created.
        ' Replacing the procedure by drop and create also discards any permissions that were
        ' granted on the old one.
        sSQL = "DROP PROCEDURE sp_FichaFinanceiraHeader_Reintegracao"
        ' The If has an empty body, so execution continues to the CREATE whether the DROP succeeds
        ' or fails. The numeric argument here is 640, while the CREATE call passes 512; its
        ' meaning lies inside SULibrary and is not interpreted here. A forward-only recordset type
        ' is requested even though neither statement returns rows.
        If Not SULibrary.modSUSQL.supCreateRecordset(sSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rdOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
        End If

        ' The procedure reads Empresa.dtFolha into @dtFOLHA01, so Empresa must yield a single row,
        ' and sets @dtFOLHA30 to one month later minus one day. Starting from day 1 of a 30-day
        ' month, this reaches day 1 of the next month and then day 30. Each WORK_NBCASP row whose
        ' dtNBCASP01 lies between DtReintegracao and @dtFOLHA30, inclusive, yields one row per
        ' qualifying contract, with dtCompetencia = dtNBCASP01, tpRegistro 0 and dtGravacao
        ' GETDATE(). A contract qualifies only when dtRescisao is earlier than DtReintegracao and
        ' has a different MONTH number. Because only the month number is compared, pairs in the
        ' same month of different years are skipped as well.
        sSQL = "CREATE PROCEDURE sp_FichaFinanceiraHeader_Reintegracao " &
                " AS" &
                " BEGIN" &
                " DECLARE @dtFOLHA01  DATETIME" &
                " DECLARE @dtFOLHA30  DATETIME" &
                " SET @dtFOLHA01 = (SELECT dtFolha FROM Empresa)" &
                " SET @dtFOLHA30 = DATEADD(MM, 1, @dtFOLHA01)" &
                " SET @dtFOLHA30 = DATEADD(DD, -1, @dtFOLHA30)" &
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
                " dtGravacao" &
                ", dtAdmissao" &
                " )" &
                " SELECT" &
                " FUN.cdmatricula," &
                " FUN.sqContrato," &
                " W.dtNBCASP01," &
                " 0, " &
                " (SELECT TOP 1 HistoricoCargo.CdCargo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " AND   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" &
                " Where dtHistorico <= W.dtNBCASP30" &
                " AND HC.cdmatricula = FUN.cdmatricula" &
                " AND HC.SqContrato = FUN.SqContrato))" &
                " AS cdCargo," &
                " (SELECT TOP 1 HistoricoCargo.cdFuncaoCargo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " AND   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" &
                "   Where dtHistorico <= W.dtNBCASP30" &
                " AND HC.cdmatricula = FUN.cdmatricula" &
                " AND HC.SqContrato = FUN.SqContrato))" &
                " AS cdFuncaoCargo," &
                " (SELECT TOP 1 HistoricoCargo.nrNivelCargo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " AND   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" &
                " Where dtHistorico <= W.dtNBCASP30" &
                " AND HC.cdmatricula = FUN.cdmatricula" &
                " AND HC.SqContrato = FUN.SqContrato))" &
                " AS nrNivelCargo," &
                " (SELECT TOP 1 HistoricoCargo.cdMotivo" &
                " From HistoricoCargo" &
                " Where HistoricoCargo.cdMatricula = FUN.cdMatricula" &
                " AND   HistoricoCargo.SqContrato = FUN.SqContrato" &
                " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC" &
                " Where dtHistorico <= W.dtNBCASP30" &
                " AND HC.cdmatricula = FUN.cdmatricula" &
                " AND HC.SqContrato = FUN.SqContrato))" &
                " AS cdMotivo," &
                " (SELECT TOP 1 HistoricoLotacao.cdFilialTransf" &
                " From HistoricoLotacao" &
                " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula" &
                " AND HistoricoLotacao.SqContrato = FUN.SqContrato" &
                " AND cdFilialTransf > 0" &
                " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL" &
                "       WHERE (HL.dtTransferencia > W.dtNBCASP01" &
                " AND ((HL.tpTransferencia = 'F'" &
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
                " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtReintegracao AND @dtFOLHA30) )" &
                " WHERE FUN.dtRescisao IS NOT NULL" &
                " AND FUN.DtReintegracao IS NOT NULL" &
                " AND FUN.dtRescisao < FUN.DtReintegracao" &
                " AND MONTH(FUN.dtRescisao) <> MONTH(FUN.DtReintegracao)" &
                " END"

        ' Each header column after the first four comes from a correlated TOP 1 subquery keyed on
        ' cdMatricula and SqContrato, so it stays NULL when no row qualifies. Salary columns take
        ' the HistoricoSalarial row with the latest DtHistorico on or before dtNBCASP01, with ties
        ' going to the latest dtGravacao, and only rows whose inSimulado and inMovtoFuncao are 0.
        ' The four fixed-salary columns also require dtNBCASP01 or dtNBCASP30 to fall inside the
        ' row's validity range, where a missing start is read as dtNBCASP01 and a missing end as
        ' dtNBCASP30. For example, validity starting mid-period with no end matches through
        ' dtNBCASP30.
        If Not SULibrary.modSUSQL.supCreateRecordset(sSQL, 512, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rdOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
            ' The CREATE call reported failure, so the caller receives False and no retry is made.
            ' The DROP has already run, so the procedure may now be absent from the database.
            fVerifica = False
        Else
            ' Success means supCreateRecordset accepted the CREATE batch. The procedure is now
            ' defined but has not been run, so FichaFinanceiraHeader has not been touched by this
            ' function.
            fVerifica = True
        End If

        ' Copies the CREATE outcome into the function result. Because the result depends on that
        ' call alone, a True return also covers the case where the earlier DROP failed because no
        ' previous procedure existed.
        FichaFinanceiraHeader_143169_SP_Insert_Reintegracao = fVerifica

    End Function

End Module
