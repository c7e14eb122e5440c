' Runs SQL consistency checks over accounting and commitment data for the global rule month,
' exercise year and group of management units. Apart from the early exits in VC25, each function
' returns True only when its final query yields no rows. Every check has two modes chosen by
' parContainer. Without it, the query returns just unit codes and the outcome is recorded through
' subGravaValidacaoResultadoUG or subGravaValidacaoResultado. With it, the query returns labelled
' detail columns that are loaded into the container. The functions share global state and database
' connections but never call one another, and any runtime error ends in a translated message box
' with a False result.
Imports VBLibrary
Imports SULibrary

Partial Public Class clsValidacoesConferencias


    ''' <summary>
    ''' Returns balance rows where idNaturezaSaldo 1 is paired with inDebitoCredito 'C', united with
    ''' rows where idNaturezaSaldo 2 is paired with 'D'. Both branches keep only idTipoMovimentacao
    ''' 0, units in the current group and movements in the rule month. In detail mode the first
    ''' branch is labelled 'Devedor' and the second 'Credor'.
    ''' </summary>
    Public Function funValidate_VC33(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim rstValidacao As DAORecordset
        Dim blnConsistente As Boolean
        Dim strSql As String = ""

        'Em caso de erro indeterminado
        On Error GoTo funValidate_VC33_Erro

        ' Summary mode selects only distinct unit codes, so after the UNION each offending unit
        ' appears once. Detail mode builds a readable label by left-padding the code to four
        ' digits, e.g. code 7 becomes '0007 - ' followed by the unit description.
        If parContainer Is Nothing Then
            strSql = "SELECT DISTINCT dataview_saldo_conta_contabil.cdUnidadeGestora "
        Else
            strSql = "SELECT RIGHT('0000' + CAST(dataview_saldo_conta_contabil.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', "
            strSql = strSql & "       dataview_conta_contabil.cdContaContabil 'Conta Contábil',"
            strSql = strSql & "       dataview_conta_contabil.cdNivelContabil 'Nível Contábil',"
            strSql = strSql & "       dataview_conta_contabil.dsConta 'Descrição da Conta Contábil',"
            strSql = strSql & "       'Devedor' AS 'Natureza do Saldo'"
        End If
        strSql = strSql & " FROM dataview_conta_contabil"
        strSql = strSql & "      INNER JOIN dataview_saldo_conta_contabil"
        strSql = strSql & "         ON dataview_conta_contabil.cdcontacontabil = dataview_saldo_conta_contabil.cdcontacontabil"
        strSql = strSql & "      INNER JOIN UnidadeGestora "
        strSql = strSql & "         ON dataview_saldo_conta_contabil.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        strSql = strSql & " WHERE idTipoMovimentacao = 0"
        strSql = strSql & "   AND idNaturezaSaldo = 1"
        strSql = strSql & "   AND inDebitoCredito = 'C'"
        ' glfinGrupoUnidadeGestora is concatenated straight after IN, so it must already be a
        ' parenthesised list such as (1,2). The date filter compares the month number only and
        ' adds no year condition.
        strSql = strSql & "   AND dataview_saldo_conta_contabil.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSql = strSql & "   AND MONTH(dataview_saldo_conta_contabil.dtMovimento) =  " & glfMesRegra
        ' UNION, not UNION ALL, drops duplicate rows across the two branches. In detail mode the
        ' differing 'Natureza do Saldo' literal keeps rows from the two branches apart.
        strSql = strSql & " UNION "
        If parContainer Is Nothing Then
            strSql = strSql & " SELECT DISTINCT dataview_saldo_conta_contabil.cdUnidadeGestora "
        Else
            strSql = strSql & " SELECT RIGHT('0000' + CAST(dataview_saldo_conta_contabil.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', "
            strSql = strSql & "        dataview_conta_contabil.cdContaContabil 'Conta Contábil',"
            strSql = strSql & "        dataview_conta_contabil.cdNivelContabil 'Nível Contábil',"
            strSql = strSql & "        dataview_conta_contabil.dsConta 'Descrição da Conta Contábil',"
            strSql = strSql & "        'Credor' AS 'Natureza do Saldo'"
        End If
        strSql = strSql & " FROM dataview_conta_contabil"
        strSql = strSql & "      INNER JOIN dataview_saldo_conta_contabil"
        strSql = strSql & "         ON dataview_conta_contabil.cdcontacontabil = dataview_saldo_conta_contabil.cdcontacontabil"
        strSql = strSql & "      INNER JOIN UnidadeGestora "
        strSql = strSql & "         ON dataview_saldo_conta_contabil.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        strSql = strSql & " WHERE idTipoMovimentacao = 0"
        strSql = strSql & "   AND idNaturezaSaldo = 2"
        strSql = strSql & "   AND inDebitoCredito = 'D'"
        strSql = strSql & "   AND dataview_saldo_conta_contabil.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSql = strSql & "   AND MONTH(dataview_saldo_conta_contabil.dtMovimento) =  " & glfMesRegra

        ' The ordering is appended only in detail mode and after the second branch, so it applies
        ' to the whole union: unit label first, then account code.
        If parContainer IsNot Nothing Then
            strSql = strSql & " ORDER BY  Right('0000' + Cast(dataview_saldo_conta_contabil.cdunidadegestora AS VARCHAR(4)), 4) + ' - ' + dsunidadegestora, dataview_conta_contabil.cdContaContabil"
        End If

        ' If the recordset cannot be created, execution falls through into the error block below,
        ' so the function shows a message and returns False.
        If supCreateRecordset(strSql, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, ADO.adOpenStatic, glbPlataforma, rstValidacao) = True Then

            ' EOF right after opening means zero rows, and zero offending rows is what makes the
            ' check consistent.
            blnConsistente = rstValidacao.EOF

            If parContainer Is Nothing Then
                ' The recordset is passed while still open. It is closed only after this call
                ' returns.
                Call subGravaValidacaoResultadoUG("VC33", blnConsistente, glfinGrupoUnidadeGestora, rstValidacao)
            Else
                parContainer.LoadFromRecordset(rstValidacao, True)
            End If

            funValidate_VC33 = blnConsistente

            rstValidacao.Close()

            Exit Function
        End If

' Reached either through On Error or by falling through from a failed recordset creation. The
' return value is never assigned on this path, so it stays False.
funValidate_VC33_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        Exit Function

    End Function

    ''' <summary>
    ''' Per unit, compares the outstanding amount of extra commitments that have a ControleRetencao
    ''' row with idTipo 3 and idEmpenho 1 against the negated balance of accounting levels starting
    ''' with '8.2.1.1.3.02'. Units where the two sums differ are returned.
    ''' </summary>
    Public Function funValidate_VC34(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim blnConsistente As Boolean
        Dim rstValidacao As DAORecordset
        Dim strSql As String = ""
        Dim dtDataInicial As Date
        Dim dtDataFinal As Date


        On Error GoTo funValidate_VC34_Erro

        ' The lower bound is the first day of the rule month in 1900 and the upper bound is the
        ' last day of the rule month in the exercise year, both built from day-first strings. The
        ' same pair bounds both the commitment issue dates and the balance movement dates.
        dtDataInicial = VB6Methods.CDate6("01/" & glfMesRegra & "/1900")
        dtDataFinal = fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio)
        ' Summary mode wraps the derived table T and keeps only the unit code. Detail mode also
        ' selects dsUnidadeGestora inside T so the outer query can group and label by it, and it
        ' shows both compared sums side by side.
        If parContainer Is Nothing Then
            strSql = "SELECT cdUnidadeGestora "
            strSql = strSql & "  FROM ( SELECT EmpenhoExtra.cdUnidadeGestora, "
        Else
            strSql = "SELECT RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', "
            ' Each commitment's outstanding value is vlEmpenhado minus the annulled and paid
            ' amounts, each reduced by movements dated in later months. Example: vlEmpenhado 1000,
            ' vlAnulado 100 with Anulado 40, vlPago 500 with Pago 200 gives 1000 - (60 + 300) =
            ' 640.
            strSql = strSql & " SUM(vlEmpenhado - ((vlAnulado - COALESCE(Anulado, 0)) + (vlPago - COALESCE(Pago, 0)))) AS 'Valor a Pagar', "
            ' This displayed balance has no COALESCE, so a unit with no matching balance rows
            ' shows NULL here, while the HAVING comparison treats that case as 0.
            strSql = strSql & " (SELECT SUM(vlSaldoBruto *-1) "
            strSql = strSql & "    FROM DATAVIEW_SALDO_CONTA_CONTABIL "
            strSql = strSql & "   WHERE DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = T.cdUnidadeGestora"
            strSql = strSql & "     AND DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil like  '8.2.1.1.3.02%'"
            strSql = strSql & "     AND DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento BETWEEN '" & VB6Methods.Format6(dtDataInicial, "mm/dd/yyyy", 0, 0) & "' AND '" & VB6Methods.Format6(dtDataFinal, "mm/dd/yyyy", 0, 0) & "') AS 'Saldo do Nível 8.2.1.1.3.02.00'"
            strSql = strSql & "  FROM ( SELECT EmpenhoExtra.cdUnidadeGestora, "
            strSql = strSql & "                UnidadeGestora.dsUnidadeGestora, "
        End If
        strSql = strSql & "         vlEmpenhado, vlAnulado, vlPago,"
        ' Anulado nets type 451 against type 452 movements of the same commitment (unit, issue
        ' year, number, idEmpenho 2), counting only months after the rule month. A commitment with
        ' no such movements gets NULL, which the COALESCE calls turn into 0.
        strSql = strSql & "         (SELECT Sum (CASE"
        strSql = strSql & "                        WHEN cdTipoMovimento = 451"
        strSql = strSql & "                             AND Month (dtmovimento) > " & glfMesRegra & " THEN vlmovimento"
        strSql = strSql & "                        ELSE 0"
        strSql = strSql & "                      END) - Sum (CASE"
        strSql = strSql & "                                    WHEN cdTipoMovimento = 452"
        strSql = strSql & "                                         AND Month (dtmovimento) > " & glfMesRegra & " THEN vlmovimento"
        strSql = strSql & "                                    ELSE 0"
        strSql = strSql & "                                  END)"
        strSql = strSql & "            FROM Movimento"
        strSql = strSql & "           WHERE ValoresEmpenhoExtra.cdUnidadeGestora = Movimento.cdunidadegestora"
        strSql = strSql & "             AND ValoresEmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
        strSql = strSql & "             AND ValoresEmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
        strSql = strSql & "             AND movimento.idempenho = 2) AS Anulado,"
        ' Pago is built the same way from types 453 and 454, with the same month cut-off and
        ' commitment keys.
        strSql = strSql & "         (SELECT Sum (CASE"
        strSql = strSql & "                        WHEN cdTipoMovimento = 453"
        strSql = strSql & "                             AND Month (dtmovimento) > " & glfMesRegra & " THEN vlMovimento"
        strSql = strSql & "                        ELSE 0"
        strSql = strSql & "                      END) - Sum (CASE"
        strSql = strSql & "                                    WHEN cdTipoMovimento = 454"
        strSql = strSql & "                                         AND Month (dtMovimento) > " & glfMesRegra & " THEN vlMovimento"
        strSql = strSql & "                                    ELSE 0"
        strSql = strSql & "                                  END)"
        strSql = strSql & "            FROM Movimento"
        strSql = strSql & "           WHERE ValoresEmpenhoExtra.cdunidadegestora = Movimento.cdunidadegestora"
        strSql = strSql & "             AND ValoresEmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
        strSql = strSql & "             AND ValoresEmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
        strSql = strSql & "             AND Movimento.idEmpenho = 2) AS Pago"
        ' The three tables are listed comma-separated and joined only through the WHERE equalities
        ' below. Dropping any of those equalities would multiply rows and inflate the sums.
        strSql = strSql & "  FROM EmpenhoExtra,"
        strSql = strSql & "       ValoresEmpenhoExtra,"
        strSql = strSql & "       UnidadeGestora"

        strSql = strSql & " WHERE EmpenhoExtra.dtEmissaoEmpenho BETWEEN '" & VB6Methods.Format6(dtDataInicial, "mm/dd/yyyy", 0, 0) & "' AND '" & VB6Methods.Format6(dtDataFinal, "mm/dd/yyyy", 0, 0) & "'"
        strSql = strSql & "   AND EmpenhoExtra.cdunidadegestora = ValoresEmpenhoExtra.cdUnidadeGestora"
        strSql = strSql & "   AND EmpenhoExtra.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
        strSql = strSql & "   AND EmpenhoExtra.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho"
        strSql = strSql & "   AND EmpenhoExtra.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSql = strSql & "   AND UnidadeGestora.cdUnidadeGestora = EmpenhoExtra.cdUnidadeGestora    "
        ' Only commitments with a matching ControleRetencao row of idTipo 3 and idEmpenho 1 are
        ' kept. VC35 applies NOT EXISTS over the same keys, so the two checks never share a
        ' commitment.
        strSql = strSql & "   AND EXISTS (SELECT 1 FROM ControleRetencao "
        strSql = strSql & "                WHERE ControleRetencao.cdUnidadeGestoraDoctoExtra = EmpenhoExtra.cdUnidadeGestora"
        strSql = strSql & "                  AND ControleRetencao.dtAnoEmissaoDoctoExtra = EmpenhoExtra.dtAnoEmissao"
        strSql = strSql & "                  AND ControleRetencao.nrDocumentoExtra = EmpenhoExtra.nrEmpenho"
        strSql = strSql & "                  AND ControleRetencao.idTipo = 3 "
        strSql = strSql & "                  AND ControleRetencao.idEmpenho = 1)"
        strSql = strSql & "         ) T"
        ' Commitments whose outstanding value is zero or negative are dropped before grouping, so
        ' they never count toward a unit's total.
        strSql = strSql & "  WHERE  vlEmpenhado - ((vlAnulado - COALESCE(Anulado, 0)) + (vlPago - COALESCE(Pago, 0))) > 0 "
        ' Detail mode must also group by dsUnidadeGestora because the outer select uses it in the
        ' unit label.
        If parContainer Is Nothing Then
            strSql = strSql & " GROUP BY cdUnidadeGestora "
        Else
            strSql = strSql & " GROUP BY cdUnidadeGestora, dsUnidadeGestora "
        End If

        ' A unit is reported when its summed outstanding value differs from the negated balance.
        ' COALESCE makes a unit with no balance rows compare against 0, so any positive
        ' outstanding total then fails. Units with no qualifying commitments never reach this
        ' comparison and cannot be reported.
        strSql = strSql & " HAVING SUM(vlEmpenhado - ((vlAnulado - COALESCE(Anulado, 0)) + (vlPago - COALESCE(Pago, 0)))) <> (SELECT COALESCE(SUM(vlSaldoBruto *-1),0) "
        strSql = strSql & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL "
        strSql = strSql & "  WHERE DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = T.cdUnidadeGestora"
        strSql = strSql & "    AND cdNivelContabil like  '8.2.1.1.3.02%'"
        strSql = strSql & "    AND dtMovimento BETWEEN '" & VB6Methods.Format6(dtDataInicial, "mm/dd/yyyy", 0, 0) & "' AND '" & VB6Methods.Format6(dtDataFinal, "mm/dd/yyyy", 0, 0) & "')"

        If parContainer IsNot Nothing Then
            strSql = strSql & " ORDER BY  Right('0000' + Cast(cdunidadegestora AS VARCHAR(4)), 4) + ' - ' + dsunidadegestora"
        End If

        ' Result handling matches VC33: no rows means consistent, summary mode records per unit,
        ' and a failed creation falls through to the error block.
        If supCreateRecordset(strSql, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, ADO.adOpenStatic, glbPlataforma, rstValidacao) = True Then

            blnConsistente = rstValidacao.EOF

            If parContainer Is Nothing Then
                Call subGravaValidacaoResultadoUG("VC34", blnConsistente, glfinGrupoUnidadeGestora, rstValidacao)
            Else
                parContainer.LoadFromRecordset(rstValidacao, True)
            End If

            funValidate_VC34 = blnConsistente

            rstValidacao.Close()
            Exit Function
        End If

' Shared exit for runtime errors and failed recordset creation; the function returns False after
' the message.
funValidate_VC34_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Function
    ''' <summary>
    ''' Same reconciliation as VC34, but over commitments without that ControleRetencao row and
    ''' whose account is outside DATAVIEW_GRUPO_ASSUNTO codes 4, 5, 42 and 43. The sums are compared
    ''' against levels starting with '8.2.1.1.3.03'.
    ''' </summary>
    Public Function funValidate_VC35(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim blnConsistente As Boolean
        Dim rstValidacao As DAORecordset
        Dim strSql As String = ""
        Dim dtDataInicial As Date
        Dim dtDataFinal As Date


        On Error GoTo funValidate_VC35_Erro

        dtDataInicial = VB6Methods.CDate6("01/" & glfMesRegra & "/1900")
        dtDataFinal = fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio)
        If parContainer Is Nothing Then
            strSql = "SELECT cdUnidadeGestora "
            strSql = strSql & "  FROM ( SELECT EmpenhoExtra.cdUnidadeGestora, "
        Else
            strSql = "SELECT RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', "
            strSql = strSql & " SUM(vlEmpenhado - ((vlAnulado - COALESCE(Anulado, 0)) + (vlPago - COALESCE(Pago, 0)))) AS 'Valor a Pagar', "
            strSql = strSql & " (SELECT SUM(vlSaldoBruto *-1) "
            strSql = strSql & "    FROM DATAVIEW_SALDO_CONTA_CONTABIL "
            strSql = strSql & "   WHERE DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = T.cdUnidadeGestora"
            strSql = strSql & "     AND DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil like  '8.2.1.1.3.03%'"
            strSql = strSql & "     AND DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento BETWEEN '" & VB6Methods.Format6(dtDataInicial, "mm/dd/yyyy", 0, 0) & "' AND '" & VB6Methods.Format6(dtDataFinal, "mm/dd/yyyy", 0, 0) & "') AS 'Saldo do Nível 8.2.1.1.3.03.00'"
            strSql = strSql & "  FROM ( SELECT EmpenhoExtra.cdUnidadeGestora, "
            strSql = strSql & "                UnidadeGestora.dsUnidadeGestora, "
        End If
        strSql = strSql & "         vlEmpenhado, vlAnulado, vlPago,"
        strSql = strSql & "         (SELECT Sum (CASE"
        strSql = strSql & "                        WHEN cdTipoMovimento = 451"
        strSql = strSql & "                             AND Month (dtmovimento) > " & glfMesRegra & " THEN vlmovimento"
        strSql = strSql & "                        ELSE 0"
        strSql = strSql & "                      END) - Sum (CASE"
        strSql = strSql & "                                    WHEN cdTipoMovimento = 452"
        strSql = strSql & "                                         AND Month (dtmovimento) > " & glfMesRegra & " THEN vlmovimento"
        strSql = strSql & "                                    ELSE 0"
        strSql = strSql & "                                  END)"
        strSql = strSql & "            FROM Movimento"
        strSql = strSql & "           WHERE ValoresEmpenhoExtra.cdUnidadeGestora = Movimento.cdunidadegestora"
        strSql = strSql & "             AND ValoresEmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
        strSql = strSql & "             AND ValoresEmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
        strSql = strSql & "             AND movimento.idempenho = 2) AS Anulado,"
        strSql = strSql & "         (SELECT Sum (CASE"
        strSql = strSql & "                        WHEN cdTipoMovimento = 453"
        strSql = strSql & "                             AND Month (dtmovimento) > " & glfMesRegra & " THEN vlMovimento"
        strSql = strSql & "                        ELSE 0"
        strSql = strSql & "                      END) - Sum (CASE"
        strSql = strSql & "                                    WHEN cdTipoMovimento = 454"
        strSql = strSql & "                                         AND Month (dtMovimento) > " & glfMesRegra & " THEN vlMovimento"
        strSql = strSql & "                                    ELSE 0"
        strSql = strSql & "                                  END)"
        strSql = strSql & "            FROM Movimento"
        strSql = strSql & "           WHERE ValoresEmpenhoExtra.cdunidadegestora = Movimento.cdunidadegestora"
        strSql = strSql & "             AND ValoresEmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
        strSql = strSql & "             AND ValoresEmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
        strSql = strSql & "             AND Movimento.idEmpenho = 2) AS Pago"
        strSql = strSql & "  FROM EmpenhoExtra,"
        strSql = strSql & "       ValoresEmpenhoExtra,"
        strSql = strSql & "       UnidadeGestora"

        strSql = strSql & " WHERE EmpenhoExtra.dtEmissaoEmpenho BETWEEN '" & VB6Methods.Format6(dtDataInicial, "mm/dd/yyyy", 0, 0) & "' AND '" & VB6Methods.Format6(dtDataFinal, "mm/dd/yyyy", 0, 0) & "'"
        strSql = strSql & "   AND EmpenhoExtra.cdunidadegestora = ValoresEmpenhoExtra.cdUnidadeGestora"
        strSql = strSql & "   AND EmpenhoExtra.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
        strSql = strSql & "   AND EmpenhoExtra.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho"
        strSql = strSql & "   AND EmpenhoExtra.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSql = strSql & "   AND UnidadeGestora.cdUnidadeGestora = EmpenhoExtra.cdUnidadeGestora    "
        ' Excludes any commitment whose cdContaContabil is listed in DATAVIEW_GRUPO_ASSUNTO under
        ' one of the four group codes.
        strSql = strSql & "   AND EmpenhoExtra.cdContaContabil NOT IN "
        strSql = strSql & "                       (SELECT cdcontacontabil "
        strSql = strSql & "                          FROM DATAVIEW_GRUPO_ASSUNTO "
        strSql = strSql & "                         WHERE DATAVIEW_GRUPO_ASSUNTO.cdgrupoassunto IN (4,"
        strSql = strSql & "                                                                         5,"
        strSql = strSql & "                                                                         42,"
        strSql = strSql & "                                                                         43))"
        ' This is the inverse of VC34's EXISTS on the same keys, which splits the commitments
        ' between the two checks.
        strSql = strSql & "   AND  NOT EXISTS (SELECT 1 FROM ControleRetencao "
        strSql = strSql & "                     WHERE ControleRetencao.cdUnidadeGestoraDoctoExtra = EmpenhoExtra.cdUnidadeGestora"
        strSql = strSql & "                       AND ControleRetencao.dtAnoEmissaoDoctoExtra = EmpenhoExtra.dtAnoEmissao"
        strSql = strSql & "                       AND ControleRetencao.nrDocumentoExtra = EmpenhoExtra.nrEmpenho"
        strSql = strSql & "                       AND ControleRetencao.idTipo = 3 "
        strSql = strSql & "                       AND ControleRetencao.idEmpenho = 1)"
        strSql = strSql & "         ) T"
        strSql = strSql & "  WHERE  vlEmpenhado - ((vlAnulado - COALESCE(Anulado, 0)) + (vlPago - COALESCE(Pago, 0))) > 0 "
        If parContainer Is Nothing Then
            strSql = strSql & " GROUP BY cdUnidadeGestora "
        Else
            strSql = strSql & " GROUP BY cdUnidadeGestora, dsUnidadeGestora "
        End If

        ' The HAVING subquery must use the same '8.2.1.1.3.03' prefix and date range as the detail
        ' column, or the shown balance would not match the compared one.
        strSql = strSql & " HAVING SUM(vlEmpenhado - ((vlAnulado - COALESCE(Anulado, 0)) + (vlPago - COALESCE(Pago, 0)))) <> (SELECT COALESCE(SUM(vlSaldoBruto *-1),0) "
        strSql = strSql & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL "
        strSql = strSql & "  WHERE DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = T.cdUnidadeGestora"
        strSql = strSql & "    AND cdNivelContabil like  '8.2.1.1.3.03%'"
        strSql = strSql & "    AND dtMovimento BETWEEN '" & VB6Methods.Format6(dtDataInicial, "mm/dd/yyyy", 0, 0) & "' AND '" & VB6Methods.Format6(dtDataFinal, "mm/dd/yyyy", 0, 0) & "')"

        If parContainer IsNot Nothing Then
            strSql = strSql & " ORDER BY  Right('0000' + Cast(cdunidadegestora AS VARCHAR(4)), 4) + ' - ' + dsunidadegestora"
        End If

        If supCreateRecordset(strSql, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, ADO.adOpenStatic, glbPlataforma, rstValidacao) = True Then

            blnConsistente = rstValidacao.EOF

            If parContainer Is Nothing Then
                Call subGravaValidacaoResultadoUG("VC35", blnConsistente, glfinGrupoUnidadeGestora, rstValidacao)
            Else
                parContainer.LoadFromRecordset(rstValidacao, True)
            End If

            funValidate_VC35 = blnConsistente

            rstValidacao.Close()
            Exit Function
        End If

funValidate_VC35_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' Checks whether the period being closed has a closing record in the parameters database
    ''' reached through glbDataBaseINODBC. The answer becomes either an empty or a one-row result on
    ''' the movement database, so it follows the usual recording or container path.
    ''' </summary>
    Public Function funValidate_VC25(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim blnConsistente As Boolean
        Dim rstValidacao As DAORecordset
        Dim strSql As String = ""
        Dim blnMesAuditado As Boolean = False
        Dim oParam As New ParametrosARSRV
        Dim shtAnoPrimeiraAuditoria As Short = 0

        On Error GoTo funValidate_VC25_Erro

        ' For direct administration, only the creation unit runs the check. Any other unit is
        ' recorded as consistent and returns True without querying either database, and this
        ' happens even when a container was passed.
        If glbTipoInstituicao = TipoInstituicao.AdministracaoDireta And Not glfcdUnidadeGestora = Val(glbCdUgCriacao) Then
            Call subGravaValidacaoResultado("VC25", True, glfcdUnidadeGestora, 0)
            Return True
        End If

        ' If the connection or the version check fails, the rule is recorded as failed,
        ' glfErroExecucaoRegra is set and False is returned without a message box.
        If Not oParam.CriaConexaoAR(glbDataBaseINODBC) Then
            Call subGravaValidacaoResultado("VC25", False, glfcdUnidadeGestora, 0)
            glfErroExecucaoRegra = True
            Return False
        End If

        If Not oParam.ValidaVersaoAR() Then
            Call subGravaValidacaoResultado("VC25", False, glfcdUnidadeGestora, 0)
            glfErroExecucaoRegra = True
            Return False
        End If

        ' Reads a year from the dsParametro text of the row with dtExercicio 9999 and cdParametro
        ' 11, parsing it with SQL Server style 103 (dd/mm/yyyy). When no row exists, the year
        ' stays 0.
        strSql = "SELECT year(convert(datetime,dsParametro,103)) as Ano FROM ParametrosGerais WHERE dtExercicio = 9999 AND cdParametro = 11"
        If supCreateRecordset(strSql, 512, Nothing, glbDataBaseINODBC, ADO.adOpenStatic, glbPlataformaIN, rstValidacao) = True Then
            If Not rstValidacao.EOF Then
                shtAnoPrimeiraAuditoria = rstValidacao!Ano.Value
            End If
            rstValidacao.Close()
            ' A zero year counts as False, so without that parameter no closing is looked up and
            ' blnMesAuditado stays False. The same holds for exercises earlier than that year.
            If shtAnoPrimeiraAuditoria Then
                If glbExercicio >= shtAnoPrimeiraAuditoria Then
                    strSql = "SELECT TOP 1 * FROM EncerramentoPeriodo"
                    strSql = strSql & " WHERE stMovimento = 0"
                    ' Months 1 to 12 look for closing types 3 or 11 dated on that month's last
                    ' day. Any other month value is treated as year-end and looks for types 4 or
                    ' 11 dated 31/12 of the exercise. Only rows with stMovimento 0 count, and one
                    ' such row is enough.
                    If glfMesRegra > 0 And glfMesRegra <= 12 Then
                        strSql = strSql & " AND (cdTipoEncerramento = 3 OR cdTipoEncerramento = 11)"
                        strSql = strSql & " AND dtContabil = " & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio))
                    Else
                        strSql = strSql & " AND (cdTipoEncerramento = 4 OR cdTipoEncerramento = 11)"
                        strSql = strSql & " AND dtContabil = " & funSQLAjustaData("31/12/" & glbExercicio)
                    End If
                    ' This lookup passes 0 instead of 512, and on failure it jumps straight to the
                    ' error block.
                    If Not supCreateRecordset(strSql, 0, Nothing, glbDataBaseINODBC, ADO.adOpenStatic, glbPlataformaIN, rstValidacao) Then
                        GoTo funValidate_VC25_Erro
                    End If
                    If Not rstValidacao.EOF Then
                        blnMesAuditado = True
                    End If
                    rstValidacao.Close()
                End If
            End If
            ' The parameters connection is closed before the result query runs against the
            ' movement database.
            glbDataBaseINODBC.Close()
            ' When the period is closed, a lookup for cdTipoEmpenho 9898 decides the outcome,
            ' which is consistent only if it returns no row. Otherwise a constant one-row SELECT
            ' always yields a row, so the check fails and the container receives the month or year
            ' plus a message. Example: rule month 5 not closed gives one row with 'Mês' = 5.
            If blnMesAuditado Then
                strSql = "SELECT TOP 1 cdTipoEmpenho FROM QueryTipoEmpenho WHERE cdTipoEmpenho = 9898"
            ElseIf glfMesRegra > 0 And glfMesRegra <= 12 Then
                strSql = "SELECT " & glfMesRegra & " as 'Mês', 'Existem meses que não estão encerrados no GARMETIX AR. Deve-se verificar esta situação (GARMETIX AR / Módulos / Arrecadação / Movimentação / Movimentação Contábil / Encerramento de Período) para somente então efetuar o Encerramento Mensal.' as 'Descrição'"
            Else
                strSql = "SELECT " & glbExercicio & " as 'Ano', 'Existem meses que não estão encerrados no GARMETIX AR. Deve-se verificar esta situação para somente então efetuar o Encerramento do Exercício.' as 'Descrição'"
            End If

            ' Unlike VC33–VC35, the outcome is recorded for the single unit glfcdUnidadeGestora
            ' through subGravaValidacaoResultado, with no recordset passed.
            If supCreateRecordset(strSql, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, ADO.adOpenStatic, glbPlataforma, rstValidacao) = True Then
                blnConsistente = rstValidacao.EOF

                If parContainer Is Nothing Then
                    Call subGravaValidacaoResultado("VC25", blnConsistente, glfcdUnidadeGestora, 0)
                Else
                    parContainer.LoadFromRecordset(rstValidacao, True)
                End If

                funValidate_VC25 = blnConsistente

                rstValidacao.Close()
                Exit Function

            End If
        End If

' Also reached by the jump from a failed closing lookup, or by falling through when the year query
' or the result query cannot be created. In each of these cases the return value stays False.
funValidate_VC25_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Function
End Class
