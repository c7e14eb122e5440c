Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Loads the balance of one contract amendment from FC_SALDO_TERMO_ADITIVO for the current exercise
''' year.
''' </summary>
Public Class TermoAditivoContratoSaldoDAO
	Implements ITermoAditivoContratoSaldoDAO

	''' <summary>
	''' Obtem o saldo do Termo Aditivo Contrato Saldo através do método ObterSaldoTermoAditivo
	''' </summary>
	''' <param name="codigoUnidadeGestoraContrato"></param>
	''' <param name="anoContrato"></param>
	''' <param name="numeroContrato"></param>
	''' <param name="numeroTermo"></param>
	''' <param name="databaseCPE"></param>
	''' <returns></returns>
	Public Function ObterSaldoTermoAditivo(codigoUnidadeGestoraContrato As Integer, anoContrato As Integer, numeroContrato As String, numeroTermo As String, databaseCPE As VBLibrary.DAODatabase) As TermoAditivoContratoSaldo Implements ITermoAditivoContratoSaldoDAO.ObterSaldoTermoAditivo
		Dim strSQL As String = ""
		' The function is called for January 1 to December 31 of ParametrosSistema.Exercicio, the
		' same window used for contract balances.
		strSQL &= String.Format(" SELECT * FROM FC_SALDO_TERMO_ADITIVO({0},{1}) ", New Date(ParametrosSistema.Exercicio, 1, 1).ToSqlComData(), New Date(ParametrosSistema.Exercicio, 12, 31).ToSqlComData())
		strSQL &= String.Format(" WHERE cdUnidadeGestora = {0} 
                       AND dtAnoContratoInicial = {1} 
                       AND nrContratoInicial = {2}
                       AND nrTermoAditivo = {3}", codigoUnidadeGestoraContrato, anoContrato, numeroContrato.ToSqlComString, numeroTermo.ToSqlComString)
		' The amendment is found by the managing unit, the contract year and number, and the
		' amendment number, all together. FirstOrDefault returns Nothing when no row matches.
		Return SULibrary.modSUSQL.supEnumeraSQL(Of TermoAditivoContratoSaldo)(strSQL, , databaseCPE).FirstOrDefault
	End Function

End Class
