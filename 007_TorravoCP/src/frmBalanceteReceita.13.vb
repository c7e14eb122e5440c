' Prints the deductions block of the revenue trial balance, as one part of a partial form class
' that shares its report state through form fields. ImprimeResumoDeducoes builds one of several
' SQL queries, choosing by the deduction mode in glbidDeducaoReceita, the report type in
' txtTipoOpcao and the option checkboxes. It opens the result into snpAcumuladoRedutora and reads
' it as a sorted control-break listing. Rows sharing one natureza, fonte and optional aplicação
' key are summed into form fields such as locvlPrevisto and locVlAno, printed as one line, and
' then added to deduction subtotals and local grand totals. It ends with a deduction total line
' and a net revenue line that subtracts those totals from the form's TotalPrevisto,
' TotalArrecadado* and related fields. After each printed line it checks glbSaltouPagina to see
' whether a new page started, and if so it prints the headers again.
Imports Torravo.SULibrary
Imports Torravo.SUControls

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Reads locData, locDataInicial, the masked text boxes mskdtMes, mskdtDia and
    ''' mskcdFonteRecurso, and the form's Total* fields without setting them. It writes the
    ''' per-group accumulators, the deduction subtotal fields, locContaRedutora, locFonteRecurso and
    ''' AplicacaoAnterior, so other printing routines in the class see the state it leaves behind.
    ''' </summary>
    Private Sub ImprimeResumoDeducoes()

        ' Grand totals over every printed group, feeding the "Total de Deduções" line and the net
        ' revenue line. Being local Decimals, they start at 0 on each call, unlike the form-level
        ' accumulators reset below.
        Dim localizador1 As Decimal
        Dim localNoDia1 As Decimal
        Dim localNoMes1 As Decimal
        Dim localNoAno1 As Decimal
        Dim localRestituidoNoMes1 As Decimal
        Dim localRestituidoNoAno1 As Decimal
        Dim localReceitaLiquidaAcumulada1 As Decimal
        ' Holds the natureza code text as it is printed. Its length also decides where the
        ' description column starts on the same line.
        Dim NatNovo As String = ""
        ' Key of the group now being accumulated. The loop compares it with locCategoria to detect
        ' where one group ends and the next begins.
        Dim lCategoriaOld As String = ""
        ' lNaturezaOld1 is the idNaturezaReceita of the group being accumulated and is used to
        ' print its code and description when the break fires. lNaturezaAtual follows the current
        ' row and is used to label the final group after the loop.
        Dim lNaturezaOld1 As Double
        Dim lNaturezaAtual As Double
        ' cdReceita of the group being accumulated, printed right-aligned in a five-character
        ' column ahead of the amounts.
        Dim lcdNaturezaReceita As Integer
        Dim lcdNaturezaReceitaDSP As String = ""
        Dim lcdNaturezaReceitaFormatada As String = ""

        ' These accumulators are form fields and would otherwise carry values left over from an
        ' earlier call. They are cleared before any early exit so no stale group totals remain.
        locvlPrevisto = 0
        locvlDia = 0
        locvlMes = 0
        locVlAno = 0
        locVlRestituidoMes = 0
        locVlRestituidoAno = 0
        locVlReceitaLiquida = 0

        ' Leaves without printing when neither the separate-FUNDEF box nor the STN box is checked.
        ' One mode uses Exit Sub and the other jumps to Fim at the end, and both leave before the
        ' progress window exists, so nothing needs tearing down. Any other glbidDeducaoReceita
        ' value skips both checks and continues.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
            If chkFUNDEFSeparado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked And chkListarDeducoesSTN.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then Exit Sub
        ElseIf glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            If chkFUNDEFSeparado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked And chkListarDeducoesSTN.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then GoTo Fim
        End If

        ' Once the progress window is created here, each later exit path (query failure, empty
        ' result and the normal end) calls InstanciaProgressoDestroi before leaving.
        InstanciaProgressoCria("Impressão", 2, False, "Aguarde imprimindo deduções...", "", "", "")

        ' The report type is chosen by an exact text match. Any other text in txtTipoOpcao takes
        ' the monthly branch further down.
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                ' Daily query without deduction accounts: a UNION of Identificador 1 rows,
                ' carrying the forecast from SaldoReceita for idContaRedutora 2, and Identificador
                ' 2 rows, carrying movement sums. Ordering by natureza and then Identificador puts
                ' each natureza's forecast row ahead of its movement row, and the loop tells the
                ' two kinds apart by Identificador.
                glbSQL = ""
                glbSQL += "SELECT 1 AS Identificador  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita "
                glbSQL += "   ,Receita.cdAplicacao  "
                glbSQL += "   ,idContaRedutora AS ContaRedutora  "
                glbSQL += "   ,SUM(SaldoReceita.vlReceitaPrevista) AS VlPrevisto  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,0 AS NoDia  "
                glbSQL += "   ,0 AS NoMes  "
                glbSQL += "   ,0 AS NoAno  "
                glbSQL += "  FROM SaldoReceita  "
                glbSQL += " INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita  "
                glbSQL += " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                ' The month from mskdtMes goes through Val, so non-numeric text becomes 0 and the
                ' condition then keeps only rows whose month number is 0 or below.
                glbSQL += " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtMes.Text)
                glbSQL += "   AND Receita.idContaRedutora = 2 "
                ' The unit filter is added only for a non-consolidated group.
                ' inGrupoUnidadeGestora is concatenated straight after IN, so it must already
                ' carry the parenthesised list.
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,idContaRedutora  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "

                ' When the report is split by application code, cdAplicacao joins the grouping so
                ' each code gets its own row.
                If PorCodigoAplicacao Then glbSQL += ", Receita.cdAplicacao "

                glbSQL += " UNION "
                glbSQL += " SELECT 2 AS Identificador  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita "

                If PorCodigoAplicacao Then glbSQL += " Receita.cdAplicacao,"

                glbSQL += "   ,idContaRedutora AS ContaRedutora  "
                glbSQL += "   ,0 AS VlPrevisto  "
                glbSQL += "   ,Receita.cdReceita,  "

                ' NoDia covers movements dated exactly locData: codes 475, 453 and 472 are added
                ' and 474, 454 and 473 are subtracted. Each IIF turns a non-matching row into 0,
                ' so one pass over Movimento yields the day, month and year figures together.
                ' Example: on that day, a 475 row of 100.00 and a 473 row of 30.00 give NoDia
                ' 70.00. Dates are written as #month/day/year# literals.
                glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) + "
                glbSQL += " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) + "
                glbSQL += " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) AS NoDia, "

                ' NoMes applies the same codes to movements from locDataInicial through locData.
                ' BETWEEN includes both ends.
                glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) + "
                glbSQL += " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) + "
                glbSQL += " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) AS NoMes, "

                ' NoAno takes every movement up to locData, adding codes 475 and 472 and
                ' subtracting 474 and 473.
                glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0))  + "
                glbSQL += " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0))  - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0))  - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) AS NoAno "

                glbSQL += " FROM Movimento  "
                glbSQL += " INNER JOIN Receita ON Movimento.cdReceita = Receita.cdReceita AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora  "
                glbSQL += " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                ' The WHERE clause limits the scan to the movement codes used in the sums and to
                ' dates up to locData. Rows outside it would only add zeros.
                glbSQL += "  WHERE ((cdTipoMovimento BETWEEN 472 AND 475) OR (cdTipoMovimento BETWEEN 453 AND 454))  "
                glbSQL += " AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,idContaRedutora  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "

                If PorCodigoAplicacao Then glbSQL += ",Receita.cdAplicacao "

                glbSQL += " ORDER BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Identificador  "

            Else
                ' Daily query with deduction accounts: both halves fold cdHistoricoSistema into a
                ' deduction tag returned as ContaRedutora. The loop prints a subtotal each time
                ' that tag changes.
                glbSQL = ""
                glbSQL += " SELECT 1 AS Identificador  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "
                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao, "
                End If

                ' The nested IIF maps groups of history codes to one tag each: for example 598
                ' becomes 584, 609 becomes 594 and 607 becomes 2. Every code from 582 to 609, the
                ' range the WHERE clause allows, appears in one of the seven lists, so the final
                ' fallback to cdHistoricoSistema is not reached here.
                glbSQL += " IIF(cdHistoricoSistema IN(582,583,596,597), 582, IIF(cdHistoricoSistema IN(584,585,598,599), 584,"
                glbSQL += " IIF(cdHistoricoSistema IN(586,587,600,601), 586, IIF(cdHistoricoSistema IN(588,589,602,603), 588,"
                glbSQL += " IIF(cdHistoricoSistema IN(594,595,608,609), 594, IIF(cdHistoricoSistema IN(590,591,604,605), 590,"
                glbSQL += " IIF(cdHistoricoSistema IN(592,593,606,607), 2,cdHistoricoSistema))))))) AS ContaRedutora,"

                ' The forecast is code 470 minus code 471 up to locData. For example, 1,000.00 of
                ' 470 and 200.00 of 471 give vlPrevisto 800.00.
                glbSQL += " SUM(IIF(cdTipoMovimento = 470 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0))  "
                glbSQL += " - SUM(IIF(cdTipoMovimento = 471 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) As vlPrevisto, "

                glbSQL += "   0 AS NoDia, "
                glbSQL += "   0 AS NoMes, "
                glbSQL += "   0 AS NoAno "
                glbSQL += "   FROM Movimento "
                glbSQL += "  INNER JOIN Receita ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Movimento.cdReceita = Receita.cdReceita  "
                glbSQL += "  INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += "  WHERE cdHistoricoSistema BETWEEN 582 AND 609  "
                glbSQL += "    AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                glbSQL += "  GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita, idContaRedutora, "
                ' Grouping also by cdHistoricoSistema keeps each history code as its own row, so
                ' several rows can carry the same tag and natureza. The loop adds their vlPrevisto
                ' values together.
                glbSQL += "           Receita.cdFonteRecurso, Receita.idNaturezaReceita, cdHistoricoSistema "

                If PorCodigoAplicacao Then
                    glbSQL += ", Receita.cdAplicacao "
                End If

                glbSQL += " UNION "
                glbSQL += "  SELECT 2 AS Identificador  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao,"
                End If

                glbSQL += " IIF(cdHistoricoSistema IN(582,583,596,597), 582, IIF(cdHistoricoSistema IN(584,585,598,599), 584,"
                glbSQL += " IIF(cdHistoricoSistema IN(586,587,600,601), 586, IIF(cdHistoricoSistema IN(588,589,602,603), 588,"
                glbSQL += " IIF(cdHistoricoSistema IN(594,595,608,609), 594, IIF(cdHistoricoSistema IN(590,591,604,605), 590,"
                glbSQL += " IIF(cdHistoricoSistema IN(592,593,606,607), 2,cdHistoricoSistema))))))) AS ContaRedutora,"

                ' In this half, the day, month and year figures are code 474 minus code 475 over
                ' the same three date windows used in the non-deduction query.
                glbSQL += " 0 AS vlPrevisto, SUM(IIF(cdTipoMovimento = 474 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento = " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) As NoDia, "

                glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0)) AS NoMes, "

                glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0))  - "
                glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#" & ", vlMovimento,0))  AS NoAno "

                glbSQL += " FROM Movimento  "
                glbSQL += "  INNER JOIN Receita ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Movimento.cdReceita = Receita.cdReceita  "
                glbSQL += "  INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE cdHistoricoSistema BETWEEN 582 AND 609 "
                glbSQL += " AND dtMovimento <= " & "#" & VBLibrary.VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                glbSQL += " GROUP BY QCE.cdNaturezaReceita "
                glbSQL += "   ,Receita.cdReceita "
                glbSQL += "   ,idContaRedutora "
                glbSQL += "   ,Receita.cdFonteRecurso "
                glbSQL += "   ,Receita.idNaturezaReceita "
                glbSQL += "   ,cdHistoricoSistema "
                If PorCodigoAplicacao Then
                    glbSQL += ", Receita.cdAplicacao "
                End If
                ' Sorting by ContaRedutora first keeps all rows of one tag together, so the
                ' tag-change subtotal in the loop fires once per tag.
                glbSQL += " ORDER BY ContaRedutora  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Identificador  "
            End If

            ' The result lands in the form field snpAcumuladoRedutora. If opening fails, the mouse
            ' pointer is restored and the progress window removed, and nothing is printed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adOpenDynamic, glbPlataforma, snpAcumuladoRedutora) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                InstanciaProgressoDestroi()
                Exit Sub
            End If
        Else
            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                ' Monthly branch without deduction accounts. When restitution or STN listing is
                ' requested, month-range sums are read from Movimento; otherwise the
                ' pre-aggregated SaldoReceita is used further down.
                If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkListarDeducoesSTN.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                    glbSQL = ""
                    glbSQL += "  SELECT 2 AS Identificador  "
                    glbSQL += "   ,Receita.cdFonteRecurso  "
                    glbSQL += "   ,Receita.idNaturezaReceita  "
                    glbSQL += "   ,QCE.cdNaturezaReceita  "
                    glbSQL += "   ,Receita.cdReceita,  "

                    If PorCodigoAplicacao Then
                        glbSQL += " Receita.cdAplicacao,"
                    End If

                    ' Only history codes 582 to 591 are folded into tags here, in pairs. Any other
                    ' code takes the revenue's own idContaRedutora as its tag.
                    glbSQL += " IIF(cdHistoricoSistema IN(582,583),582, IIF(cdHistoricoSistema IN(584,585),584, IIF(cdHistoricoSistema IN(586,587), 586, IIF(cdHistoricoSistema IN(588,589), 588, IIF(cdHistoricoSistema IN(590,591), 590, idContaRedutora))))) As ContaRedutora, "

                    ' Month ranges are read as numbers: mskdtMes is the first month and mskdtDia
                    ' the last. For example, 3 and 5 make NoMes cover months 3 to 5, while NoAno
                    ' and vlPrevisto cover months 1 to 5.
                    glbSQL += " SUM(IIF(cdTipoMovimento = 470 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0))  "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 471 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) As vlPrevisto, "

                    glbSQL += " SUM(IIF(cdTipoMovimento = 453 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                    ' With restitution listing off, codes 475 and 474 are folded into NoMes. With
                    ' it on, they are left out of NoMes and reported separately as
                    ' RestituidoNoMes, which is 474 minus 475. Example: 474 = 50.00 and 475 =
                    ' 20.00 add -30.00 to NoMes when the box is off, or give RestituidoNoMes 30.00
                    ' when it is on.
                    If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                    End If
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) AS NoMes, "

                    glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) As RestituidoNoMes, "

                    ' NoAno applies the same rule over months 1 to mskdtDia, and RestituidoNoAno
                    ' mirrors RestituidoNoMes over that range.
                    glbSQL += " SUM(IIF(cdTipoMovimento IN(472,453) AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                    If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                    End If
                    glbSQL += " - SUM(IIF(cdTipoMovimento IN(473,454) AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) AS NoAno, "

                    glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0))  "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) As RestituidoNoAno  "

                    glbSQL += " FROM Movimento  "
                    glbSQL += "   INNER JOIN Receita ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Movimento.cdReceita = Receita.cdReceita  "
                    glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                    glbSQL += " WHERE (cdTipoMovimento BETWEEN 470 AND 475 OR cdTipoMovimento BETWEEN 453 AND 454)"
                    glbSQL += " AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text)
                    ' With FUNDEF shown separately, revenues with idContaRedutora 2 are included
                    ' alongside history codes 582 to 591. Otherwise idContaRedutora 2 is excluded
                    ' and only those history codes remain.
                    If chkFUNDEFSeparado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        glbSQL += " AND (idContaRedutora = 2 OR (cdHistoricoSistema BETWEEN 582 AND 591))"
                    Else
                        glbSQL += " AND (idContaRedutora <> 2 AND (cdHistoricoSistema BETWEEN 582 AND 591))"
                    End If
                    If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                    glbSQL += " GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita "
                    glbSQL += ", Receita.cdFonteRecurso, Receita.idNaturezaReceita "
                    If PorCodigoAplicacao Then
                        glbSQL += ", Receita.cdAplicacao"
                    End If

                    ' Sorting by tag, then natureza, then Identificador lets the loop see each tag
                    ' as one contiguous run.
                    glbSQL += " ORDER BY ContaRedutora, "
                    glbSQL += "    QCE.cdNaturezaReceita  "
                    glbSQL += "   ,Identificador  "
                Else
                    ' Plain monthly listing from SaldoReceita for idContaRedutora 2. It has no
                    ' Identificador column, and the loop reads that column only in the daily
                    ' branch.
                    glbSQL = ""
                    glbSQL += "  SELECT Receita.cdFonteRecurso  "
                    glbSQL += "   ,Receita.idNaturezaReceita  "
                    glbSQL += "   ,QCE.cdNaturezaReceita   "
                    glbSQL += "   ,Receita.cdReceita  "
                    glbSQL += "   ,idContaRedutora AS ContaRedutora,  "

                    If PorCodigoAplicacao Then
                        glbSQL += " Receita.cdAplicacao,"
                    End If

                    glbSQL += "SUM(VlReceitaPrevista) as vlPrevisto, "
                    ' Month and year collection come from VlReceitaArrecadada by the numeric
                    ' dtMesMovimento, using the same first-month and last-month bounds as above.
                    glbSQL += "SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", VlReceitaArrecadada,0)) as NoMes, "
                    glbSQL += "SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", VlReceitaArrecadada,0)) as NoAno "
                    glbSQL += " FROM SaldoReceita  "
                    glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita  "
                    glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON Qce.idNaturezaReceita = Receita.idNaturezaReceita "
                    glbSQL += " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)
                    glbSQL += " AND idContaRedutora = 2 "
                    If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    ' The fonte filter applies only when the report is split by fonte and the
                    ' typed code differs from the all-sources value in locTodasFonteRecurso.
                    If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                    glbSQL += " GROUP BY QCE.cdNaturezaReceita "
                    glbSQL += "   ,Receita.cdReceita "
                    glbSQL += "   ,idContaRedutora "
                    glbSQL += "   ,Receita.cdFonteRecurso "
                    glbSQL += "   ,Receita.idNaturezaReceita "
                    If PorCodigoAplicacao Then
                        glbSQL += ", Receita.cdAplicacao "
                    End If
                    glbSQL += " ORDER BY QCE.cdNaturezaReceita "
                End If
            ElseIf glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                ' Monthly query with deduction accounts: seven UNION blocks read
                ' DATAVIEW_SALDO_RECEITA, each summing one pair of forecast and actual deduction
                ' columns. Each block carries its own tag, 582, 584, 586, 588, 590, 594 or 2, so
                ' every deduction type becomes its own subtotal run in the listing.
                glbSQL = ""
                glbSQL += "  SELECT Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += "   Receita.cdAplicacao,  "
                End If

                ' The tag expression is also in GROUP BY. Rows where both columns of the pair are
                ' zero therefore form a separate group tagged 0, and since that group's sums are
                ' all zero, the HAVING clause drops it.
                glbSQL += " IIF(vlPrevDedRenuncia <> 0 OR vlDedRenuncia <> 0, 582,0) AS ContaRedutora,"
                glbSQL += " SUM(SaldoReceita.vlPrevDedRenuncia) AS vlPrevisto, "

                glbSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) AS NoMes,"
                glbSQL += " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) AS NoAno "

                glbSQL += " FROM DATAVIEW_SALDO_RECEITA SaldoReceita "
                glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE month(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text)
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                ' The aplicação filter uses glfIdCodigoAplicacao and applies only when
                ' locCodigoAplicacao is not the all-codes value locTodosCodigoAplicacao.
                If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then glbSQL += " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao

                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                If PorCodigoAplicacao Then
                    glbSQL += " ,Receita.cdAplicacao "
                End If
                glbSQL += "   , IIF(vlPrevDedRenuncia <> 0 OR vlDedRenuncia <> 0, 582,0)"
                ' Keeps a group only if its forecast, month or year sum is nonzero, so deduction
                ' types with no activity print nothing.
                glbSQL += " HAVING SUM(SaldoReceita.vlPrevDedRenuncia) <> 0 "

                glbSQL += " OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) <> 0 "
                glbSQL += " OR SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) <> 0"
                glbSQL += "   "
                ' UNION removes identical rows. Because the tag column differs from block to
                ' block, rows of different deduction types stay apart.
                glbSQL += " UNION  "
                glbSQL += "   "
                glbSQL += " SELECT Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao,"
                End If

                ' Same pattern for the restitution column pair, tagged 584.
                glbSQL += " IIF(vlPrevDedRestituicao <> 0 OR vlDedRestituicao <> 0, 584,0) AS ContaRedutora,"
                glbSQL += " SUM(SaldoReceita.vlPrevDedRestituicao) AS vlPrevisto, "

                glbSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) AS NoMes,"
                glbSQL += " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) AS NoAno "

                glbSQL += " FROM DATAVIEW_SALDO_RECEITA SaldoReceita  "
                glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE month(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text)
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then glbSQL += " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao

                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                If PorCodigoAplicacao Then
                    glbSQL += " ,Receita.cdAplicacao "
                End If
                glbSQL += "   ,IIF(vlPrevDedRestituicao <> 0 OR vlDedRestituicao <> 0, 584,0)"
                glbSQL += " HAVING SUM(SaldoReceita.vlPrevDedRestituicao) <> 0 "

                glbSQL += " OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) <> 0 "
                glbSQL += " OR SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) <> 0"
                glbSQL += "   "
                glbSQL += " UNION  "
                glbSQL += "   "
                glbSQL += " SELECT Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao, "
                End If

                ' Same pattern for the discount column pair, tagged 586.
                glbSQL += " IIF(vlPrevDedDescontoConcedido <> 0 OR vlDedDescontoConcedido <> 0, 586,0) AS ContaRedutora,"
                glbSQL += " SUM(SaldoReceita.vlPrevDedDescontoConcedido) AS vlPrevisto, "

                glbSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) AS NoMes,"
                glbSQL += " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) AS NoAno "

                glbSQL += " FROM DATAVIEW_SALDO_RECEITA SaldoReceita  "
                glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE month(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text)
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then glbSQL += " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao

                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                If PorCodigoAplicacao Then
                    glbSQL += " ,Receita.cdAplicacao "
                End If
                glbSQL += " , IIF(vlPrevDedDescontoConcedido <> 0 OR vlDedDescontoConcedido <> 0, 586,0) "
                glbSQL += " HAVING SUM(SaldoReceita.vlPrevDedDescontoConcedido) <> 0 "

                glbSQL += " OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) <> 0 "
                glbSQL += " OR SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) <> 0"
                glbSQL += "   "
                glbSQL += " UNION  "
                glbSQL += "   "
                glbSQL += " SELECT Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao, "
                End If

                ' Same pattern for the compensation column pair, tagged 588.
                glbSQL += " IIF(vlPrevDedCompensacao <> 0 OR vlDedCompensacao <> 0, 588,0) AS ContaRedutora,"
                glbSQL += " SUM(SaldoReceita.vlPrevDedCompensacao) AS vlPrevisto, "

                glbSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) AS NoMes,"
                glbSQL += " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) AS NoAno "

                glbSQL += " FROM DATAVIEW_SALDO_RECEITA SaldoReceita  "
                glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE month(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text)
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then glbSQL += " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                If PorCodigoAplicacao Then
                    glbSQL += " ,Receita.cdAplicacao "
                End If
                glbSQL += " , IIF(vlPrevDedCompensacao <> 0 OR vlDedCompensacao <> 0, 588,0)"
                glbSQL += " HAVING SUM(SaldoReceita.vlPrevDedCompensacao) <> 0 "

                glbSQL += " OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) <> 0 "
                glbSQL += " OR SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) <> 0"
                glbSQL += "   "
                glbSQL += " UNION  "
                glbSQL += "   "
                glbSQL += " SELECT Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao, "
                End If

                ' Same pattern for the other-deductions column pair, tagged 590.
                glbSQL += " IIF(vlPrevDedOutrasDeducoes <> 0 OR vlDedOutrasDeducoes <> 0, 590,0) AS ContaRedutora,"
                glbSQL += " SUM(SaldoReceita.vlPrevDedOutrasDeducoes) AS vlPrevisto, "

                glbSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) AS NoMes,"
                glbSQL += " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) AS NoAno "

                glbSQL += " FROM DATAVIEW_SALDO_RECEITA SaldoReceita  "
                glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE month(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text)
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then glbSQL += " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                If PorCodigoAplicacao Then
                    glbSQL += " ,Receita.cdAplicacao "
                End If
                glbSQL += " , IIF(vlPrevDedOutrasDeducoes <> 0 OR vlDedOutrasDeducoes <> 0, 590,0)"
                glbSQL += " HAVING SUM(SaldoReceita.vlPrevDedOutrasDeducoes) <> 0 "

                glbSQL += " OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) <> 0 "
                glbSQL += " OR SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) <> 0"
                glbSQL += "   "
                glbSQL += " UNION  "
                glbSQL += "   "
                glbSQL += " SELECT Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao, "
                End If

                ' Same pattern for the rectification column pair, tagged 594.
                glbSQL += " IIF(vlPrevDedRetificacao <> 0 OR vlDedRetificacao <> 0, 594,0) AS ContaRedutora,"
                glbSQL += " SUM(SaldoReceita.vlPrevDedRetificacao) AS vlPrevisto, "

                glbSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) AS NoMes,"
                glbSQL += " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) AS NoAno "

                glbSQL += " FROM DATAVIEW_SALDO_RECEITA SaldoReceita  "
                glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE month(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text)
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then glbSQL += " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                If PorCodigoAplicacao Then
                    glbSQL += " ,Receita.cdAplicacao "
                End If
                glbSQL += " , IIF(vlPrevDedRetificacao <> 0 OR vlDedRetificacao <> 0, 594,0)"
                glbSQL += " HAVING SUM(SaldoReceita.vlPrevDedRetificacao) <> 0 "

                glbSQL += " OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) <> 0 "
                glbSQL += " OR SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) <> 0"
                glbSQL += "   "
                glbSQL += " UNION  "
                glbSQL += "   "
                glbSQL += " SELECT Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                glbSQL += "   ,QCE.cdNaturezaReceita   "
                glbSQL += "   ,Receita.cdReceita,  "

                If PorCodigoAplicacao Then
                    glbSQL += " Receita.cdAplicacao, "
                End If

                ' Same pattern for the FUNDEB column pair, tagged 2, the same tag the other
                ' queries give to idContaRedutora 2.
                glbSQL += " IIF(vlPrevDedFUNDEB <> 0 OR vlDedFUNDEB <> 0, 2,0) AS ContaRedutora,"
                glbSQL += " SUM(SaldoReceita.vlPrevDedFUNDEB) AS vlPrevisto, "

                glbSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) AS NoMes,"
                glbSQL += " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) AS NoAno "

                glbSQL += " FROM DATAVIEW_SALDO_RECEITA SaldoReceita  "
                glbSQL += "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL += "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
                glbSQL += " WHERE month(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text)
                If clsGrupoUnidadeGestora.Consolidado = False Then glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then glbSQL += " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                glbSQL += " GROUP BY QCE.cdNaturezaReceita  "
                glbSQL += "   ,Receita.cdReceita  "
                glbSQL += "   ,Receita.cdFonteRecurso  "
                glbSQL += "   ,Receita.idNaturezaReceita  "
                If PorCodigoAplicacao Then
                    glbSQL += " ,Receita.cdAplicacao "
                End If
                glbSQL += " , IIF(vlPrevDedFUNDEB <> 0 OR vlDedFUNDEB <> 0, 2,0)"
                glbSQL += " HAVING SUM(SaldoReceita.vlPrevDedFUNDEB) <> 0 "

                glbSQL += " OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) <> 0 "
                glbSQL += " OR SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) <> 0"
                glbSQL += "     "
                ' The ORDER BY covers the whole UNION: fonte and aplicação first when enabled,
                ' then tag, then natureza. The loop's fonte and aplicação headings and its tag
                ' subtotals depend on that ordering.
                glbSQL += " ORDER BY "
                If PorFonteRecurso Then glbSQL += " Receita.cdFonteRecurso,"
                If PorCodigoAplicacao Then glbSQL += " Receita.cdAplicacao,"
                glbSQL += "   ContaRedutora, QCE.cdNaturezaReceita  "
            End If
            ' Same failure handling as the daily branch.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adOpenDynamic, glbPlataforma, snpAcumuladoRedutora) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                InstanciaProgressoDestroi()
                Exit Sub
            End If
        End If

        ' An empty result prints nothing at all, not even the deduction or net revenue totals. The
        ' recordset is closed and the progress window removed.
        If snpAcumuladoRedutora.EOF Then
            snpAcumuladoRedutora.Close()
            InstanciaProgressoDestroi()
            Exit Sub
        End If

        supImprimeLinha(locLinha, "")
        AplicacaoAnterior = 0

        ' Seeded from the first row so the fonte-change check in the loop does not print the first
        ' fonte heading a second time.
        locFonteRecurso = snpAcumuladoRedutora("cdFonteRecurso").Value
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If
        ' Only the deduction-account mode prints this bold section title. The same block reappears
        ' after every page break in the loop.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
            supImprimeLinha(locLinha, "<N>")
            supImprimeLinha(locLinha, "")
        End If
        ' Seeded from the first row so the first row does not look like a tag change.
        locContaRedutora = snpAcumuladoRedutora("ContaRedutora").Value

        If PorCodigoAplicacao Then AplicacaoAnterior = snpAcumuladoRedutora("cdAplicacao").Value

        ' Printed here once, and again after every tag change and page break, together with the
        ' fonte heading when the report is split by fonte.
        ImprimeCabecalhoDedutora()

        'imprimir fonte recurso (Cabecalho)
        If PorFonteRecurso Then ImprimeFonteRecurso()

        ' The "old" key values are seeded from the first row so the first loop pass sees no change
        ' and only starts accumulating.
        lNaturezaAtual = snpAcumuladoRedutora("idNaturezaReceita").Value '650106  - 776158
        locCategoria = Trim(snpAcumuladoRedutora("idNaturezaReceita").Value & snpAcumuladoRedutora("cdFonteRecurso").Value)  '65010602  - 77615802
        If PorCodigoAplicacao Then locCategoria = locCategoria & snpAcumuladoRedutora("cdAplicacao").Value
        lCategoriaOld = Trim(snpAcumuladoRedutora("idNaturezaReceita").Value & snpAcumuladoRedutora("cdFonteRecurso").Value) '65010602  - 77615802
        lNaturezaOld1 = snpAcumuladoRedutora("idNaturezaReceita").Value '650106  - 776158
        If PorCodigoAplicacao Then
            lCategoriaOld = lCategoriaOld & snpAcumuladoRedutora("cdAplicacao").Value
        End If
        lcdNaturezaReceita = snpAcumuladoRedutora("cdReceita").Value

        'enquanto nao fim
        Do While Not snpAcumuladoRedutora.EOF

            ' The key is rebuilt from each row as idNaturezaReceita followed by cdFonteRecurso as
            ' text, for example id 10 and fonte 5 give "105". The group breaks when this key
            ' differs from lCategoriaOld or, in deduction-account mode, when ContaRedutora differs
            ' from locContaRedutora. The break prints the finished group before the current row is
            ' added.
            locCategoria = Trim(snpAcumuladoRedutora("idNaturezaReceita").Value & snpAcumuladoRedutora("cdFonteRecurso").Value)
            lNaturezaAtual = snpAcumuladoRedutora("idNaturezaReceita").Value
            ' The aplicação suffix is added only while the row's code differs from
            ' AplicacaoAnterior, which is set before the loop and in the fonte and aplicação
            ' checks after a break.
            If PorCodigoAplicacao Then
                If AplicacaoAnterior <> snpAcumuladoRedutora("cdAplicacao").Value Then
                    locCategoria = locCategoria & snpAcumuladoRedutora("cdAplicacao").Value
                End If
            End If

            'Se mudar a Natureza da Arrecadação, Fonte de Recurso ou Conta Redutora IMPRIME subtotal
            If locCategoria <> lCategoriaOld Or (glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And locContaRedutora <> snpAcumuladoRedutora("ContaRedutora").Value) Then

                'imprime para cada conta redutora
                If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                    ' Labels the finished group from lNaturezaOld1. This mode reshapes the code
                    ' through fugTrocaNivelCdNaturezaReceitaDespesa, while the other mode prints
                    ' it as returned. The description is cut to 26 characters and starts two
                    ' columns after the end of the code.
                    lcdNaturezaReceitaDSP = fugRetornacdNaturezaReceita(lNaturezaOld1)
                    NatNovo = fugTrocaNivelCdNaturezaReceitaDespesa(lcdNaturezaReceitaDSP, 1, 9)                    '650106  --- 776158
                    supMontaLinha(locLinha, NatNovo, VBLibrary.VB6Methods.Len6(NatNovo), "E", 1)
                    lcdNaturezaReceitaFormatada = Mid(funDsCategoria(lNaturezaOld1), 1, 26)
                    supMontaLinha(locLinha, lcdNaturezaReceitaFormatada, 26, "E", VBLibrary.VB6Methods.Len6(NatNovo) + 2)
                Else
                    lcdNaturezaReceitaDSP = fugRetornacdNaturezaReceita(lNaturezaOld1)
                    NatNovo = lcdNaturezaReceitaDSP
                    supMontaLinha(locLinha, NatNovo, VBLibrary.VB6Methods.Len6(NatNovo), "E", 1)
                    lcdNaturezaReceitaFormatada = Mid(funDsCategoria(lNaturezaOld1), 1, 26)
                    supMontaLinha(locLinha, lcdNaturezaReceitaFormatada, 26, "E", VBLibrary.VB6Methods.Len6(NatNovo) + 2)
                End If
                ' Prints the label line, then prints the headers again before the amounts if that
                ' line started a new page.
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalho()

                    If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                        supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                        supImprimeLinha(locLinha, "<N>")
                        supImprimeLinha(locLinha, "")
                    End If

                    'cabecalho
                    ImprimeCabecalhoDedutora()

                    'imprimir fonte recurso (Cabecalho)
                    If PorFonteRecurso Then ImprimeFonteRecurso()
                End If
                ' Amounts line: cdReceita right-aligned in five characters at column 9, then four
                ' money columns, each 20 characters wide and right-aligned at columns 51, 72, 92
                ' and 112.
                supMontaLinha(locLinha, lcdNaturezaReceita, 5, "D", 9)

                ' The daily report shows forecast, day, month and year. The monthly report drops
                ' the day column and adds the difference in the last column.
                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                Else
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                    ' The difference is year minus forecast. For example, forecast -1,000.00 and
                    ' year -750.00 give 250.00.
                    locDiferenca = locVlAno - locvlPrevisto
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                End If

                ' With restitution listing on and fewer than two lines left on the page, a form
                ' feed (character 12) starts a new page first, so the amounts line and its
                ' restitution line print together.
                If glbLinhasRestantes < 2 And chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                supImprimeLinha(locLinha, "")
                ' The restitution line sits under the month, year and difference columns:
                ' restituted in the month, restituted in the year and the computed net value.
                If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRestituidoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRestituidoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlReceitaLiquida, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                    supImprimeLinha(locLinha, "")
                End If

                If glbSaltouPagina Then
                    ImprimeCabecalho()

                    If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                        supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                        supImprimeLinha(locLinha, "<N>")
                        supImprimeLinha(locLinha, "")
                    End If
                    'cabecalho
                    ImprimeCabecalhoDedutora()

                    'imprimir fonte recurso (Cabecalho)
                    If PorFonteRecurso Then ImprimeFonteRecurso()

                End If
                ' The finished group's key, natureza and cdReceita are replaced by the current
                ' row's, because that row opens the next group.
                lCategoriaOld = locCategoria
                lNaturezaOld1 = snpAcumuladoRedutora("idNaturezaReceita").Value
                lcdNaturezaReceita = snpAcumuladoRedutora("cdReceita").Value

                'FonteRecurso antigo
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                    ' In deduction-account mode with a fonte split, a new fonte prints its
                    ' heading, and a new aplicação prints its code line. AplicacaoAnterior is
                    ' updated first so the key suffix test above stops adding the code.
                    If PorFonteRecurso Then
                        If locFonteRecurso <> snpAcumuladoRedutora("cdFonteRecurso").Value Then
                            locFonteRecurso = snpAcumuladoRedutora("cdFonteRecurso").Value
                            If PorCodigoAplicacao Then AplicacaoAnterior = snpAcumuladoRedutora("cdAplicacao").Value
                            ImprimeFonteRecurso()
                        End If
                        If PorCodigoAplicacao Then
                            If AplicacaoAnterior <> snpAcumuladoRedutora("cdAplicacao").Value Then
                                AplicacaoAnterior = snpAcumuladoRedutora("cdAplicacao").Value
                                subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7, 100, 1, 2, 0, 132)
                                supImprimeLinha(locLinha, "")
                            End If
                        End If
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                                supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                                supImprimeLinha(locLinha, "<N>")
                                supImprimeLinha(locLinha, "")
                            End If
                            'cabecalho
                            ImprimeCabecalhoDedutora()

                            'imprimir fonte recurso (Cabecalho)
                            If PorFonteRecurso Then ImprimeFonteRecurso()
                        End If
                    End If
                End If

                ' The finished group is added to the grand totals here, before its accumulators
                ' are cleared below.
                localizador1 = localizador1 + locvlPrevisto
                localNoDia1 = localNoDia1 + locvlDia
                localNoMes1 = localNoMes1 + locvlMes
                localNoAno1 = localNoAno1 + locVlAno
                localRestituidoNoMes1 = localRestituidoNoMes1 + locVlRestituidoMes
                localRestituidoNoAno1 = localRestituidoNoAno1 + locVlRestituidoAno
                localReceitaLiquidaAcumulada1 = localReceitaLiquidaAcumulada1 + locVlReceitaLiquida

                ' Deduction subtotals are form fields read by ImprimeSubtotalDeducoes. They are
                ' updated before the tag check so the subtotal printed at a tag change includes
                ' the group just finished.
                locSubTotalPrevistoDeducao += locvlPrevisto
                locSubTotalNoDiaDeducao += locvlMes
                locSubTotalNoMesDeducao += locvlMes
                locSubTotalNoAnoDeducao += locVlAno

                ' Restitution and net subtotals are kept only when that listing is on, matching
                ' the lines that print them.
                If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                    locSubTotalRestNoMesDeducao += locVlRestituidoMes
                    locSubTotalRestNoAnoDeducao += locVlRestituidoAno

                    locSubTotalReceitaLiquidaDeducao += locVlReceitaLiquida
                End If

                ' This check runs only inside the break block. In deduction-account mode a tag
                ' change opens that block by itself; in the other mode the key must change as
                ' well. It prints the old tag's subtotal and a blank line, switches to the new tag
                ' and prints its heading.
                If locContaRedutora <> snpAcumuladoRedutora("ContaRedutora").Value Then
                    ImprimeSubtotalDeducoes()
                    supImprimeLinha(locLinha, "")
                    locContaRedutora = snpAcumuladoRedutora("ContaRedutora").Value
                    ImprimeCabecalhoDedutora()
                    'imprimir fonte recurso (Cabecalho)
                    If PorFonteRecurso Then ImprimeFonteRecurso()
                End If

                ' Clearing the accumulators here means the current row, added just below, starts
                ' the new group from zero.
                locvlPrevisto = 0
                locvlDia = 0
                locvlMes = 0
                locVlAno = 0
                locVlRestituidoMes = 0
                locVlRestituidoAno = 0
                locVlReceitaLiquida = 0
            End If

            ' Daily rows are split by Identificador: rows marked 1 carry only the forecast, and
            ' the other rows carry the day, month and year figures.
            If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                If snpAcumuladoRedutora("Identificador").Value = 1 Then
                    If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                        locvlPrevisto += If(IsNull(snpAcumuladoRedutora("vlPrevisto").Value), 0, snpAcumuladoRedutora("vlPrevisto").Value)
                    Else
                        ' Without deduction accounts, the forecast is replaced rather than added
                        ' and its sign is flipped, so a 500.00 row stores -500.00.
                        locvlPrevisto = If(IsNull(snpAcumuladoRedutora("vlPrevisto").Value), 0, snpAcumuladoRedutora("vlPrevisto").Value) * -1
                    End If
                Else
                    If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                        ' The movement figures are assigned rather than added, so the group shows
                        ' the values of the last such row read before the break.
                        locvlDia = If(IsNull(snpAcumuladoRedutora("NoDia").Value), 0, snpAcumuladoRedutora("NoDia").Value)
                        locvlMes = If(IsNull(snpAcumuladoRedutora("NoMes").Value), 0, snpAcumuladoRedutora("NoMes").Value)
                        locVlAno = If(IsNull(snpAcumuladoRedutora("NoAno").Value), 0, snpAcumuladoRedutora("NoAno").Value)
                    Else
                        ' The sign flip turns deduction movements negative in this mode. For
                        ' example, NoMes 200.00 is stored as -200.00.
                        locvlDia = If(IsNull(snpAcumuladoRedutora("NoDia").Value), 0, snpAcumuladoRedutora("NoDia").Value) * -1
                        locvlMes = If(IsNull(snpAcumuladoRedutora("NoMes").Value), 0, snpAcumuladoRedutora("NoMes").Value) * -1
                        locVlAno = If(IsNull(snpAcumuladoRedutora("NoAno").Value), 0, snpAcumuladoRedutora("NoAno").Value) * -1
                    End If
                End If
            ElseIf chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                ' With restitution listing, every column adds up across the group's rows. The net
                ' value is recomputed from the running sums after each row: RestituidoNoAno 200.00
                ' against NoAno 1,000.00 gives -800.00.
                locvlPrevisto += If(IsNull(snpAcumuladoRedutora("vlPrevisto").Value), 0, snpAcumuladoRedutora("vlPrevisto").Value)
                locvlMes += If(IsNull(snpAcumuladoRedutora("NoMes").Value), 0, snpAcumuladoRedutora("NoMes").Value)
                locVlAno += If(IsNull(snpAcumuladoRedutora("NoAno").Value), 0, snpAcumuladoRedutora("NoAno").Value)
                locVlRestituidoMes += If(IsNull(snpAcumuladoRedutora("restituidonomes").Value), 0, snpAcumuladoRedutora("restituidonomes").Value)
                locVlRestituidoAno += If(IsNull(snpAcumuladoRedutora("RestituidoNoAno").Value), 0, snpAcumuladoRedutora("RestituidoNoAno").Value)
                locVlReceitaLiquida = locVlRestituidoAno - locVlAno
            Else
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                    locvlPrevisto += If(IsNull(snpAcumuladoRedutora("vlPrevisto").Value), 0, snpAcumuladoRedutora("vlPrevisto").Value)
                    locvlMes += If(IsNull(snpAcumuladoRedutora("NoMes").Value), 0, snpAcumuladoRedutora("NoMes").Value)
                    locVlAno += If(IsNull(snpAcumuladoRedutora("NoAno").Value), 0, snpAcumuladoRedutora("NoAno").Value)
                Else
                    ' Without deduction accounts, each row is negated before it is added. For
                    ' example, rows of 100.00 and 40.00 leave locvlMes at -140.00.
                    locvlPrevisto += If(IsNull(snpAcumuladoRedutora("vlPrevisto").Value), 0, snpAcumuladoRedutora("vlPrevisto").Value) * -1
                    locvlMes += If(IsNull(snpAcumuladoRedutora("NoMes").Value), 0, snpAcumuladoRedutora("NoMes").Value) * -1
                    locVlAno += If(IsNull(snpAcumuladoRedutora("NoAno").Value), 0, snpAcumuladoRedutora("NoAno").Value) * -1
                End If
            End If

            ' When the loop ends at EOF, the last group is still in the accumulators and has not
            ' been printed. The code after the loop prints it.
            snpAcumuladoRedutora.MoveNext()
        Loop

        'imprime para ultima conta redutora
        lcdNaturezaReceitaDSP = fugRetornacdNaturezaReceita(lNaturezaAtual)
        ' The final group is labelled from lNaturezaAtual, which holds the last row's natureza,
        ' and that row belongs to the group still in the accumulators. The same code
        ' transformation per mode is applied as inside the loop.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            NatNovo = lcdNaturezaReceitaDSP
            supMontaLinha(locLinha, NatNovo, VBLibrary.VB6Methods.Len6(NatNovo), "E", 1)
        Else
            NatNovo = fugTrocaNivelCdNaturezaReceitaDespesa(lcdNaturezaReceitaDSP, 1, 9)
            supMontaLinha(locLinha, NatNovo, VBLibrary.VB6Methods.Len6(NatNovo), "E", 1)
        End If

        lcdNaturezaReceitaFormatada = Mid(funDsCategoria(lNaturezaAtual), 1, 26)
        supMontaLinha(locLinha, lcdNaturezaReceitaFormatada, 26, "E", VBLibrary.VB6Methods.Len6(NatNovo) + 2)

        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalho()

            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                supImprimeLinha(locLinha, "<N>")
                supImprimeLinha(locLinha, "")
            End If
            'cabecalho
            ImprimeCabecalhoDedutora()

            'imprimir fonte recurso (Cabecalho)
            If PorFonteRecurso Then ImprimeFonteRecurso()

        End If
        ' Prints the last group's cdReceita and amounts using the same column layout as inside the
        ' loop.
        supMontaLinha(locLinha, lcdNaturezaReceita, 5, "D", 9)

        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        Else
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            ' Same year-minus-forecast difference for the last group.
            locDiferenca = locVlAno - locvlPrevisto
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        End If

        ' Same page-keeping form feed as inside the loop, but with a threshold of three remaining
        ' lines.
        If glbLinhasRestantes < 3 And chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
        supImprimeLinha(locLinha, "")

        If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRestituidoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRestituidoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlReceitaLiquida, "####,###,###,##0.00", 0, 0), 20, "D", 112)
            supImprimeLinha(locLinha, "")
        End If

        If glbSaltouPagina Then
            ImprimeCabecalho()
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                supImprimeLinha(locLinha, "<N>")
                supImprimeLinha(locLinha, "")
            End If
            'cabecalho
            ImprimeCabecalhoDedutora()

            'imprimir fonte recurso (Cabecalho)
            If PorFonteRecurso Then ImprimeFonteRecurso()
        End If

        ' The last group goes into the deduction subtotals and its subtotal is printed only when
        ' restitution or STN listing is on.
        If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or chkListarDeducoesSTN.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            'imprime subtotal
            locSubTotalPrevistoDeducao += locvlPrevisto
            locSubTotalNoDiaDeducao += locvlMes
            locSubTotalNoMesDeducao += locvlMes
            locSubTotalNoAnoDeducao += locVlAno

            If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                locSubTotalRestNoMesDeducao += locVlRestituidoMes
                locSubTotalRestNoAnoDeducao += locVlRestituidoAno

                locSubTotalReceitaLiquidaDeducao += locVlReceitaLiquida
            End If

            ImprimeSubtotalDeducoes()
        End If

        ' Clears the form-level tag once the listing is complete.
        locContaRedutora = 0

        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        ' Adds the last group to the grand totals, since the loop only adds groups at a break.
        localizador1 = localizador1 + locvlPrevisto
        localNoDia1 = localNoDia1 + locvlDia
        localNoMes1 = localNoMes1 + locvlMes
        localNoAno1 = localNoAno1 + locVlAno
        localRestituidoNoMes1 = localRestituidoNoMes1 + locVlRestituidoMes
        localRestituidoNoAno1 = localRestituidoNoAno1 + locVlRestituidoAno
        localReceitaLiquidaAcumulada1 = localReceitaLiquidaAcumulada1 + locVlReceitaLiquida

        ' The total line uses the same amount columns as the group lines, with the label at column
        ' 15.
        supMontaLinha(locLinha, "Total de Deduções ..........:", 30, "E", 15)

        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localizador1, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localNoDia1, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localNoMes1, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localNoAno1, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        Else
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localizador1, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localNoMes1, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localNoAno1, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            ' The total difference is the year total minus the forecast total, computed the same
            ' way as for each group.
            locDiferenca = localNoAno1 - localizador1
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        End If

        supImprimeLinha(locLinha, "")

        ' Restitution grand totals appear only when that listing is on, using the same three
        ' columns as the per-group restitution lines.
        If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localRestituidoNoMes1, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localRestituidoNoAno1, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(localReceitaLiquidaAcumulada1, "####,###,###,##0.00", 0, 0), 20, "D", 112)
            supImprimeLinha(locLinha, "")
        End If

        If glbSaltouPagina Then ImprimeCabecalho()
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then ImprimeCabecalho()
        ' Net revenue subtracts the deduction grand totals from the form's running totals. For
        ' example, TotalPrevisto 10,000.00 with localizador1 500.00 prints 9,500.00. In the mode
        ' without deduction accounts the deduction totals are already negative, so they are
        ' subtracted with that sign.
        supMontaLinha(locLinha, "Total da Receita Líquida....:", 30, "E", 15)
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalPrevisto - localizador1, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoDia - localNoDia1, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMes - localNoMes1, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAno - localNoAno1, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        Else
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalPrevisto - localizador1, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMes - localNoMes1, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAno - localNoAno1, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            ' The net difference is net year minus net forecast, each computed just above.
            locDiferenca = (TotalArrecadadoAno - localNoAno1) - (TotalPrevisto - localizador1)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        End If

        supImprimeLinha(locLinha, "")
        If chkListarRestituicao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoMes - localRestituidoNoMes1, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoAno - localRestituidoNoAno1, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            ' The net column subtracts (restituted in year minus year deductions) from
            ' TotalRecLiquida. For example, 8,000.00, 300.00 and 1,000.00 give 8,000.00 -
            ' (-700.00) = 8,700.00.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRecLiquida - (localRestituidoNoAno1 - localNoAno1), "####,###,###,##0.00", 0, 0), 20, "D", 112)
            supImprimeLinha(locLinha, "")
        End If

        ' The recordset and progress window are released only on this normal path or on the
        ' earlier error and empty exits.
        snpAcumuladoRedutora.Close()

        InstanciaProgressoDestroi()
' The GoTo near the top jumps here, skipping the close and teardown, since neither the recordset
' nor the progress window exists at that point.
Fim:
    End Sub

End Class
