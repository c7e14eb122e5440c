' Builds one large SQL statement that checks, per management unit and resource source, whether an
' expected available balance matches the balance actually booked, and returns the rows as DTOs.
' The constructor fixes the unit filter, the group of units, the fiscal year and the database for
' every call. ObterSaldoPorFonteRecursos then builds a CTE of twelve UNION ALL branches. Each
' branch computes one amount column and leaves the others at zero. An outer query adds those
' columns up per unit and source, derives the difference columns, drops all-zero rows and sorts
' the result.
Imports System.Collections.Generic
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
''' <summary>
''' Holds only constructor-supplied filter state, so one instance gives the same unit, group and
''' year filters to every query it runs.
''' </summary>
Public Class RelConferenciaDDRFonteRecursosSCDao
    Implements IRelConferenciaDDRFonteRecursosSCDao

    ''' <summary>
    ''' Text placed verbatim inside an SQL IN (...) list. It must therefore be a comma-separated
    ''' list that is valid there, for example 1,2,3 or quoted codes. It is used only when
    ''' UnidadeGestora is not "9999".
    ''' </summary>
    Private Property GrupoUnidadeGestora As String
    ''' <summary>
    ''' Never written into the SQL. It only acts as a switch: the value "9999" turns off the unit
    ''' filter in every branch, so all units are included.
    ''' </summary>
    Private Property UnidadeGestora As String
    ''' <summary>
    ''' Chooses the form of the vlDisponivelInicial output column. From 2021 on, the superávit
    ''' transfer is subtracted from it.
    ''' </summary>
    Private Property Exercicio As Integer
    ''' <summary>
    ''' Connection handed to supEnumeraSQL when the statement is executed.
    ''' </summary>
    Private Property DatabaseMvto As DAODatabase

    ''' <summary>
    ''' Stores the four values with no validation. An empty GrupoUnidadeGestora with a unit other
    ''' than "9999" would produce "IN ()" in every branch.
    ''' </summary>
    Public Sub New(ByVal parCdUnidadeGestora As String, ByVal parGrupoUnidadeGestora As String, ByVal parExercicio As Integer, ByVal parDatabase As DAODatabase)
        UnidadeGestora = parCdUnidadeGestora
        GrupoUnidadeGestora = parGrupoUnidadeGestora
        Exercicio = parExercicio
        DatabaseMvto = parDatabase
    End Sub


    ''' <summary>
    ''' Both dates are spliced verbatim after BETWEEN in every branch. Callers must therefore pass
    ''' complete SQL date literals (quotes included) in a format the server accepts. The range is
    ''' inclusive at both ends.
    ''' </summary>
    Public Function ObterSaldoPorFonteRecursos(ByVal pardtInicial As String, ByVal pardtFinal As String) As List(Of RelConferenciaDDRFonteRecursosSCDTO) Implements IRelConferenciaDDRFonteRecursosSCDao.ObterSaldoPorFonteRecursos


        ' The CTE Movimento_TCE stacks twelve branches with UNION ALL. UNION ALL matches columns
        ' by position, so each branch must list the same fourteen columns in the same order. A new
        ' amount column has to be added to every branch, as 0 wherever it is not computed.
        Dim strSQL As New AutoStringBuilder("  WITH Movimento_TCE ")

        strSQL += " AS ( "

        ' Saldo Anterior Conta 8.2.1.1.1 + Transferência para Superávit
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora	"
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso	"
        ' Movement types 460 and 464 are counted positive and all others negative, and the sum is
        ' then negated. Example: a 460 of 100 and a 461 of 30 give 100 - 30 = 70, which becomes
        ' vlDisponivel = -70. COALESCE turns a null vlMovimento into 0 so that it does not drop
        ' out of the SUM.
        strSQL += " 		,SUM(COALESCE(CASE "
        strSQL += " 					WHEN cdTipoMovimento IN (460, 464) "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) *-1 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        ' Every branch that reads MovimentoCC_TCE keeps only current-account codes below 100. The
        ' same cut is repeated in each such branch.
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        ' The same unit/group condition is appended to each branch, so the filter applies evenly
        ' to all twelve amounts.
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        ' This branch takes all four movement types under accounts starting with 8.2.1.1.1, so it
        ' measures the booked available balance for the period.
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461, 464, 465) "
        strSQL += " 		AND cdNivelContabil LIKE '8.2.1.1.1%' "
        ' The date range repeats in each branch. Changing the period rule means editing all twelve
        ' occurrences.
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += " "
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        ' Same sign rule as vlDisponivel, but only types 460 and 461 are selected below. Types 464
        ' and 465 are therefore left out of the opening balance. Example: 460 of 500 and 461 of
        ' 200 give (500 - 200) * -1 = -300.
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento = 460 "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) * -1 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        ' Restricting to 460 and 461 is what separates this opening-balance figure from
        ' vlDisponivel, which also counts 464 and 465.
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461) "
        strSQL += " 		AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '8.2.1.1.1%' "
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += " "
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        ' Here 464 is positive and 465 negative before negation. Example: a 464 of 80 and a 465 of
        ' 20 give (80 - 20) * -1 = -60.
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento = 464 "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) * -1 AS vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        ' Only types 464 and 465 count here. Each movement must also pass the EXISTS check below.
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (464, 465) "
        strSQL += " 		AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '8.2.1.1.1%' "
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        ' Keeps a movement only if a row in Movimento with the same unit and sequence number has
        ' history code 883 or 884. EXISTS cannot duplicate rows the way a join could when several
        ' Movimento rows match.
        strSQL += "        AND EXISTS (SELECT 1 FROM Movimento "
        strSQL += "                             WHERE Movimento.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += "                               AND Movimento.nrSequencia = MovimentoCC_TCE.nrSequencia "
        strSQL += "                               AND Movimento.cdHistoricoSistema IN (883, 884)) "
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Receita arrecadada liquida
        ' Amounts for this branch come from the revenue balance view, not from MovimentoCC_TCE.
        ' The source is taken from RECEITA through cdReceita, and the current-account cut does not
        ' apply.
        strSQL += " 	SELECT DATAVIEW_SALDO_RECEITA.cdUnidadeGestora "
        strSQL += " 		,RECEITA.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,SUM(vlreceitaarrecadadaliquida) AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM DATAVIEW_SALDO_RECEITA "
        ' An inner join, so revenue rows without a matching RECEITA row are left out of
        ' vlReceitaRealizada.
        strSQL += " 	INNER JOIN RECEITA ON DATAVIEW_SALDO_RECEITA.CDRECEITA = RECEITA.cdReceita "
        strSQL += String.Format(" 	WHERE DATAVIEW_SALDO_RECEITA.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND DATAVIEW_SALDO_RECEITA.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 	GROUP BY DATAVIEW_SALDO_RECEITA.cdUnidadeGestora "
        strSQL += " 		,RECEITA.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Cancelamento de Restos
        ' The source of a restos cancellation is read from the linked Empenho row, matched on
        ' unit, issue year and number.
        strSQL += " 	SELECT DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
        strSQL += " 		,Empenho.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        ' COALESCE keeps a null cancellation amount from leaving the whole group's SUM null.
        strSQL += " 		,SUM(COALESCE(vlCancelamentoRestosMenosEstorno, 0)) AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM DATAVIEW_SALDO_EMPENHO_RESTOS "
        strSQL += " 	INNER JOIN EMPENHO ON DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora = Empenho.cdUnidadeGestora "
        strSQL += " 		AND DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao = Empenho.dtAnoEmissao "
        strSQL += " 		AND DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho = Empenho.nrEmpenho "
        ' This condition sits in the join, so only view rows whose idEmpenho is 1 ever reach the
        ' sum.
        strSQL += " 		AND DATAVIEW_SALDO_EMPENHO_RESTOS.idEmpenho = 1 "
        strSQL += String.Format(" 	WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 	GROUP BY DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
        strSQL += " 		,Empenho.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Transferências recebidas por fonte de recurso (460-8.2.1.1.1.01-Ativo) e (461-8.2.1.1.1.02-Ativo)
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        ' Same sign rule as vlDisponivel, applied to accounts starting with 4.5.1. The result is
        ' negated, so net movements on those accounts show up with their sign flipped.
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento IN (460, 464) "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) *-1 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461, 464, 465) "
        ' Only the account prefix differs from the first branch. That prefix decides which
        ' transfers are counted as received.
        strSQL += " 		AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '4.5.1%' "
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Transferências concedidas por fonte de recurso (460-3.5.1.1.1.04.01-Passivo) e (461-3.5.1.1.1.04.02-Passivo)
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        ' Unlike most branches, this sum is not negated. Example: a 460 of 100 and a 461 of 30
        ' give +70 here, where the received-transfer branch would give -70.
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento IN (460, 464) "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461, 464, 465) "
        ' Accounts starting with 3.5.1 feed vlTransferenciasConcedidas, which the outer query
        ' subtracts from the calculated balance.
        strSQL += " 		AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '3.5.1%' "
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Empenho liquido (empenhado + anular - liquidado)
        ' The expense balance view already carries cdFonteRecurso, so this branch needs no join.
        ' It sums the view's vlEmpenhadoLiquido for the period.
        strSQL += " 	SELECT DATAVIEW_SALDO_DESPESA.cdUnidadeGestora "
        strSQL += " 		,DATAVIEW_SALDO_DESPESA.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,SUM(vlEmpenhadoLiquido) AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM DATAVIEW_SALDO_DESPESA "
        strSQL += String.Format(" 	WHERE DATAVIEW_SALDO_DESPESA.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 	GROUP BY DATAVIEW_SALDO_DESPESA.cdUnidadeGestora "
        strSQL += " 		,DATAVIEW_SALDO_DESPESA.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Comprometido Empenho 8.2.1.1.2-Ativo
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        ' Same negated sign rule, on accounts starting with 8.2.1.1.2. The result is added into
        ' vlDiferenca2, not into the calculated balance.
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento IN (460, 464) "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) * -1 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461, 464, 465) "
        ' LIKE with a trailing % matches every account whose level code starts with this prefix,
        ' including all of its sub-accounts.
        strSQL += " 		AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '8.2.1.1.2%' "
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Comprometido Retenção 8.2.1.1.3.02-Ativo
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento IN (460, 464) "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) * -1 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461, 464, 465) "
        ' Each prefix is longer here than in the other comprometido branch, so 8.2.1.1.3.02 and
        ' 8.2.1.1.3.01 never catch the same accounts.
        strSQL += " 		AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '8.2.1.1.3.02%' "
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Comprometido Liquidação 8.2.1.1.3.01
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento IN (460, 464) "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) * -1 AS vlComprometidoLiquidacao "
        strSQL += " 		,0 AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        strSQL += " 	INNER JOIN DATAVIEW_CONTA_CONTABIL ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461, 464, 465) "
        ' Together with the two branches above, this gives the three comprometido amounts that
        ' vlDiferenca2 adds to vlDisponivel.
        strSQL += " 		AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '8.2.1.1.3.01%' "
        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        strSQL += " 	UNION ALL "
        strSQL += "  " ' Ativo Financeiro ADR adação efetuada pelo gestor Área coordenadora dia 26/03/2022
        strSQL += " 	SELECT MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += " 		,0 AS vlDisponivel "
        strSQL += " 		,0 AS vlDisponivelInicial "
        strSQL += " 		,0 vlTransferenciaSuperavit "
        strSQL += " 		,0 AS vlReceitaRealizada "
        strSQL += " 		,0 AS vlCancelamentoRestos "
        strSQL += " 		,0 AS vlTransferenciasRecebidas "
        strSQL += " 		,0 AS vlTransferenciasConcedidas "
        strSQL += " 		,0 AS vlEmpenhado "
        strSQL += " 		,0 AS vlComprometidoEmpenho "
        strSQL += " 		,0 AS vlComprometidoRetencao "
        strSQL += " 		,0 AS vlComprometidoLiquidacao "
        ' Not negated, and the outer query subtracts it in vlDiferenca2. Example: a 460 of 100 and
        ' a 461 of 30 give +70 here, which reduces vlDiferenca2 by 70.
        strSQL += " 		,SUM(COALESCE(CASE  "
        strSQL += " 					WHEN cdTipoMovimento IN (460, 464) "
        strSQL += " 						THEN vlMovimento "
        strSQL += " 					ELSE vlMovimento * - 1 "
        strSQL += " 					END, 0)) AS vlAtivoFinanceiro "
        strSQL += " 	FROM MovimentoCC_TCE "
        ' This branch has no join to DATAVIEW_CONTA_CONTABIL. Accounts are chosen by the
        ' group-code subquery below, not by a level prefix.
        strSQL += " 	WHERE MovimentoCC_TCE.cdContaCorrenteTCE < 100 "
        If UnidadeGestora <> "9999" Then
            'grupo unidade gestora selecionado
            strSQL += String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
        End If
        strSQL += " 		AND MovimentoCC_TCE.cdTipoMovimento IN (460, 461, 464, 465) "

        'RND 0115088074
        strSQL += " 		AND MovimentoCC_TCE.cdContaContabil IN ( "
        ' Keeps only movements whose accounting account appears in DATAVIEW_GRUPO_ASSUNTO under
        ' group codes 1, 2, 13 or 17. IN also stays correct when an account is listed under
        ' several of those groups.
        strSQL += " 			SELECT cdcontacontabil "
        strSQL += " 			FROM DATAVIEW_GRUPO_ASSUNTO "
        strSQL += " 			WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (1, 2, 13, 17) "
        strSQL += " 			) "

        strSQL += String.Format(" 		AND MovimentoCC_TCE.dtMovimento BETWEEN {0} AND {1} ", pardtInicial, pardtFinal)
        strSQL += " 	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
        strSQL += " 		,MovimentoCC_TCE.cdFonteRecurso "
        strSQL += "  "
        ' Closes the CTE. The statement below reads it once and aggregates it in the derived table
        ' DDR.
        strSQL += " 	) "
        strSQL += "  "
        ' The outer select only picks and adjusts columns from DDR. All sums and differences are
        ' already computed inside DDR.
        strSQL += " SELECT cdUnidadeGestora  "
        strSQL += " 	,cdFonteRecurso  "
        strSQL += " 	,cdFonteRecursoTC "
        ' Converts the TC source code to text and keeps its last two characters. Example: 12345
        ' gives '45'. The ORDER BY below repeats the same expression.
        strSQL += " 	,right(convert(VARCHAR, cdFonteRecursoTC), 2) AS cdEspecieTC "
        ' The adjustment is made only in this output column. vlSaldoCalculado and vlDiferenca1 are
        ' still computed inside DDR from the unadjusted vlDisponivelinicial.
        If Exercicio >= 2021 Then
            strSQL += " 	,(vlDisponivelinicial - vlTransferenciaSuperavit) AS vlDisponivelInicial"
        Else
            strSQL += " 	,vlDisponivelinicial "
        End If
        strSQL += " 	,vlReceitaRealizada "
        strSQL += " 	,vlCancelamentoRestos "
        strSQL += " 	,vlTransferenciasRecebidas "
        strSQL += " 	,vlTransferenciasConcedidas "
        strSQL += " 	,vlEmpenhado "
        strSQL += " 	,vlSaldoCalculado "
        strSQL += " 	,vlDisponivel "
        strSQL += " 	,vlDiferenca1 "
        strSQL += " 	,vlComprometidoEmpenho "
        strSQL += " 	,vlComprometidoRetencao "
        strSQL += " 	,vlComprometidoLiquidacao "
        strSQL += " 	,vlAtivoFinanceiro "
        strSQL += "     ,vlDiferenca2 "
        strSQL += " FROM ( "
        ' Regroups the CTE rows per unit, source and TC source, so the twelve one-column branch
        ' rows merge into one row with all amounts.
        strSQL += " 	SELECT Movimento_TCE.cdUnidadeGestora "
        strSQL += " 		,Movimento_TCE.cdFonteRecurso "
        strSQL += " 		,QueryFonteRecurso.cdFonteRecursoTC "
        strSQL += " 		,SUM(vlDisponivel) AS vlDisponivel "
        strSQL += " 		,SUM(vlDisponivelinicial) AS vlDisponivelinicial "
        strSQL += " 		,SUM(vlTransferenciaSuperavit) AS vlTransferenciaSuperavit "
        strSQL += " 		,SUM(vlEmpenhado) AS vlEmpenhado "
        strSQL += " 		,SUM(vlReceitaRealizada) AS vlReceitaRealizada "
        strSQL += " 		,SUM(vlCancelamentoRestos) AS vlCancelamentoRestos "
        strSQL += " 		,SUM(vlTransferenciasRecebidas) AS vlTransferenciasRecebidas "
        strSQL += " 		,SUM(vlTransferenciasConcedidas) AS vlTransferenciasConcedidas "
        ' Each CTE row has only one non-zero amount, so summing this expression row by row equals
        ' combining the summed columns. Example: opening 1000, revenue 500, cancellations 0,
        ' received 200, granted 100, committed 300 give 1000 + 500 + 0 + 200 - 100 - 300 = 1300.
        strSQL += " 		,SUM(vlDisponivelinicial+vlReceitaRealizada+vlCancelamentoRestos+vlTransferenciasRecebidas-vlTransferenciasConcedidas-vlEmpenhado) AS vlSaldoCalculado	 "
        ' Calculated balance minus booked available balance. Continuing the example, a
        ' vlDisponivel of 1250 gives vlDiferenca1 = 1300 - 1250 = 50. Zero means the two agree.
        strSQL += " 		,SUM((vlDisponivelinicial+vlReceitaRealizada+vlCancelamentoRestos+vlTransferenciasRecebidas-vlTransferenciasConcedidas-vlEmpenhado) - vlDisponivel) AS vlDiferenca1 "
        strSQL += " 		,SUM(vlComprometidoEmpenho) vlComprometidoEmpenho "
        strSQL += " 		,SUM(vlComprometidoRetencao) vlComprometidoRetencao "
        strSQL += " 		,SUM(vlComprometidoLiquidacao) vlComprometidoLiquidacao "
        strSQL += " 		,SUM(vlAtivoFinanceiro) vlAtivoFinanceiro "
        ' Example: disponível -500, comprometidos 200, 150 and 100, and ativo financeiro -50 give
        ' -500 + 200 + 150 + 100 - (-50) = 0, so the row balances.
        strSQL += " 	    ,SUM(vlDisponivel + vlComprometidoEmpenho + vlComprometidoRetencao + vlComprometidoLiquidacao - vlAtivoFinanceiro)  AS vlDiferenca2 "
        strSQL += " 	FROM Movimento_TCE "
        ' An inner join, so any source code missing from QueryFonteRecurso drops out entirely. A
        ' code matched by several rows there is split into one group per cdFonteRecursoTC.
        strSQL += " 	INNER JOIN QueryFonteRecurso ON Movimento_TCE.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        strSQL += " 	GROUP BY Movimento_TCE.cdUnidadeGestora "
        strSQL += " 		,Movimento_TCE.cdFonteRecurso "
        strSQL += " 		,QueryFonteRecurso.cdFonteRecursoTC "
        strSQL += " 	) AS DDR "

        ' Removes rows where every amount is zero. WHERE cannot see the outer select's aliases, so
        ' vlDisponivelinicial here is DDR's unadjusted column, even in years from 2021 on.
        strSQL += " WHERE vlDisponivelinicial <> 0 "
        strSQL += " 	OR vlTransferenciaSuperavit <> 0 "
        strSQL += " 	OR vlReceitaRealizada <> 0 "
        strSQL += " 	OR vlCancelamentoRestos <> 0 "
        strSQL += " 	OR vlTransferenciasRecebidas <> 0 "
        strSQL += " 	OR vlTransferenciasConcedidas <> 0 "
        strSQL += " 	OR vlEmpenhado <> 0 "
        strSQL += " 	OR vlSaldoCalculado <> 0 "
        strSQL += " 	OR vlDisponivel <> 0 "
        strSQL += " 	OR vlDiferenca1 <> 0 "
        strSQL += " 	OR vlComprometidoEmpenho <> 0 "
        strSQL += " 	OR vlComprometidoRetencao <> 0 "
        strSQL += " 	OR vlComprometidoLiquidacao <> 0 "
        strSQL += " 	OR vlAtivoFinanceiro <> 0 "
        strSQL += "    OR vlDiferenca2 <> 0 "
        ' Sorts by unit, then by the two-character species, then by source. Sources that share a
        ' species are therefore listed together within each unit.
        strSQL += " ORDER BY cdUnidadeGestora, right(convert(VARCHAR, cdFonteRecursoTC), 2), cdFonteRecurso, cdFonteRecursoTC"

        ' Runs the finished text through supEnumeraSQL on DatabaseMvto with the second argument
        ' left at its default. ToList materializes the result, so the query has run before the
        ' list is returned.
        Return supEnumeraSQL(Of RelConferenciaDDRFonteRecursosSCDTO)(strSQL, , DatabaseMvto).ToList()
    End Function


End Class
