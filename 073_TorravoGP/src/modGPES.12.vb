' Fills in blank or placeholder columns on FichaFinanceiraHeader rows with SQL UPDATE statements,
' one after another in a fixed order. Most steps come in pairs. The first copies a value from a
' dated history table, using the earliest history record on or after the row's dtCompetencia (the
' HistoricoAgenteNocivo step uses the latest on or before). The second copies the current
' FUNCIONARIO value into the rows that are still empty. Most steps only touch tpRegistro = 0 rows
' whose dtCompetencia matches a WORK_NBCASP.dtNBCASP01 date. That work table is filled by the
' FichaFinanceiraHeader_SP_WORK_NBCASP call, which runs first.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUSQL


Partial Public Module modGPES

	''' <summary>
	''' Returns True only if the preparation call and every UPDATE step pass, and False otherwise.
	''' Callers receive the Boolean inside an Object. Each fill step only targets rows whose column
	''' is null or holds an "empty" marker, so a column that already has a value is kept. The marker
	''' differs by column: -1 for cdEstruturaSalarial; 0 or -1 for cdVinculoEmpregaticio; 0 for
	''' cdGrupoFuncional, cdAgenteNocivo, cdCargo and cdMotivoCargo; a single space for tpPagamento.
	''' The dgContaCC steps are the exception: they overwrite any value that differs from the
	''' source.
	''' </summary>
	Function VI_FFH_Verifica _
		() _
		As Object
		' Has no As clause, so under Option Strict Off it is an Object that holds the outcome
		' until it is copied into the return value.
		Dim lResultado
		' Starts as False, so a chain that stops at any step returns failure without further
		' assignment.
		lResultado = False
		
		
		' The steps are joined with AndAlso, so a step runs only while the previous test held.
		' Each test is (Not result) = 0; a Boolean True or an Integer -1 from supCreateRecordset
		' passes it. The first test that fails ends the chain and skips every later UPDATE. Steps
		' that already ran are not undone here. For the salary step, the HS row must have the
		' smallest dtGravacao among unsimulated, non-function-move records whose dtHistorico is on
		' or after the competence. The competence must also fall between
		' COALESCE(dtinicioValidadeSalario, dtValidade) and dtValidade. When the start date is
		' null, that window shrinks to dtValidade alone.
		If FichaFinanceiraHeader_SP_WORK_NBCASP() AndAlso (Not supCreateRecordset("" & 
			" UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdEstruturaSalarial = HS.cdEstruturaSalarial," & 
			" FichaFinanceiraHeader.cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial," & 
			" FichaFinanceiraHeader.nrSequenciaFaixa = HS.nrSequenciaFaixa," & 
			" FichaFinanceiraHeader.tpPagamento = HS.tpPagamento," & 
			" FichaFinanceiraHeader.vlSalarioFaixa = HS.vlSalarioFaixa," & 
			" FichaFinanceiraHeader.vlSalarioFixo = HS.VlSalario," & 
			" FichaFinanceiraHeader.vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," & 
			" FichaFinanceiraHeader.dtInicioFaixa = HS.dtValidade," & 
			" FichaFinanceiraHeader.dtFinalFaixa = HS.dtFinalValidade," & 
			" FichaFinanceiraHeader.vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," & 
			" FichaFinanceiraHeader.dtInicioFixo = HS.dtInicioValidadeSalario," & 
			" FichaFinanceiraHeader.dtFinalFixo = HS.dtFinalValidadeSalario," & 
			" FichaFinanceiraHeader.nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," & 
			" FichaFinanceiraHeader.cdMotivoSalario = HS.cdMotivo" & 
			" FROM HistoricoSalarial HS" &
			" Where HS.cdMatricula = FichaFinanceiraHeader.cdMatricula" & 
			" AND HS.sqContrato = FichaFinanceiraHeader.sqContrato" & 
			" AND HS.dtGravacao >= FichaFinanceiraHeader.dtCompetencia" & 
			" AND HS.dtGravacao =" & 
			" (Select min(dtGravacao) from HistoricoSalarial HS1" &
			" Where HS1.dtHistorico >= FichaFinanceiraHeader.DtCompetencia" & 
			" and HS1.cdmatricula = FichaFinanceiraHeader.cdMatricula" & 
			" and HS1.SqContrato = FichaFinanceiraHeader.sqContrato" & 
			" AND HS1.inMovtoFuncao = 0" & 
			" AND HS1.inSimulado = 0" & 
			" )" & 
			" AND FichaFinanceiraHeader.dtCompetencia BETWEEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) AND HS.dtValidade" & 
			" AND ( FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" & 
			" or FichaFinanceiraHeader.cdEstruturaSalarial = -1 )" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial," & 
			" FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial," & 
			" FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa," & 
			" FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" WHERE (FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" & 
			" or FichaFinanceiraHeader.cdEstruturaSalarial = -1 )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdVinculoEmpregaticio = HistoricoVinculo.cdVinculoEmpregaticio" & 
			" FROM FichaFinanceiraHeader" & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" INNER JOIN HistoricoVinculo ON" & 
			" (" & 
			" FUN.cdMatricula = HistoricoVinculo.cdMatricula And FUN.sqContrato = HistoricoVinculo.sqContrato" & 
			" AND HistoricoVinculo.dtInicio =" & 
			"    (SELECT MIN(dtInicio) FROM HistoricoVinculo HV" & 
			"     WHERE HV.dtInicio >= W.dtNBCASP01" & 
			"       AND HV.cdmatricula = FUN.cdMatricula" & 
			"       AND HV.SqContrato = FUN.sqContrato" & 
			"    )" & 
			" )" & 
			" WHERE ( FichaFinanceiraHeader.cdVinculoEmpregaticio IS Null OR FichaFinanceiraHeader.cdVinculoEmpregaticio = 0 OR FichaFinanceiraHeader.cdVinculoEmpregaticio = -1 )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" WHERE ( FichaFinanceiraHeader.cdVinculoEmpregaticio IS Null OR FichaFinanceiraHeader.cdVinculoEmpregaticio = 0 OR FichaFinanceiraHeader.cdVinculoEmpregaticio = -1 )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdGrupoFuncional = HistoricoGrupoFuncional.cdGrupoFuncional" & 
			" FROM FichaFinanceiraHeader" & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" INNER JOIN HistoricoGrupoFuncional ON" & 
			" (" & 
			" FUN.cdMatricula = HistoricoGrupoFuncional.cdMatricula And FUN.sqContrato = HistoricoGrupoFuncional.sqContrato" & 
			" AND HistoricoGrupoFuncional.dtHistorico =" & 
			"    (SELECT MIN(dtHistorico) FROM HistoricoGrupoFuncional HGF" & 
			"     WHERE HGF.dtHistorico >= W.dtNBCASP01" & 
			"       AND HGF.cdmatricula = FUN.cdMatricula" & 
			"       AND HGF.sqContrato = FUN.sqContrato" & 
			"    )" & 
			" )" & 
			" WHERE ( FichaFinanceiraHeader.cdGrupoFuncional Is Null or  FichaFinanceiraHeader.cdGrupoFuncional = 0 ) " & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdGrupoFuncional = FUN.cdGrupoFuncional" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" WHERE ( FichaFinanceiraHeader.cdGrupoFuncional Is Null or  FichaFinanceiraHeader.cdGrupoFuncional = 0 ) " & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.nrBancoCC = HistoricoBancario.nrBancoCC," & 
			" FichaFinanceiraHeader.nrAgenciaCC = HistoricoBancario.nrAgenciaCC," & 
			" FichaFinanceiraHeader.nrContaCC = HistoricoBancario.NrContaCorrente," & 
			" FichaFinanceiraHeader.dgContaCC = HistoricoBancario.DgContaCorrente," & 
			" FichaFinanceiraHeader.tpContaCC = HistoricoBancario.TpContaCC" & 
			" From FichaFinanceiraHeader" & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" INNER JOIN HistoricoBancario ON" & 
			" (" & 
			" FUN.cdMatricula = HistoricoBancario.cdMatricula And FUN.sqContrato = HistoricoBancario.sqContrato" & 
			" AND HistoricoBancario.dtHistorico =" & 
			"    (SELECT MIN(dtHistorico) FROM HistoricoBancario HA" & 
			"     Where HA.DtHistorico >= W.dtNBCASP01" & 
			"       AND HA.cdmatricula = FUN.cdMatricula" & 
			"       AND HA.sqContrato = FUN.sqContrato" & 
			"    )" & 
			" )" & 
			" Where ( (FichaFinanceiraHeader.nrBancoCC Is Null or FichaFinanceiraHeader.nrBancoCC = 0)" & 
			" OR  (FichaFinanceiraHeader.nrBancoCC > 0 and FichaFinanceiraHeader.nrAgenciaCC > 0 and (FichaFinanceiraHeader.nrContaCC = '0' or trim(FichaFinanceiraHeader.nrContaCC) = '' ) ) )" & 
			" or ( FichaFinanceiraHeader.nrBancoCC = -1 AND FichaFinanceiraHeader.nrAgenciaCC = -1 and FichaFinanceiraHeader.nrContaCC = '-1'  )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.nrBancoCC = FUN.nrBancoContaCorrente," & 
			" FichaFinanceiraHeader.nrAgenciaCC = FUN.nrAgenciaContaCorrente," & 
			" FichaFinanceiraHeader.nrContaCC = FUN.nrContaCorrente," & 
			" FichaFinanceiraHeader.dgContaCC = FUN.dgContaCorrente," & 
			" FichaFinanceiraHeader.tpContaCC = FUN.cdTipoContaCorrente" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" Where ( (FichaFinanceiraHeader.nrBancoCC Is Null or FichaFinanceiraHeader.nrBancoCC = 0)" & 
			" OR  (FichaFinanceiraHeader.nrBancoCC > 0 and FichaFinanceiraHeader.nrAgenciaCC > 0 and (FichaFinanceiraHeader.nrContaCC = '0' or trim(FichaFinanceiraHeader.nrContaCC) = '' ) ) )" & 
			" or ( FichaFinanceiraHeader.nrBancoCC = -1 AND  FichaFinanceiraHeader.nrAgenciaCC = -1 and FichaFinanceiraHeader.nrContaCC = '-1'  )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdAgenteNocivo = HistoricoAgenteNocivo.cdAgenteNocivo" & 
			" FROM FichaFinanceiraHeader" & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" INNER JOIN HistoricoAgenteNocivo ON" & 
			" (" & 
			" FUN.cdMatricula = HistoricoAgenteNocivo.cdMatricula And FUN.sqContrato = HistoricoAgenteNocivo.sqContrato" & 
			" AND HistoricoAgenteNocivo.dtHistorico =" & 
			" (SELECT MAX(dtHistorico) FROM HistoricoAgenteNocivo HA" & 
			" WHERE HA.cdmatricula = FUN.cdMatricula" & 
			" AND HA.sqContrato = FUN.sqContrato" & 
			" AND HA.DtHistorico <= W.dtNBCASP01" & 
			" )" & 
			" )" & 
			" WHERE (FichaFinanceiraHeader.cdAgenteNocivo Is Null  OR FichaFinanceiraHeader.cdAgenteNocivo  = 0 )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" WHERE (FichaFinanceiraHeader.cdAgenteNocivo IS NULL OR FichaFinanceiraHeader.cdAgenteNocivo  = 0 )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01 " & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdCargo = HistoricoCargo.cdCargo," & 
			" FichaFinanceiraHeader.cdFuncaoCargo = HistoricoCargo.cdFuncaoCargo," & 
			" FichaFinanceiraHeader.nrNivelCargo = HistoricoCargo.nrNivelCargo," & 
			" FichaFinanceiraHeader.cdMotivoCargo = HistoricoCargo.cdMotivo" & 
			" FROM FichaFinanceiraHeader" & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" INNER JOIN HistoricoCargo ON" & 
			" (" & 
			" FUN.cdMatricula = HistoricoCargo.cdMatricula And FUN.sqContrato = HistoricoCargo.sqContrato" & 
			" AND HistoricoCargo.dtHistorico =" & 
			" (SELECT MIN(dtHistorico) FROM HistoricoCargo HC" & 
			"  WHERE HC.dtHistorico >= W.dtNBCASP01" & 
			"    AND HC.cdmatricula = FUN.cdMatricula" & 
			"    AND HC.SqContrato = FUN.sqContrato" & 
			" ))" & 
			" WHERE (FichaFinanceiraHeader.cdCargo IS Null or FichaFinanceiraHeader.cdCargo = 0 ) " & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",0,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdCargo = FUN.cdCargo," & 
			" FichaFinanceiraHeader.cdFuncaoCargo = FUN.cdFuncaoCargo," & 
			" FichaFinanceiraHeader.nrNivelCargo = FUN.nrNivelCargo" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia) " & 
			" WHERE (FichaFinanceiraHeader.cdCargo IS Null or FichaFinanceiraHeader.cdCargo = 0) " & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",0,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdMotivoCargo  = 1 " & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia) " & 
			" WHERE (FichaFinanceiraHeader.cdMotivoCargo IS Null or FichaFinanceiraHeader.cdMotivoCargo = 0) " & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",0,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET  FichaFinanceiraHeader.dgContaCC = HistoricoBancario.DgContaCorrente " & 
			" From FichaFinanceiraHeader" & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" INNER JOIN HistoricoBancario ON" & 
			" (" & 
			" FUN.cdMatricula = HistoricoBancario.cdMatricula And FUN.sqContrato = HistoricoBancario.sqContrato" & 
			" AND HistoricoBancario.dtHistorico =" & 
			"    (SELECT MIN(dtHistorico) FROM HistoricoBancario HA" & 
			"     Where HA.DtHistorico >= W.dtNBCASP01" & 
			"       AND HA.cdmatricula = FUN.cdMatricula" & 
			"       AND HA.sqContrato = FUN.sqContrato" & 
			"    )" & 
			" )" & 
			" Where FichaFinanceiraHeader.dgContaCC <> HistoricoBancario.DgContaCorrente" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET " & 
			" FichaFinanceiraHeader.dgContaCC = FUN.dgContaCorrente " & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" WHERE FichaFinanceiraHeader.dgContaCC <> FUN.dgContaCorrente" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			" UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.tpPagamento = HS.tpPagamento " & 
			" FROM HistoricoSalarial HS" &
			" Where HS.cdMatricula = FichaFinanceiraHeader.cdMatricula" & 
			" AND HS.sqContrato = FichaFinanceiraHeader.sqContrato" & 
			" AND HS.dtGravacao >= FichaFinanceiraHeader.dtCompetencia" & 
			" AND HS.dtGravacao =" & 
			" (Select min(dtGravacao) from HistoricoSalarial HS1" &
			" Where HS1.dtHistorico >= FichaFinanceiraHeader.DtCompetencia" & 
			" and HS1.cdmatricula = FichaFinanceiraHeader.cdMatricula" & 
			" and HS1.SqContrato = FichaFinanceiraHeader.sqContrato" & 
			" AND HS1.inMovtoFuncao = 0" & 
			" AND HS1.inSimulado = 0" & 
			" )" & 
			" AND FichaFinanceiraHeader.dtCompetencia BETWEEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) AND HS.dtValidade" & 
			" AND ( FichaFinanceiraHeader.tpPagamento IS NULL or FichaFinanceiraHeader.tpPagamento = ' ' ) " & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" WHERE ( FichaFinanceiraHeader.tpPagamento IS NULL or FichaFinanceiraHeader.tpPagamento = ' ' ) " & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			" UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdEstruturaSalarial = HS.cdEstruturaSalarial," & 
			" FichaFinanceiraHeader.cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial," & 
			" FichaFinanceiraHeader.nrSequenciaFaixa = HS.nrSequenciaFaixa," & 
			" FichaFinanceiraHeader.tpPagamento = HS.tpPagamento," & 
			" FichaFinanceiraHeader.vlSalarioFaixa = HS.vlSalarioFaixa," & 
			" FichaFinanceiraHeader.vlSalarioFixo = HS.VlSalario," & 
			" FichaFinanceiraHeader.vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," & 
			" FichaFinanceiraHeader.dtInicioFaixa = HS.dtValidade," & 
			" FichaFinanceiraHeader.dtFinalFaixa = HS.dtFinalValidade," & 
			" FichaFinanceiraHeader.vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," & 
			" FichaFinanceiraHeader.dtInicioFixo = HS.dtInicioValidadeSalario," & 
			" FichaFinanceiraHeader.dtFinalFixo = HS.dtFinalValidadeSalario," & 
			" FichaFinanceiraHeader.nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," & 
			" FichaFinanceiraHeader.cdMotivoSalario = HS.cdMotivo" & 
			" FROM HistoricoSalarial HS" &
			" Where HS.cdMatricula = FichaFinanceiraHeader.cdMatricula" & 
			" AND HS.sqContrato = FichaFinanceiraHeader.sqContrato" & 
			" AND HS.dtGravacao >= FichaFinanceiraHeader.dtCompetencia" & 
			" AND HS.dtGravacao =" & 
			" (Select min(dtGravacao) from HistoricoSalarial HS1" &
			" Where HS1.dtHistorico >= FichaFinanceiraHeader.DtCompetencia" & 
			" and HS1.cdmatricula = FichaFinanceiraHeader.cdMatricula" & 
			" and HS1.SqContrato = FichaFinanceiraHeader.sqContrato" & 
			" AND HS1.inMovtoFuncao = 0" & 
			" AND HS1.inSimulado = 0" & 
			" )" & 
			" AND FichaFinanceiraHeader.dtCompetencia BETWEEN COALESCE(HS.dtinicioValidadeSalario,HS.dtValidade) AND HS.dtValidade" & 
			" AND ( FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" & 
			" or FichaFinanceiraHeader.cdEstruturaSalarial = -1 )" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.cdEstruturaSalarial = FUN.cdEstruturaSalarial," & 
			" FichaFinanceiraHeader.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial," & 
			" FichaFinanceiraHeader.nrSequenciaFaixa = FUN.nrSequenciaFaixa," & 
			" FichaFinanceiraHeader.tpPagamento = FUN.tpPagamento" & 
			" FROM FichaFinanceiraHeader " & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & 
			" WHERE (FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" & 
			" or FichaFinanceiraHeader.cdEstruturaSalarial = -1 )" & 
			" AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01" & 
			" AND FichaFinanceiraHeader.tpRegistro = 0",128,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 AndAlso (Not supCreateRecordset("" & 
			"UPDATE FichaFinanceiraHeader" & 
			" SET FichaFinanceiraHeader.dtAdmissao = FUN.dtAdmissao" & 
			" FROM FichaFinanceiraHeader" & 
			" INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & 
			" WHERE FichaFinanceiraHeader.dtAdmissao Is Null",0,glbDataBaseEmpresa,glbDatabaseEmpresaODBC,TipoRecordset.lngTipoTabela,glbPlataforma)) = 0 _
			Then
			
			' Runs only after the last step has passed. That step sets dtAdmissao from FUNCIONARIO
			' on any header row where it is null, with no WORK_NBCASP or tpRegistro filter. Order
			' matters among the earlier steps. Each history fill runs before its FUNCIONARIO
			' fallback, so the fallback only reaches rows the history could not match. For
			' example, with salary-unrelated history records at day 10 and day 40 and a competence
			' at day 20, the MIN step takes the day 40 record. The agente nocivo MAX step would
			' take day 10.
			lResultado = True
		End If
		
		' Assigning to the function name sets the return value. The dgContaCC pair works
		' differently from the other steps: both updates overwrite any digit that differs from the
		' source. Because the FUNCIONARIO update runs second, the employee's current digit is what
		' remains on rows where both steps apply. The cargo steps are followed by a step that sets
		' cdMotivoCargo to 1 on rows still null or 0. The cargo steps pass 0 rather than 128 as
		' the second argument to supCreateRecordset.
		VI_FFH_Verifica = lResultado
	End Function
End Module
