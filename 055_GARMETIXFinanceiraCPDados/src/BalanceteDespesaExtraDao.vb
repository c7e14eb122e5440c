' Builds, without running it, the SQL text of an extra-budgetary payments report for a date range.
' The first SELECT sums paid amounts per accounting account and extra group type. It reads the
' payment view joined to the account view, leaves out group type 5, and can be restricted to a
' list of units. When ListarDespesas is set, a UNION ALL adds one row with the payments made in
' the range on commitments issued before the start date. ConsiderarEstorno picks net or gross
' columns for both parts. The ORDER BY is dropped when CriandoViewTB is set.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Public Class BalanceteDespesaExtraDao : Implements IBalanceteDespesaExtraDao

    Public Function ObterSQLDispendios(parFiltro As BalanceteDespesaExtraFiltroDTO) As String Implements IBalanceteDespesaExtraDao.ObterSQLDispendios

        Dim lstrSQL As String

        Dim ColunaPago As String
        Dim ColunaPagoSaldoAnt As String

        ' Both columns switch together: net values (liquid payment, paid minus reversal) when
        ' reversals are considered, gross values otherwise. This keeps the two parts of the union
        ' on the same basis.
        If parFiltro.ConsiderarEstorno Then
            ColunaPago = "PEAN13.vlPagoLiquido"
            ColunaPagoSaldoAnt = "SaldoDespesa.vlpagomenosestorno"
        Else
            ColunaPago = "PEAN13.vlPagoBruto"
            ColunaPagoSaldoAnt = "SaldoDespesa.vlpago"
        End If
        lstrSQL = ""
        lstrSQL += " SELECT PEAN13.cdContaContabil AS cdContaContabil "
        lstrSQL += "      , CC.dsConta AS dsContaContabil "
        ' The CASE repeats the WHERE date range, so in this branch it sums every row that passes.
        ' ToSqlComData renders the dates as SQL literals.
        lstrSQL += String.Format("     , SUM(CASE WHEN dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
        lstrSQL += String.Format("                THEN {0}", ColunaPago)
        lstrSQL += "                 ELSE 0 "
        lstrSQL += "                 END "
        lstrSQL += "           ) AS SomaPagoMes "
        lstrSQL += "      , tipoGrupoExtra as cdTipoGrupoExtra "
        lstrSQL += "      , CASE WHEN tipoGrupoExtra = 1 THEN 'Depósitos Restituíveis e Valores Vinculados (Pagamentos Extraorçamentários)' "
        lstrSQL += "             WHEN tipoGrupoExtra = 2 THEN 'Pagamento de Restos a Pagar Processados' "
        lstrSQL += "             WHEN tipoGrupoExtra = 3 THEN 'Pagamento de Restos a Pagar Não Processados' "
        lstrSQL += "             WHEN tipoGrupoExtra = 4 THEN 'Outros Pagamentos Extraorçamentários' "
        lstrSQL += "             END AS dsTipoGrupoExtra "
        lstrSQL += " FROM DATAVIEW_PAGAMENTO_EXTRA_AN13 PEAN13 "
        lstrSQL += "  INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC ON (CC.cdContaContabil = PEAN13.cdContaContabil) "
        lstrSQL += String.Format(" WHERE dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
        ' The CASE above has no label for group type 5. Leaving those rows out keeps every
        ' returned group described.
        lstrSQL += "   AND TipoGrupoExtra <> 5 "
        If Not String.IsNullOrWhiteSpace(parFiltro.RelacaoUgs) Then
            ' RelacaoUgs is inserted as it stands after IN, so the caller must pass a
            ' parenthesised list such as "(1, 2)". A blank or whitespace value skips the unit
            ' filter.
            lstrSQL += String.Format(" AND PEAN13.cdUnidadeGestora IN {0}", parFiltro.RelacaoUgs)
        End If
        lstrSQL += " GROUP BY PEAN13.cdContaContabil"
        lstrSQL += "        , CC.dsConta "
        lstrSQL += "        , TipoGrupoExtra"

        ' UNION ALL matches columns by position, so this SELECT keeps the first one's order:
        ' account, description, sum, type code, type description.
        If parFiltro.ListarDespesas Then
            lstrSQL += " UNION ALL"

            lstrSQL += " SELECT 0 as cdContaContabil"
            lstrSQL += "      , '' as dsContaContabil "
            lstrSQL += String.Format("     , SUM(CASE WHEN SaldoDespesa.dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            lstrSQL += String.Format("                 THEN {0}", ColunaPagoSaldoAnt)
            lstrSQL += "                 ELSE 0 "
            lstrSQL += "                 END"
            lstrSQL += "           ) as SomaPagoMes "
            lstrSQL += "      , '0' as cdTipoGrupoExtra"
            lstrSQL += "      , 'Despesa Anterior Paga' as dsTipoGrupoExtra "
            lstrSQL += " FROM DESPESA"
            lstrSQL += "    , DATAVIEW_Saldo_Despesa AS SaldoDespesa"
            lstrSQL += "    , EMPENHO "
            ' The comma joins are tied together here, linking each expense balance to its expense
            ' by expense and unit, and to its commitment by unit, year and number.
            lstrSQL += " WHERE DESPESA.cdDespesa = SaldoDespesa.cdDespesa"
            lstrSQL += "   AND DESPESA.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            lstrSQL += "   AND EMPENHO.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            lstrSQL += "   AND EMPENHO.dtAnoEmissao = SaldoDespesa.dtAnoEmissao"
            lstrSQL += "   AND EMPENHO.nrEmpenho = SaldoDespesa.nrEmpenho"
            lstrSQL += String.Format("  AND SaldoDespesa.dtMovimento BETWEEN {0} AND {1}", parFiltro.DataInicial.ToSqlComData, parFiltro.DataFinal.ToSqlComData)
            ' Only commitments issued before the start date count here. For example, with a start
            ' of 01/03, a commitment issued 15/02 and paid 10/03 is included, while one issued
            ' 05/03 is not.
            lstrSQL += String.Format("  AND dtEmissaoEmpenho < {0}", parFiltro.DataInicial.ToSqlComData)
            If Not String.IsNullOrWhiteSpace(parFiltro.RelacaoUgs) Then
                lstrSQL += String.Format("    AND SaldoDespesa.cdUnidadeGestora IN {0}", parFiltro.RelacaoUgs)
            End If

        End If

        ' The ORDER BY uses the output aliases, so it sorts the whole union. It is left off when
        ' CriandoViewTB is set.
        If Not parFiltro.CriandoViewTB Then
            lstrSQL += " ORDER BY cdTipoGrupoExtra "
            lstrSQL += "        , dsContaContabil "
            lstrSQL += "        , cdContaContabil "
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
