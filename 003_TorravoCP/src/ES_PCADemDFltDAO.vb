' Builds floating-debt statement rows for each unit, nine-digit code, account description and
' consignation type, and loads explanatory notes. CarregaValores names a temporary table, and
' GravaValoresSaldoContabil drops any leftover table and refills it by SELECT INTO, splitting
' movements into inscription, payment, cancellation and other write-offs. A follow-up query maps
' accounts to nine-digit codes through ObterSQL_CodigoContabil and regroups them, and the table is
' dropped at the end. CarregaValoresNovasExplicativas works on its own, loading notes for one
' annex and unit into a container the caller supplies.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

<System.Runtime.InteropServices.ProgId("CPRel.ES_PCADemDFltDAO")> _
<VBLibrary.VB6ObjectAttribute("CPRel.ES_PCADemDFltDAO")> Public Class ES_PCADemDFltDAO
	
	'------------------------------------------------------------------------------------
	' Retorna o nome de uma tabela temporï¿½ria para conter o movimento contï¿½bil
	' de processamento.
	'------------------------------------------------------------------------------------
	Private Function ObterNomeTabelaTemporaria() As String
		
		' The name is a fixed prefix plus day, month, hour and second of the current date, from
		' the "ddmmhhss" pattern.
		ObterNomeTabelaTemporaria = "TMP_Saldo_Contabil_" & VB6Methods.Format6(fugRetornaDataCorrente(), "ddmmhhss", 0, 0)
		
	End Function
	
	'------------------------------------------------------------------------------------
	' Exclui valores do movimento contï¿½bil pois ja foram agrupados pela UG
	'------------------------------------------------------------------------------------
	Private Function ExcluiValoresSaldoContabil(ByVal parNomeTabelaTemporaria As String) As Boolean
		
		' Used both before the table is created and after it is read; the result of the drop is
		' ignored.
		Call supExecutaSQL("DROP TABLE " & parNomeTabelaTemporaria, 128, glbDatabaseMvtoODBC)
		ExcluiValoresSaldoContabil = True
		
	End Function
	
	'------------------------------------------------------------------------------------
	' Grava valores do movimento contï¿½bil pois ja foram agrupados pela UG
	'------------------------------------------------------------------------------------
	Private Function GravaValoresSaldoContabil(ByVal parNomeTabelaTemporaria As String, ByVal parListaUGs As String) As Boolean
		
		Dim SQL As String
		
		' Only the statement text is started here; the drop below runs as a separate statement
		' before this one is executed.
		SQL = "SELECT Saldo.cdContaContabil,"
		
		' Exclui o material temporario
		Call ExcluiValoresSaldoContabil(parNomeTabelaTemporaria)
		
		SQL = SQL & "   UG.TC_nrRegistro AS CodigoUnidadeGestora, "
		SQL = SQL & "   COALESCE(idTipoPlanoPrevidenciario, 0) TipoConsignacao,"
		' Balances are multiplied by -1, so a stored -500 appears as 500 in SaldoInicial and
		' SaldoFinal; only month 0 feeds the opening balance.
		SQL = SQL & "   SUM(CASE WHEN dtMesMovimento = 0 THEN vlSaldoMenosEstorno * -1 ELSE 0 END) SaldoInicial,"
		' Type 465 movements that are not reversals add, and reversed type 464 movements subtract,
		' e.g. a 465 of 1000 and a reversed 464 of 200 give 800.
		SQL = SQL & "   SUM(CASE WHEN cdTipoMovimento= 465 AND idEstorno = 0 THEN vlMovimento ELSE CASE WHEN cdTipoMovimento = 464 AND idEstorno = 1 THEN vlMovimento*-1 ELSE 0 END END) Inscricao,"
		' Incorporacao is a zero typed as MONEY, so the outer SUM works on a money column.
		SQL = SQL & "   CAST(0 AS MONEY) AS Incorporacao,"
		' Pagamento mirrors Inscricao with the types swapped, but counts only movements whose
		' counterpart account is in assunto group 1, 2 or 13.
		SQL = SQL & "   SUM(CASE WHEN cdTipoMovimento = 464 AND idEstorno = 0 AND idContraPartidaBanco <> 0 THEN vlMovimento ELSE CASE WHEN cdTipoMovimento = 465 AND idEstorno = 1 AND idContraPartidaBanco <> 0 THEN vlMovimento*-1 ELSE 0 END END) Pagamento,"
		' Cancelamento takes fact codes 13 and 14 and sums vlSaldoMenosEstorno rather than
		' vlMovimento.
		SQL = SQL & "   SUM(CASE WHEN idFatoContabil in (13,14) AND (cdTipoMovimento = 464 OR (cdTipoMovimento=465 AND idEstorno=1)) THEN vlSaldoMenosEstorno ELSE 0 END) Cancelamento,"
		' OutraBaixa keeps the 464 movements and reversed 465 movements that have neither fact
		' code 13 or 14 nor a counterpart in those groups.
		SQL = SQL & "   SUM(CASE WHEN cdTipoMovimento = 464 AND idEstorno = 0 AND idFatoContabil NOT IN (13,14) AND idContraPartidaBanco = 0 THEN vlMovimento"
		SQL = SQL & "  ELSE CASE WHEN cdTipoMovimento = 465 AND idEstorno = 1 AND idFatoContabil NOT IN (13,14) AND idContraPartidaBanco = 0 THEN vlMovimento*-1 ELSE 0 END END) OutraBaixa,"
		SQL = SQL & "   SUM(vlSaldoMenosEstorno * -1) SaldoFinal"
		SQL = SQL & " INTO " & parNomeTabelaTemporaria
		SQL = SQL & " FROM "
		SQL = SQL & " ("
		' The derived table takes the reversal flag from the Movimento row matched by unit and
		' sequence, and sets the counterpart group to 0 when the left join finds nothing.
		SQL = SQL & "  SELECT COALESCE(GrupoContraPartida.cdGrupoAssunto,0) idContraPartidaBanco,"
		SQL = SQL & "         PAI.cdUnidadeGestora, PAI.cdRetencao, PAI.idEstorno,"
		SQL = SQL & "         Saldo.cdTipoMovimento, Saldo.dtMesMovimento, Saldo.idFatoContabil, Saldo.cdContaContabil,"
		SQL = SQL & "         Saldo.vlMovimento, Saldo.vlSaldoMenosEstorno"
		SQL = SQL & "    FROM DATAVIEW_SALDO_CONTA_CONTABIL Saldo"
		SQL = SQL & "   INNER JOIN Movimento PAI ON (PAI.cdUnidadeGestora = Saldo.cdUnidadeGestora AND Pai.nrSequencia = Saldo.nrSequenciaSistema)"
		SQL = SQL & "    LEFT JOIN DATAVIEW_GRUPO_ASSUNTO GrupoContraPartida ON (GrupoContraPartida.cdGrupoAssunto in (1,2,13) AND GrupoContraPartida.cdContaContabil = Saldo.cdContraPartida)"
		' Only surplus indicator 'F' and level codes under 2.1. or 2.2. enter the statement.
		SQL = SQL & "   WHERE Saldo.idSuperavitFinanceiro = 'F'"
		SQL = SQL & "     AND (Saldo.cdNivelContabil LIKE '2.1.%' OR Saldo.cdNivelContabil LIKE '2.2.%' ) "
		' The list is appended without an empty check, so it must be a non-empty parenthesised
		' list such as (101,102).
		SQL = SQL & "     AND Saldo.cdUnidadeGestora IN " & parListaUGs
		SQL = SQL & " ) SALDO"
		SQL = SQL & " INNER JOIN UnidadeGestora UG ON (Saldo.cdUnidadeGestora = UG.cdUnidadeGestora)"
		' The left join supplies idTipoPlanoPrevidenciario, and COALESCE turns a missing retention
		' into consignation type 0.
		SQL = SQL & "  LEFT JOIN DATAVIEW_PPARETENCAO Retencao ON (Retencao.cdContaContabil = Saldo.cdContaContabil)"
		SQL = SQL & " GROUP BY UG.TC_nrRegistro, Saldo.cdContaContabil, COALESCE(idTipoPlanoPrevidenciario, 0)"
		
		' The flag 512 is passed through to supExecutaSQL unchanged.
		If supExecutaSQL(SQL, 512, glbDatabaseMvtoODBC) Then GravaValoresSaldoContabil = True
		
	End Function
	
	' Retorna o cï¿½digo contï¿½bil - matriz de 9 dï¿½gitos - conforme definiï¿½ï¿½o
	' do plano de contas (DATAVIEW_CONTA_CONTABIL).
	Private Function ObterSQL_CodigoContabil(ByVal parNomeTabela As String) As String
		
		' The argument must be the name or alias of the outer table; here it is called with the
		' alias Valores.
		ObterSQL_CodigoContabil = "SELECT TOP 1 SUBSTRING(REPLACE(cdNivelContabil,'.',''),1,9) " & " FROM DATAVIEW_CONTA_CONTABIL Conta" & " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaPlanoConta Hierarquia" & "    ON Conta.cdContaContabil = Hierarquia.cdContaContabilPai" & "   AND Hierarquia.cdContaContabil = " & parNomeTabela & ".cdContaContabil" & " WHERE idOrigemConta = 2" & " ORDER BY cdNivelContabil DESC"
		
	End Function
	
	''' <summary>
	''' Returns True and replaces parDados only when both the staging step and the query succeed.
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
		SQL = "SELECT CodigoUnidadeGestora,"
		SQL = SQL & " CodigoContabil,"
		SQL = SQL & " DescricaoDivida,"
		SQL = SQL & " TipoConsignacao,"
		SQL = SQL & " SUM(SaldoInicial) SaldoInicial,"
		SQL = SQL & " SUM(Inscricao) Inscricao,"
		SQL = SQL & " SUM(Incorporacao) Incorporacao,"
		SQL = SQL & " SUM(Pagamento) Pagamento,"
		SQL = SQL & " SUM(Cancelamento) Cancelamento,"
		SQL = SQL & " SUM(OutraBaixa) OutraBaixa,"
		SQL = SQL & " SUM(SaldoFinal) SaldoFinal"
		SQL = SQL & " FROM ("
		
		SQL = SQL & "SELECT Valores.CodigoUnidadeGestora,"
		
		' The alias Valores matches the alias given to the staging table below, so the subquery
		' reads the current staging row.
		SQL = SQL & "(" & ObterSQL_CodigoContabil("Valores") & ") CodigoContabil, "
		
		SQL = SQL & " Conta.dsConta DescricaoDivida,"
		SQL = SQL & " Valores.TipoConsignacao,"
		SQL = SQL & " Valores.SaldoInicial,"
		SQL = SQL & " Valores.Inscricao,"
		SQL = SQL & " Valores.Incorporacao,"
		SQL = SQL & " Valores.Pagamento,"
		SQL = SQL & " Valores.Cancelamento,"
		SQL = SQL & " Valores.OutraBaixa,"
		SQL = SQL & " Valores.SaldoFinal"
		
		SQL = SQL & " FROM " & NomeTabela & " Valores"
		' The inner join supplies dsConta as the debt description; staging rows whose account is
		' not in the plan drop out.
		SQL = SQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL Conta ON (Conta.cdContaContabil = Valores.cdContaContabil)"
		SQL = SQL & " ) A"
		' Regrouping merges accounts that share a nine-digit code, description and type; the query
		' sets no order.
		SQL = SQL & " GROUP BY CodigoUnidadeGestora, CodigoContabil, DescricaoDivida, TipoConsignacao"

		' --------------------------------------------------
		' Processa a consulta e carrega o objeto Container
		' --------------------------------------------------
		
		If GravaValoresSaldoContabil(NomeTabela, parListaUGs) Then
			
			If supConsultaSQL(SQL, 0, glbDatabaseMvtoODBC, rstLista) Then
				parDados = New clsContainer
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

	''' <summary>
	''' parDados is not created here: the caller must pass a container, and rows loaded into it are
	''' seen through the caller's reference; idCodigo is returned under two column names.
	''' </summary>
	Public Function CarregaValoresNovasExplicativas(ByVal paridAnexo As Int32, ByVal parUG As Int32, ByVal parDados As clsContainer) As Boolean
		Dim strSql As String
		Dim rstLista As DAORecordset
		strSql = "SELECT idCodigo Identificacao, dsNotaExplicativa TextoExplicativo, idCodigo IdentificacaoNotaExplicativa, " _
				& "      NOME_ARQUIVO NomeArquivo" _
				& "  FROM IAES.dbo.CP_PCA_NOTAEXPLICATIVA" _
				& " WHERE idAnexo = " & paridAnexo _
				& "   AND cdUnidadeGestora = " & parUG
		' The annex and unit numbers are joined into the text as plain numbers, and the result
		' stays False when the query fails.
		If supConsultaSQL(strSql, 0, glbDatabaseMvtoODBC, rstLista) Then
			parDados.LoadFromRecordset(rstLista, False)
			rstLista.Close()
			CarregaValoresNovasExplicativas = True
		End If
	End Function

End Class
