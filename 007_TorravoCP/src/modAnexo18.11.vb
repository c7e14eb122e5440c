' Builds SQL text for the IN balance queries: a fixed comma list of codes and a SELECT totalling
' cash-account balances. The SELECT is assembled from module-level globals (dates, management
' units, flags), so those must be set before it is called.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.CP.Dominio.ValueObjects
Imports GARMETIX.Financeira.CP.Dominio.ValueObjects.Fiscal.Anexo18
Imports GARMETIX.Financeira.CP.Dominio.ValueObjects.Fiscal
Imports GARMETIX.Financeira.PL.Dominio.ValueObjects
Imports GARMETIX.Financeira.Utils

Partial Public Module modAnexo18


#Region "Funções e variaveis Referentes a IN"

    Private Function funCodigosFuncoesIN() As String
        ' Yields "1,2,...,28" with no trailing comma, ready to sit inside an SQL IN (...) clause.
        funCodigosFuncoesIN = "" & 1 & "," &
                                2 & "," &
                                3 & "," &
                                4 & "," &
                                5 & "," &
                                6 & "," &
                                7 & "," &
                                8 & "," &
                                9 & "," &
                                10 & "," &
                                11 & "," &
                                12 & "," &
                                13 & "," &
                                14 & "," &
                                15 & "," &
                                16 & "," &
                                17 & "," &
                                18 & "," &
                                19 & "," &
                                20 & "," &
                                21 & "," &
                                22 & "," &
                                23 & "," &
                                24 & "," &
                                25 & "," &
                                26 & "," &
                                27 & "," &
                                28

    End Function

    Private Function funMontaSaldoContasCaixa(parExercicio As Short) As String
        Dim strSQL As String

        strSQL = "SELECT "
        ' Opening balance: movements dated before glfDataInicial, plus movement types 460 to 463
        ' whatever their date; vlSaldoAtual below takes every movement up to glfDataFinal, giving
        ' opening and closing totals in one pass.
        strSQL &= " SUM(CASE WHEN dtMovimento < " & modFuncoesString.funSQLAjustaData(glfDataInicial) & " OR cdTipoMovimento in (460,461,462,463) THEN vlSaldoMenosEstorno ELSE 0 END) AS vlSaldo, "
        strSQL &= "        SUM(vlSaldoMenosEstorno) AS vlSaldoAtual "
        strSQL &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC "
        strSQL &= "  LEFT JOIN DATAVIEW_RECEITA R ON SCC.cdReceita = R.cdReceita "
        ' Joins on the secondary expense code when non-zero, else the main one; e.g. secondary 0
        ' and main 37 joins on 37.
        strSQL &= "  LEFT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA D ON D.cdDespesa = (CASE WHEN SCC.cdDespesaSecundaria <> 0 THEN SCC.cdDespesaSecundaria ELSE SCC.cdDespesa END) "
        strSQL &= " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = SCC.cdContaContabil "
        strSQL &= " WHERE GA.cdGrupoAssunto IN (1,2,13,17) "
        ' glfINUnidadeGestora is inserted verbatim, so it must already be a comma-separated code
        ' list.
        strSQL &= "   AND SCC.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        strSQL &= "   AND SCC.dtMovimento <= " & modFuncoesString.funSQLAjustaData(glfDataFinal) & " "
        strSQL &= "   AND (SCC.idBcteFinanceiro <> 'P' AND SCC.idBcteFinanceiro <> 'F') "

        ' Drops accounts whose level-5 segment, per funRetornaNivel, equals 2.
        If glfSemIntraOFSS Then
            strSQL &= " AND SCC.cdContaContabil NOT IN (SELECT CC.cdContaContabil FROM DATAVIEW_CONTA_CONTABIL CC "
            strSQL &= "                                  WHERE dbo.funRetornaNivel(CC.cdNivelContabil,5) = 2) "
        End If

        ' A row stays if it has no revenue, or its revenue nature starts with neither 7 nor 8, or
        ' its expense nature's level 3 is not 91; meeting any one keeps it.
        If glfIntraorcamentarias = False Then
            strSQL &= " AND ("
            strSQL &= "     (SCC.cdReceita = 0  "
            strSQL &= " OR  (SCC.cdReceita > 0 "
            strSQL &= "      AND NOT R.cdNaturezaReceita LIKE '8%' "
            strSQL &= "      AND NOT R.cdNaturezaReceita LIKE '7%')) "
            strSQL &= " OR (dbo.funRetornaNivel(D.cdNaturezaDespesa,3) <> 91) "
            strSQL &= "     ) "
        End If

        funMontaSaldoContasCaixa = strSQL
    End Function

#End Region

End Module
