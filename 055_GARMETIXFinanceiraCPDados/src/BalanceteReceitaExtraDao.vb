' Builds the SQL text of an extra-budgetary receipts report for a date range. An outer SELECT
' wraps the query, drops rows whose sum is zero and, unless CriandoViewTB is set, sorts by group
' type. Inside, a receipts part groups by account and group type. When ListarDespesas is set, two
' single-row parts are added from expense balances: liquidated minus paid (type -1) and committed
' minus liquidated (type 0). Both count only commitments issued and moved within the range. The
' labels of these rows change when the range covers exactly the whole fiscal year, and
' ConsiderarEstorno picks net or gross columns for every sum.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Public Class BalanceteReceitaExtraDao : Implements IBalanceteReceitaExtraDao


    Public Function ObterSQLIngressos(parFiltro As BalanceteReceitaExtraFiltroDTO) As String Implements IBalanceteReceitaExtraDao.ObterSQLIngressos

        Dim lstrSQL As String

        ' Exercicio is 1 January of the fiscal year and ExercicioFinal is the last day of its
        ' December. For fiscal year 2023, a filter of 01/01/2023–31/12/2023 matches both dates and
        ' gets the inscription labels; 01/01/2023–30/11/2023 does not.
        Dim Exercicio As DateTime = DateSerial(ParametrosSistema.Exercicio, 1, 1)
        Dim ExercicioFinal As DateTime = FuncoesCalendario.FugObterUltimoDiaMes(TipoMes.DEZEMBRO, ParametrosSistema.Exercicio)
        Dim ColunaRecebido As String
        Dim ColunaEmpenhado As String
        Dim ColunaLiquidado As String
        Dim ColunaPago As String

        ' The four columns switch together, so the receipt sum and both expense differences are
        ' all net or all gross.
        If parFiltro.ConsiderarEstorno Then
            ColunaRecebido = "REAN13.vlRecebidoLiquido"
            ColunaEmpenhado = "vlEmpenhadoLiquido"
            ColunaLiquidado = "vlLiquidadoMenosEstorno"
            ColunaPago = "vlPagoMenosEstorno"
        Else
            ColunaRecebido = "REAN13.vlRecebidoBruto"
            ColunaEmpenhado = "vlEmpenhadoBruto"
            ColunaLiquidado = "vlLiquidado"
            ColunaPago = "vlPago"
        End If

        ' The union becomes the derived table INGRESSOS. This lets a single WHERE on the
        ' SomaArrecadadoMes alias drop zero rows from every branch.
        lstrSQL = " SELECT * FROM ( "

        lstrSQL += " SELECT CC.cdContaContabil "
        lstrSQL += "      , CC.dsConta AS dsContaContabil "
        lstrSQL += "      , REAN13.TipoGrupoExtra AS cdTipoGrupoExtra "
        ' Every group type other than 1 gets the generic label; type 5 never reaches this CASE
        ' because of the WHERE below.
        lstrSQL += "      , CASE WHEN REAN13.TipoGrupoExtra = 1  "
        lstrSQL += "             THEN 'Depósitos Restituíveis e Valores Vinculados (Recebimentos Decorrentes de Apropriação de Retenções)' "
        lstrSQL += "             ELSE 'Outros Recebimentos Extraorçamentários' "
        lstrSQL += "             END AS dsTipoGrupoExtra "
        ' COALESCE turns a null sum into 0, so the outer zero filter also removes such groups.
        lstrSQL += String.Format("     , COALESCE(SUM(CASE WHEN REAN13.dtMovimento BETWEEN  {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)


        lstrSQL += String.Format("                         THEN {0}", ColunaRecebido)
        lstrSQL += "                          ELSE 0 "
        lstrSQL += "                          END "
        lstrSQL += "                    ) "
        lstrSQL += "                 ,0) AS SomaArrecadadoMes "

        lstrSQL += "   FROM DATAVIEW_RECEBIMENTO_EXTRA_AN13 REAN13 "
        lstrSQL += "  INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC ON CC.cdContaContabil = REAN13.cdContaContabil "
        lstrSQL += String.Format(" WHERE REAN13.dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
        lstrSQL += "    AND REAN13.TipoGrupoExtra <> 5 "
        If Not String.IsNullOrWhiteSpace(parFiltro.RelacaoUgs) Then
            ' RelacaoUgs is inserted as it stands after IN and must be a parenthesised list. A
            ' blank value skips the filter, here and in the expense parts below.
            lstrSQL += String.Format(" AND REAN13.cdUnidadeGestora IN {0}", parFiltro.RelacaoUgs)
        End If
        lstrSQL += " GROUP BY CC.cdContaContabil "
        lstrSQL += "        , CC.dsConta "
        lstrSQL += "        , REAN13.TipoGrupoExtra "

        If parFiltro.ListarDespesas Then
            lstrSQL += " UNION ALL "

            lstrSQL += " SELECT 0 AS cdContaContabil "
            lstrSQL += "      , '' AS dsContaContabil "
            ' Type -1 carries liquidated minus paid: liquidated 1000 and paid 600 in the range
            ' give 400.
            lstrSQL += "      , -1 as cdTipoGrupoExtra "
            If parFiltro.DataInicial = Exercicio AndAlso parFiltro.DataFinal = ExercicioFinal Then
                lstrSQL += "      , 'Inscrição de Restos a Pagar Processados' AS dsTipoGrupoExtra "
            Else
                lstrSQL += "      , 'Despesas a Pagar' AS dsTipoGrupoExtra "
            End If
            ' With no GROUP BY, this part always yields one row, even when nothing matches. Both
            ' sums are then null, COALESCE turns the difference into 0, and the outer filter
            ' removes the row. The CASE conditions repeat the WHERE, so each sum covers every
            ' joined row.
            lstrSQL += String.Format("     , COALESCE(SUM(CASE WHEN SaldoDespesa.dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                                  AND dtEmissaoEmpenho BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                          THEN {0}", ColunaLiquidado)
            lstrSQL += "                          ELSE 0 "
            lstrSQL += "                          END "
            lstrSQL += "                    ) "
            lstrSQL += "                 - "
            lstrSQL += String.Format("                SUM (CASE WHEN SaldoDespesa.dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                                   AND dtEmissaoEmpenho BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                             THEN {0}", ColunaPago)
            lstrSQL += "                             ELSE 0 "
            lstrSQL += "                             END"
            lstrSQL += "                       )"
            lstrSQL += "                 ,0) AS SomaArrecadadoMes "
            lstrSQL += "  FROM DESPESA"
            lstrSQL += "     , DATAVIEW_SALDO_DESPESA AS SALDODESPESA "
            lstrSQL += "     , EMPENHO "
            lstrSQL += " WHERE DESPESA.cdDespesa = SALDODESPESA.cdDespesa "
            lstrSQL += "   AND DESPESA.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora "
            lstrSQL += "   AND EMPENHO.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora "
            lstrSQL += "   AND EMPENHO.dtAnoEmissao = SALDODESPESA.dtAnoEmissao "
            lstrSQL += "   AND EMPENHO.nrEmpenho = SALDODESPESA.nrEmpenho "
            lstrSQL += String.Format("  AND dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("  AND dtEmissaoEmpenho BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            If Not String.IsNullOrWhiteSpace(parFiltro.RelacaoUgs) Then
                lstrSQL += String.Format(" AND SaldoDespesa.cdUnidadeGestora IN {0}", parFiltro.RelacaoUgs)
            End If


            lstrSQL += " UNION ALL "
            lstrSQL += " SELECT 0 AS cdContaContabil "
            lstrSQL += "      , '' AS dsContaContabil "
            ' Type 0 carries committed minus liquidated: committed 1000 and liquidated 700 in the
            ' range give 300.
            lstrSQL += "      , 0 as cdTipoGrupoExtra "
            If parFiltro.DataInicial = Exercicio AndAlso parFiltro.DataFinal = ExercicioFinal Then
                lstrSQL += "      , 'Inscrição de Restos a Pagar Não Processados' AS dsTipoGrupoExtra "
            Else
                lstrSQL += "      , 'Despesas a Liquidar' AS dsTipoGrupoExtra "
            End If
            lstrSQL += String.Format("     , COALESCE(SUM(CASE WHEN SaldoDespesa.dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                                  AND dtEmissaoEmpenho BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                          THEN {0}", ColunaEmpenhado)
            lstrSQL += "                          ELSE 0 "
            lstrSQL += "                          END "
            lstrSQL += "                    )"
            lstrSQL += "                 - "
            lstrSQL += String.Format("                SUM(CASE WHEN SaldoDespesa.dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                                  AND dtEmissaoEmpenho BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                          THEN {0}", ColunaLiquidado)
            lstrSQL += "                          ELSE 0 "
            lstrSQL += "                     END"
            lstrSQL += "                    )"
            ' The COALESCE closes here, so the optional subtraction appended next lies outside it.
            lstrSQL += "                 , 0 ) "

            ' When the range does not start on 1 January, the annulments net of their reversals
            ' are subtracted. They cover the range on commitments issued before the start date:
            ' 300 less 80 annulled and 30 restored gives 250. The scalar subquery's COALESCE gives
            ' 0 when nothing matches, and this term uses the same columns whatever
            ' ConsiderarEstorno says.
            If parFiltro.DataInicial <> Exercicio Then
                lstrSQL += "              - "
                lstrSQL += "              (SELECT COALESCE(SUM(vlAnulado - vlEstornoAnulado),0) AS vlAnuladoAnt "
                lstrSQL += "                 FROM DESPESA "
                lstrSQL += "                    , DATAVIEW_SALDO_DESPESA AS SALDODESPESA "
                lstrSQL += "                    , EMPENHO "
                lstrSQL += "                WHERE DESPESA.cdDespesa = SALDODESPESA.cdDespesa "
                lstrSQL += "                  AND DESPESA.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora "
                lstrSQL += "                  AND EMPENHO.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora "
                lstrSQL += "                  AND EMPENHO.dtAnoEmissao = SALDODESPESA.dtAnoEmissao "
                lstrSQL += "                  AND EMPENHO.nrEmpenho = SALDODESPESA.nrEmpenho "
                lstrSQL += String.Format("                 AND dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
                lstrSQL += String.Format("                 AND EMPENHO.dtEmissaoEmpenho < {0}", parFiltro.DataInicial.ToSqlComData)
                If Not String.IsNullOrWhiteSpace(parFiltro.RelacaoUgs) Then
                    lstrSQL += String.Format(" AND SALDODESPESA.cdUnidadeGestora IN {0}", parFiltro.RelacaoUgs)
                End If
                lstrSQL += "              ) "
            End If
            ' The alias covers the whole expression, including the subtraction above when it is
            ' present.
            lstrSQL += " AS SomaArrecadadoMes "
            lstrSQL += "  FROM DESPESA "
            lstrSQL += "     , DATAVIEW_SALDO_DESPESA AS SALDODESPESA "
            lstrSQL += "     , EMPENHO "
            lstrSQL += " WHERE DESPESA.cdDespesa = SALDODESPESA.cdDespesa "
            lstrSQL += "   AND DESPESA.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora "
            lstrSQL += "   AND EMPENHO.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora "
            lstrSQL += "   AND EMPENHO.dtAnoEmissao = SALDODESPESA.dtAnoEmissao "
            lstrSQL += "   AND EMPENHO.nrEmpenho = SALDODESPESA.nrEmpenho "
            lstrSQL += String.Format("  AND dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("  AND dtEmissaoEmpenho BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            If Not String.IsNullOrWhiteSpace(parFiltro.RelacaoUgs) Then
                lstrSQL += String.Format(" AND SALDODESPESA.cdUnidadeGestora IN {0}", parFiltro.RelacaoUgs)
            End If

        End If

        ' Closes the derived table that the zero filter and the sort work on.
        lstrSQL += " ) INGRESSOS "
        lstrSQL += " WHERE SomaArrecadadoMes <> 0 "

        If Not parFiltro.CriandoViewTB Then
            ' Sorting by type code places the synthetic -1 and 0 rows before the receipt groups,
            ' whose codes the CASE above compares with 1.
            lstrSQL += " ORDER  BY cdTipoGrupoExtra "
        End If

        Return lstrSQL

    End Function

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub
    ' Código adicionado por Visual Basic para implementar corretamente o padrão descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza acima.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
