' Reads contract balances and the rescission amount from the CPE database. ObterSaldoContrato
' first loads the contract row from FC_SALDO_CONTRATO for the current exercise year. It then fills
' vlSaldoALiquidar with a second, separate aggregate query over the commitments tied to that
' contract. ObterValorRescisao works on its own and returns a single movement value.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class ContratoSaldoDAO
	Implements IContratoSaldoDAO

	Public Function ObterSaldoContrato(codigoUnidadeGestoraContrato As Integer, anoContrato As Integer, numeroContrato As String, databaseCPE As VBLibrary.DAODatabase) As ContratoSaldo Implements IContratoSaldoDAO.ObterSaldoContrato
		Dim strSQL As New AutoStringBuilder
		' The period runs from January 1 to December 31 of ParametrosSistema.Exercicio, so the
		' function's balance covers the whole configured exercise year.
		strSQL &= String.Format(" SELECT * FROM FC_SALDO_CONTRATO({0},{1}) ", New Date(ParametrosSistema.Exercicio, 1, 1).ToSqlComData(), New Date(ParametrosSistema.Exercicio, 12, 31).ToSqlComData())
		strSQL &= String.Format(" WHERE cdUnidadeGestora = {0} 
                       AND dtAnoContratoInicial = {1} 
                       AND nrContratoInicial = {2}", codigoUnidadeGestoraContrato, anoContrato, numeroContrato.ToSqlComString)
		Dim contratoSaldo As ContratoSaldo = SULibrary.modSUSQL.supEnumeraSQL(Of ContratoSaldo)(strSQL, , databaseCPE).FirstOrDefault
		' If no contract row is found, Nothing is returned at once and the commitment query never
		' runs, because there would be no object to hold its result.
		If contratoSaldo Is Nothing Then Return contratoSaldo

		' The balance still to settle is commitment minus annulment minus settlement, summed over
		' every matching commitment; for example 1000 - 200 - 300 gives 500. COALESCE turns an
		' empty set into 0 instead of NULL.
		strSQL = "SELECT COALESCE(SUM(vlEmpenhado - vlAnulado - vlLiquidado),0) as SaldoALiquidar "
		strSQL &= " FROM ValoresEmpenho, Empenho"
		strSQL &= String.Format(" WHERE Empenho.cdUnidadeGestora = {0}", codigoUnidadeGestoraContrato)
		strSQL &= " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
		strSQL &= " AND Empenho.dtAnoemissao = ValoresEmpenho.dtAnoemissao"
		strSQL &= " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
		' Only rows with subcommitment sequence 0 are summed.
		strSQL &= " AND nrSequenciaSubempenho = 0"
		strSQL &= String.Format(" AND dtAnoContrato = {0}", anoContrato)
		strSQL &= String.Format(" AND nrContrato = {0} ", numeroContrato.ToSqlComString())
		contratoSaldo.vlSaldoALiquidar = SULibrary.modSUSQL.supValorSQL(strSQL, , databaseCPE, "SaldoALiquidar", 0)

		Return contratoSaldo
	End Function

	Public Function ObterValorRescisao(codigoUnidadeGestoraContrato As Integer, anoContrato As Integer, numeroContrato As String, databaseCPE As VBLibrary.DAODatabase) As Decimal Implements IContratoSaldoDAO.ObterValorRescisao
		Dim strSQL As String
		' TOP 1 together with ORDER BY nrSequencia DESC picks the rescission credit movement with
		' the highest sequence number, which is the latest one recorded for the contract.
		strSQL = "SELECT TOP 1 vlMovimento"
		strSQL &= "   FROM DATAVIEW_MOVIMENTO_CONTRATO"
		strSQL &= String.Format(" WHERE cdUnidadeGestora = {0}", codigoUnidadeGestoraContrato)
		strSQL &= String.Format("   AND dtAnoContratoInicial = {0}", anoContrato)
		strSQL &= String.Format("   AND nrContratoInicial = {0}", numeroContrato.ToSqlComString())
		strSQL &= String.Format("   AND cdHistoricoSistema = {0}", enumHistoricoPadrao.CREDITO_RESCISAO.GetHashCode())
		strSQL &= " ORDER BY nrSequencia DESC"

		Return SULibrary.modSUSQL.supValorSQL(strSQL, , databaseCPE, "vlMovimento", 0)
	End Function

End Class
