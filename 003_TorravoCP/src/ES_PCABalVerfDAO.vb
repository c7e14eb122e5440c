' Builds trial-balance rows for each management unit and accounting code by staging grouped ledger
' balances in a temporary table and then querying that table. CarregaValores is the entry point:
' it gets a table name, has GravaValoresSaldoContabil fill the table with SELECT INTO, and runs a
' second query that maps each account to a nine-digit code through ObterSQL_CodigoContabil and
' derives debit/credit nature letters. The result is loaded into a clsContainer, and
' ExcluiValoresSaldoContabil then drops the table. The second query names the staging table, so it
' can only run after the staging step has succeeded.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

<System.Runtime.InteropServices.ProgId("CPRel.ES_PCABalVerfDAO")> _
<VBLibrary.VB6ObjectAttribute("CPRel.ES_PCABalVerfDAO")> Public Class ES_PCABalVerfDAO
	
	'------------------------------------------------------------------------------------
	' Retorna o nome de uma tabela temporï¿½ria para conter o movimento contï¿½bil
	' de processamento.
	'------------------------------------------------------------------------------------
	Private Function ObterNomeTabelaTemporaria() As String
		
		' The name is a fixed prefix plus day, month, hour and second of the current date from the
		' "ddmmhhss" pattern, e.g. 5 March at 14h with second 07 gives
		' TMP_Saldo_Contabil_05031407.
		ObterNomeTabelaTemporaria = "TMP_Saldo_Contabil_" & VB6Methods.Format6(fugRetornaDataCorrente(), "ddmmhhss", 0, 0)
		
	End Function

	'------------------------------------------------------------------------------------
	' Exclui valores do movimento contï¿½bil pois ja foram agrupados pela UG
	'------------------------------------------------------------------------------------
	Private Function ExcluiValoresSaldoContabil(ByVal parNomeTabelaTemporaria As String) As Boolean
		
		' The flag 128 is passed through to supExecutaSQL unchanged, and its result is ignored, so
		' this function returns True whatever the drop reports.
		Call supExecutaSQL("DROP TABLE " & parNomeTabelaTemporaria, 128, glbDatabaseMvtoODBC)
		ExcluiValoresSaldoContabil = True
		
	End Function

	'------------------------------------------------------------------------------------
	' Grava valores do movimento contï¿½bil pois ja foram agrupados pela UG
	'------------------------------------------------------------------------------------
	Private Function GravaValoresSaldoContabil(ByVal parNomeTabelaTemporaria As String, ByVal parListaUGs As String) As Boolean
		
		Dim SQL As String
		
		' SELECT INTO creates the table named by the caller, with one row per unit registration
		' number, account and surplus indicator.
		SQL = "SELECT UG.TC_nrRegistro AS CodigoUnidadeGestora,"
		SQL = SQL & "   Saldo.cdContaContabil,"
		SQL = SQL & "   idSuperavitFinanceiro IndicadorSuperavitFinanceiro,"
		' Month 0 rows hold the opening balance and feed only SaldoInicial, later months feed the
		' debit and credit movements, and every month feeds SaldoFinal; e.g. opening 100 plus a
		' month-3 row with debit 40, credit 10 and vlSaldoMenosEstorno 30 gives 100, 40, 10 and
		' 130.
		SQL = SQL & "   SUM(CASE WHEN dtMesMovimento = 0 THEN vlSaldoMenosEstorno ELSE 0 END) SaldoInicial,"
		SQL = SQL & "   SUM(CASE WHEN dtMesMovimento > 0 THEN vlDebitoLiquido     ELSE 0 END) MovimentoDebito,"
		SQL = SQL & "   SUM(CASE WHEN dtMesMovimento > 0 THEN vlCreditoLiquido    ELSE 0 END) MovimentoCredito,"
		SQL = SQL & "   SUM(vlSaldoMenosEstorno)                                              SaldoFinal"
		SQL = SQL & " INTO " & parNomeTabelaTemporaria
		SQL = SQL & "  FROM DATAVIEW_SALDO_CONTA_CONTABIL Saldo"
		SQL = SQL & " INNER JOIN UnidadeGestora UG ON (Saldo.cdUnidadeGestora = UG.cdUnidadeGestora)"
		' Accounts whose level code starts with 5.9.0 or 7.9.9 are kept out of every total.
		SQL = SQL & " WHERE  Saldo.cdNivelContabil NOT LIKE '5.9.0%'"
		SQL = SQL & "    AND Saldo.cdNivelContabil NOT LIKE '7.9.9%'"
		' An empty list applies no unit filter; otherwise the text is appended as is after IN, so
		' it must already be a parenthesised list such as (101,102).
		If parListaUGs <> "" Then
			SQL = SQL & " AND Saldo.cdUnidadeGestora IN " & parListaUGs
		End If
		SQL = SQL & " GROUP BY UG.TC_nrRegistro, Saldo.cdContaContabil, idSuperavitFinanceiro"

		' The result stays False when the statement fails, and CarregaValores then skips the query
		' that reads the table.
		If supExecutaSQL(SQL, 0, glbDatabaseMvtoODBC) Then GravaValoresSaldoContabil = True
		
	End Function
	
	' Retorna o cï¿½digo contï¿½bil - matriz de 9 dï¿½gitos - conforme definiï¿½ï¿½o
	' do plano de contas (DATAVIEW_CONTA_CONTABIL).
	Private Function ObterSQL_CodigoContabil(ByVal parNomeTabela As String) As String
		
		' Correlated subquery: for the outer row's cdContaContabil it finds the parent accounts in
		' the PPA hierarchy table (database name prefixed with glbPrefixoPPA), keeps those with
		' idOrigemConta 2 and takes the highest level code with its dots removed and cut to nine
		' characters, e.g. 1.1.1.1.1.01.00 becomes 111110100. The argument must be the name or
		' alias of the outer table.
		ObterSQL_CodigoContabil = "SELECT TOP 1 SUBSTRING(REPLACE(cdNivelContabil,'.',''),1,9) " & " FROM DATAVIEW_CONTA_CONTABIL Conta" & " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaPlanoConta Hierarquia" & "    ON Conta.cdContaContabil = Hierarquia.cdContaContabilPai" & "   AND Hierarquia.cdContaContabil = " & parNomeTabela & ".cdContaContabil" & " WHERE idOrigemConta = 2" & " ORDER BY cdNivelContabil DESC"
		
	End Function
	
	''' <summary>
	''' Returns True and replaces parDados only when both the staging step and the query succeed;
	''' otherwise parDados is left as the caller passed it.
	''' </summary>
	Public Function CarregaValores(ByVal parListaUGs As String, ByRef parDados As clsContainer) As Boolean
		
		Dim rstLista As DAORecordset
		Dim SQL As String
		Dim NomeTabela As String
		
		On Error GoTo TrataErro
		
		' Carrega o nome de uma tabela temporï¿½ria
		NomeTabela = ObterNomeTabelaTemporaria
		
		' Realiza o processamento - sem codigo contabil (o cï¿½digo conforme
		' definiï¿½ï¿½o do plano de contas serï¿½ carregada durante o processo
		' de consulta dos dados
		SQL = ""
		' The outer layer turns numeric natures into letters: 1 gives D, 2 gives C, and for 3 the
		' sign of SaldoInicial decides.
		SQL = SQL & " SELECT T.CodigoUnidadeGestora"
		SQL = SQL & "       ,T.CodigoContabil"
		SQL = SQL & "       ,T.IndicadorSuperavitFinanceiro"
		SQL = SQL & "       ,CASE"
		SQL = SQL & "           WHEN T.NaturezaSaldoInicial = 1"
		SQL = SQL & "              THEN 'D' "
		SQL = SQL & "           WHEN T.NaturezaSaldoInicial = 2"
		SQL = SQL & "              THEN 'C' "
		SQL = SQL & "           WHEN T.NaturezaSaldoInicial = 3 AND T.SaldoInicial < 0"
		SQL = SQL & "              THEN 'C'"
		SQL = SQL & "            WHEN T.NaturezaSaldoInicial = 3 AND T.SaldoInicial >= 0"
		SQL = SQL & "          THEN 'D'"
		SQL = SQL & "        END As NaturezaSaldoInicial"
		SQL = SQL & "       ,CASE"
		SQL = SQL & "           WHEN T.NaturezaSaldoFinal = 1"
		SQL = SQL & "              THEN 'D' "
		SQL = SQL & "           WHEN T.NaturezaSaldoFinal = 2"
		SQL = SQL & "              THEN 'C' "
		SQL = SQL & "           WHEN T.NaturezaSaldoFinal = 3"
		SQL = SQL & "              AND T.SaldoInicial < 0"
		SQL = SQL & "              THEN 'C'"
		SQL = SQL & "           WHEN T.NaturezaSaldoFinal = 3"
		SQL = SQL & "              AND T.SaldoInicial >= 0"
		SQL = SQL & "              THEN 'D'"
		SQL = SQL & "        END As NaturezaSaldoFinal"
		SQL = SQL & "       ,T.SaldoInicial"
		SQL = SQL & "       ,T.MovimentoDebito"
		SQL = SQL & "       ,T.MovimentoCredito"
		SQL = SQL & "       ,T.SaldoFinal"
		' The middle layer sums per unit, code, indicator and plan nature; a zero sum keeps the
		' plan's idNaturezaSaldo, a negative sum gives 2 and a positive one 1, e.g. a SaldoFinal
		' sum of -250 becomes 2 and then C.
		SQL = SQL & " FROM ("
		SQL = SQL & "    SELECT CodigoUnidadeGestora"
		SQL = SQL & "          ,CodigoContabil"
		SQL = SQL & "          ,IndicadorSuperavitFinanceiro"
		SQL = SQL & "       ,CASE"
		SQL = SQL & "          WHEN Sum(SaldoInicial) = 0"
		SQL = SQL & "             THEN idNaturezaSaldo"
		SQL = SQL & "          WHEN Sum(SaldoInicial) < 0"
		SQL = SQL & "             THEN 2 "
		SQL = SQL & "          WHEN Sum(SaldoInicial) > 0"
		SQL = SQL & "             THEN 1 "
		SQL = SQL & "          END As NaturezaSaldoInicial"
		SQL = SQL & "       ,CASE"
		SQL = SQL & "          WHEN Sum(SaldoFinal) = 0"
		SQL = SQL & "             THEN idNaturezaSaldo"
		SQL = SQL & "          WHEN Sum(SaldoFinal) < 0"
		SQL = SQL & "             THEN 2 "
		SQL = SQL & "          WHEN Sum(SaldoFinal) > 0"
		SQL = SQL & "             THEN 1 "
		SQL = SQL & "          END As NaturezaSaldoFinal"
		SQL = SQL & "       ,SUM(SaldoInicial) SaldoInicial"
		SQL = SQL & "       ,SUM(MovimentoDebito) MovimentoDebito"
		SQL = SQL & "       ,SUM(MovimentoCredito) MovimentoCredito"
		SQL = SQL & "       ,SUM(SaldoFinal) SaldoFinal"
		SQL = SQL & "    FROM ("
		
		' The inner layer reads the staging table and swaps cdContaContabil for the nine-digit
		' code, so several accounts that share a code are merged by the GROUP BY above.
		SQL = SQL & "SELECT CodigoUnidadeGestora,"
		
		SQL = SQL & "(" & ObterSQL_CodigoContabil(NomeTabela) & ") CodigoContabil, "
		
		SQL = SQL & " IndicadorSuperavitFinanceiro,"
		SQL = SQL & " SaldoInicial,"
		SQL = SQL & " MovimentoDebito,"
		SQL = SQL & " MovimentoCredito,"
		SQL = SQL & " SaldoFinal"
		
		SQL = SQL & " FROM " & NomeTabela
		
		SQL = SQL & " ) A"
		
		' Joins to the plan's distinct pairs of nine-digit code and nature; rows whose code finds
		' no match, a null code included, drop out, and a code listed with two natures yields one
		' row for each.
		SQL = SQL & "    INNER JOIN (SELECT SUBSTRING(REPLACE(cdNivelContabil, '.', ''), 1, 9) AS cdNivelContabil, idNaturezaSaldo FROM DATAVIEW_CONTA_CONTABIL GROUP BY SUBSTRING(REPLACE(cdNivelContabil, '.', ''), 1, 9), idNaturezaSaldo) CC ON cdNivelContabil = A.CodigoContabil"
		SQL = SQL & "    GROUP BY A.CodigoUnidadeGestora"
		SQL = SQL & "            ,A.CodigoContabil"
		SQL = SQL & "            ,A.IndicadorSuperavitFinanceiro"
		SQL = SQL & "            ,CC.idNaturezaSaldo"
		SQL = SQL & "    ) T"
		
		' Rows come out ordered by unit, code and indicator, which is the order the service
		' numbers them in.
		SQL = SQL & " ORDER BY T.CodigoUnidadeGestora"
		SQL = SQL & "         ,T.CodigoContabil"
		SQL = SQL & "         ,T.IndicadorSuperavitFinanceiro"
		
		' --------------------------------------------------
		' Processa a consulta e carrega o objeto Container
		' --------------------------------------------------
		
		If GravaValoresSaldoContabil(NomeTabela, parListaUGs) Then
			
			If supConsultaSQL(SQL, 0, glbDatabaseMvtoODBC, rstLista) Then
				parDados = New clsContainer
				' The recordset is copied into a new container and closed, so the caller gets only
				' the container.
				Call parDados.LoadFromRecordset(rstLista, False)
				Call rstLista.Close()
				CarregaValores = True
			End If
		End If
		
' Reached by falling through after normal completion as well as on error, so the staging table is
' dropped in both cases.
TrataErro: 
		Call ExcluiValoresSaldoContabil(NomeTabela)
		
	End Function
End Class
