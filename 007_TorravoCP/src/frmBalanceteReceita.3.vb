' Prints the "DEDUÇÕES DA RECEITA" section of the revenue trial balance for a single funding
' source, and for a single application code when PorCodigoAplicacao is set. The daily option
' builds a query over Movimento dated up to locData; the monthly option builds a query over the
' monthly balances in SaldoReceita. The rows come back ordered by funding source, then the
' grouping columns, and are printed with a control-break loop: values are added up while the
' category key stays the same, and one line per revenue is printed when the key changes. It prints
' subtotals for each deduction account, then the deduction total and the net total, and it
' subtracts the deduction totals from the form-wide totals. The caller sets locFonteRecurso,
' AplicacaoAnterior, the date fields and the locFRTotal* revenue totals before the call; the
' method resets locFRTotal* to zero when it finishes.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    'Finalidade: Imprime o Demonstrativo das deduções da receita
    Private Function funImprimeDeducao2008() As Boolean
        ' vsSQL is only initialised here; the query text is built in the shared glbSQL field,
        ' which supCreateRecordset reads below.
        Dim vsSQL As String
        vsSQL = ""

        ' The per-line accumulators are form fields, so they are zeroed here to keep values left
        ' by an earlier section out of the first printed line.
        locvlPrevisto = 0
        locvlDia = 0
        locvlMes = 0
        locVlAno = 0

        ' The restitution accumulators are cleared here and again at every break, but this method
        ' never adds anything to them.
        locVlRestituidoMes = 0
        locVlRestituidoAno = 0
        locVlRestituidoDia = 0

        ' The application subtotals are zeroed once per call and grow across all lines;
        ' ListaSubTotaisAplicacao prints them at the end when PorCodigoAplicacao is set.
        subTotalAplicPrevisto = 0
        subTotalAplicArrecadadoMes = 0
        subTotalAplicArrecadadoAno = 0
        subTotalAplicArrecadadoDia = 0

        ' blnExitWithError is set to True when the recordset opens, but nothing in this method
        ' reads it afterwards.
        Dim blnExitWithError As Boolean

        blnExitWithError = False


        'verifica se deve montar a consulta do acumulado diário , mensal e do ano
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            ' The daily query is a UNION of two SELECTs with the same column list. The first
            ' returns only the estimated value (vlPrevisto) and the second only the realised
            ' values (NoDia, NoMes, NoAno), so each receives zeros for the other's columns, and
            ' the print loop adds both into the same line.
            glbSQL = ""
            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            ' The cdAplicacao column is optional, so the SELECT, GROUP BY and ORDER BY of both
            ' halves must add it under the same PorCodigoAplicacao condition. Otherwise the two
            ' halves of the UNION would have different column counts.
            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If


            ' This nested Jet IIF folds each pair of history codes onto the even member, so 585
            ' gives 584. The locPrevisao SQL fragments can force a group regardless of the code.
            ' The 592/593 pair maps to 2, and any code not listed passes through unchanged.
            ' Mapping a code differently here changes which deduction subtotal the row lands in.
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(582,583) OR " & locPrevisao.sqlDedRenuncia & ", 582, "
            glbSQL = glbSQL & "       IIF(cdHistoricoSistema IN(584,585) OR " & locPrevisao.sqlDedRestituicoes & ", 584,"
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(586,587) OR " & locPrevisao.sqlDedDescontos & ", 586,"
            glbSQL = glbSQL & "       IIF(cdHistoricoSistema IN(588,589) OR " & locPrevisao.sqlDedCompensacoes & ", 588,"
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(594,595) OR " & locPrevisao.sqlDedRetificacoes & ", 594,"
            glbSQL = glbSQL & "       IIF(cdHistoricoSistema IN(590,591) OR " & locPrevisao.sqlDedOutras & ", 590,"
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(592,593) OR " & locPrevisao.sqlDedFUNDEB & ", 2,cdHistoricoSistema))))))) AS ContaRedutora,"
            ' The estimate is the sum of movement type 470 minus the sum of type 471, both limited
            ' to dates up to locData. For example, 5000 under 470 and 800 under 471 give a
            ' vlPrevisto of 4200.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 470 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 471 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) As vlPrevisto, "

            ' These literal zeros keep the column order the same as the second SELECT, which UNION
            ' requires by position.
            glbSQL = glbSQL & "   0 AS NoDia,  "

            glbSQL = glbSQL & "   0 AS NoMes,  "

            glbSQL = glbSQL & "   0 AS NoAno,  "


            glbSQL = glbSQL & "   Receita.idNaturezaReceita "
            ' Receita is joined on both the managing unit and the revenue code, so a revenue code
            ' used by several units only matches its own unit's movements.
            glbSQL = glbSQL & " FROM Movimento  "
            glbSQL = glbSQL & "   INNER JOIN Receita  ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Movimento.cdReceita = Receita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            ' The filter keeps history codes 582 to 595 that also satisfy one of the deduction or
            ' re-estimate fragments from locPrevisao; the brackets keep the ORs from escaping the
            ' AND chain.
            glbSQL = glbSQL & " WHERE cdHistoricoSistema BETWEEN 582 AND 595 AND ( " & locPrevisao.sqlDeducao & " OR " & locPrevisao.sqlDeducaoEstorno
            glbSQL = glbSQL & " OR " & locPrevisao.sqlReestimativaDeducao & " OR " & locPrevisao.sqlReestimativaDeducaoEstorno & " ) "
            glbSQL = glbSQL & " AND Movimento.dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"


            ' In consolidated mode the unit filter is left out, so every managing unit is
            ' included.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' locFonteRecurso and AplicacaoAnterior are concatenated as bare values, so they must
            ' hold numeric codes when this runs.
            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If
            ' The grouping includes cdHistoricoSistema and cdTipoMovimento, so one revenue can
            ' return several rows. The print loop adds them into one line because they share the
            ' same category key.
            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "

            glbSQL = glbSQL & " Receita.cdReceita, idContaRedutora, Receita.cdFonteRecurso, cdHistoricoSistema, cdTipoMovimento "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & ", Receita.cdAplicacao"
            End If

            glbSQL = glbSQL & " ,Receita.idNaturezaReceita "

            ' UNION (not UNION ALL) drops any row that is identical across all columns in both
            ' halves.
            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            ' The realised half maps a wider range, 582 to 609, with no locPrevisao fragments:
            ' each group of four codes folds onto one value. For example, 598 becomes 584 and 606
            ' becomes 2, matching the grouping of the estimate half.
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(582,583,596,597), 582, IIF(cdHistoricoSistema IN(584,585,598,599), 584,"
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(586,587,600,601), 586, IIF(cdHistoricoSistema IN(588,589,602,603), 588,"
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(594,595,608,609), 594, IIF(cdHistoricoSistema IN(590,591,604,605), 590,"
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(592,593,606,607), 2,cdHistoricoSistema))))))) AS ContaRedutora,"

            ' NoDia counts only movements dated exactly on locData: type 474 minus type 475.
            glbSQL = glbSQL & " 0 AS vlPrevisto, SUM(IIF(cdTipoMovimento = 474 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) As NoDia, "

            ' NoMes covers locDataInicial through locData inclusive, because Jet's BETWEEN
            ' includes both ends.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoMes, "

            ' NoAno takes everything up to locData, so it always includes the NoMes range and the
            ' NoDia date.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  - "
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "

            glbSQL = glbSQL & " FROM Movimento  "
            glbSQL = glbSQL & "   INNER JOIN Receita  ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Movimento.cdReceita = Receita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "

            ' The WHERE clause bounds only the date here; the 582 to 609 range also lets in codes
            ' the IIF passes through unchanged.
            glbSQL = glbSQL & " WHERE cdHistoricoSistema BETWEEN 582 AND 609 "
            glbSQL = glbSQL & " AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If
            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, idContaRedutora, Receita.cdFonteRecurso, cdHistoricoSistema, cdTipoMovimento "
            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & ", Receita.cdAplicacao"
            End If
            glbSQL = glbSQL & " ,Receita.idNaturezaReceita "
            ' The daily ordering ends with the nature code, so rows for one funding source and
            ' application are contiguous. The print loop relies on this to detect breaks.
            glbSQL = glbSQL & " ORDER BY Receita.cdFonteRecurso, "
            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If
            glbSQL = glbSQL & " QCE.cdNaturezaReceita"
        Else

            ' The monthly query is a UNION of seven SELECTs over SaldoReceita, one for each pair
            ' of deduction columns, with the same column layout and no NoDia column. The print
            ' loop reads NoDia only when the daily option is chosen.
            glbSQL = ""
            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If


            ' ContaRedutora is 582 when either the estimate or the realised renúncia column is
            ' non-zero on the row, and 0 otherwise. Since the expression is also in GROUP BY, zero
            ' and non-zero rows form separate groups.
            glbSQL = glbSQL & " IIF(vlPrevDedRenuncia <> 0 OR vlDedRenuncia <> 0, 582,0) AS ContaRedutora,"
            glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedRenuncia) AS vlPrevisto, "
            ' DtMesMovimento is compared numerically with Val of the two masked fields. NoMes sums
            ' rows between the mskdtMes value and the mskdtDia value; NoAno sums every row up to
            ' the mskdtDia value. If a field is empty, Val gives 0.
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) AS NoMes,"
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "


            ' This join matches SaldoReceita to Receita on the revenue code only, unlike the daily
            ' query, which also matches the managing unit.
            glbSQL = glbSQL & " FROM SaldoReceita "
            glbSQL = glbSQL & "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            ' The WHERE bound uses the same Val(mskdtDia.Text) limit as NoAno, so no row later
            ' than that period is read.
            glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)


            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If
            ' The GROUP BY repeats the ContaRedutora IIF expression word for word; Jet requires a
            ' non-aggregated SELECT expression to appear in the grouping.
            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, Receita.cdFonteRecurso, "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            glbSQL = glbSQL & " Receita.idNaturezaReceita, "
            glbSQL = glbSQL & " IIF(vlPrevDedRenuncia <> 0 OR vlDedRenuncia <> 0, 582,0)"


            ' HAVING drops groups whose estimate, month and year sums are all zero. This also
            ' removes the ContaRedutora = 0 groups when they sum to nothing.
            glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlPrevDedRenuncia) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) <> 0"

            ' Each following SELECT has the same shape as the renúncia block and differs only in
            ' its pair of SaldoReceita columns and its ContaRedutora value.
            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            ' The restitution block tags its rows with 584 when either restitution column is
            ' non-zero.
            glbSQL = glbSQL & " IIF(vlPrevDedRestituicao <> 0 OR vlDedRestituicao <> 0, 584,0) AS ContaRedutora,"
            glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedRestituicao) AS vlPrevisto, "
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) AS NoMes,"
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "

            glbSQL = glbSQL & " FROM SaldoReceita "
            glbSQL = glbSQL & "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)


            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If
            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, Receita.cdFonteRecurso, "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            glbSQL = glbSQL & " Receita.idNaturezaReceita, "
            glbSQL = glbSQL & " IIF(vlPrevDedRestituicao <> 0 OR vlDedRestituicao <> 0, 584,0)"

            glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlPrevDedRestituicao) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) <> 0"


            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            ' The discount block uses 586 and the
            ' vlPrevDedDescontoConcedido/vlDedDescontoConcedido pair.
            glbSQL = glbSQL & " IIF(vlPrevDedDescontoConcedido <> 0 OR vlDedDescontoConcedido <> 0, 586,0) AS ContaRedutora,"
            glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedDescontoConcedido) AS vlPrevisto, "
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) AS NoMes,"
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "

            glbSQL = glbSQL & " FROM SaldoReceita "
            glbSQL = glbSQL & "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If

            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, Receita.cdFonteRecurso, "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            glbSQL = glbSQL & " Receita.idNaturezaReceita, "
            glbSQL = glbSQL & " IIF(vlPrevDedDescontoConcedido <> 0 OR vlDedDescontoConcedido <> 0, 586,0)"

            glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlPrevDedDescontoConcedido) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) <> 0"

            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            ' The compensation block uses 588.
            glbSQL = glbSQL & " IIF(vlPrevDedCompensacao <> 0 OR vlDedCompensacao <> 0, 588,0) AS ContaRedutora,"
            glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedCompensacao) AS vlPrevisto, "
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) AS NoMes,"
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "

            glbSQL = glbSQL & " FROM SaldoReceita "
            glbSQL = glbSQL & "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If

            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, Receita.cdFonteRecurso, "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            glbSQL = glbSQL & " Receita.idNaturezaReceita, "
            glbSQL = glbSQL & " IIF(vlPrevDedCompensacao <> 0 OR vlDedCompensacao <> 0, 588,0)"

            glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlPrevDedCompensacao) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) <> 0"

            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            ' The "outras deduções" block uses 590.
            glbSQL = glbSQL & " IIF(vlPrevDedOutrasDeducoes <> 0 OR vlDedOutrasDeducoes <> 0, 590,0) AS ContaRedutora,"
            glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedOutrasDeducoes) AS vlPrevisto, "
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) AS NoMes,"
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "

            glbSQL = glbSQL & " FROM SaldoReceita "
            glbSQL = glbSQL & "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If

            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, Receita.cdFonteRecurso, "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            glbSQL = glbSQL & " Receita.idNaturezaReceita, "
            glbSQL = glbSQL & " IIF(vlPrevDedOutrasDeducoes <> 0 OR vlDedOutrasDeducoes <> 0, 590,0)"

            glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlPrevDedOutrasDeducoes) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) <> 0"

            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            ' The rectification block uses 594; its position in the UNION has no effect, because
            ' ORDER BY sorts the combined result.
            glbSQL = glbSQL & " IIF(vlPrevDedRetificacao <> 0 OR vlDedRetificacao <> 0, 594,0) AS ContaRedutora,"
            glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedRetificacao) AS vlPrevisto, "
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) AS NoMes,"
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "

            glbSQL = glbSQL & " FROM SaldoReceita "
            glbSQL = glbSQL & "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If

            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, Receita.cdFonteRecurso, "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            glbSQL = glbSQL & " Receita.idNaturezaReceita, "
            glbSQL = glbSQL & " IIF(vlPrevDedRetificacao <> 0 OR vlDedRetificacao <> 0, 594,0)"

            glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlPrevDedRetificacao) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) <> 0"

            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "  SELECT Receita.cdFonteRecurso  "
            glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & "   ,Receita.cdReceita,  "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            ' The FUNDEB block tags its rows with 2, the same value the daily query gives the
            ' 592/593 group, so both options subtotal it under one ContaRedutora.
            glbSQL = glbSQL & " IIF(vlPrevDedFUNDEB <> 0 OR vlDedFUNDEB <> 0, 2,0) AS ContaRedutora,"
            glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedFUNDEB) AS vlPrevisto, "
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) AS NoMes,"
            glbSQL = glbSQL & " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) AS NoAno "
            glbSQL = glbSQL & ", Receita.idNaturezaReceita "

            glbSQL = glbSQL & " FROM SaldoReceita "
            glbSQL = glbSQL & "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCe.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
            If (PorCodigoAplicacao = True) Then
                glbSQL = glbSQL & " AND Receita.cdAplicacao = " & AplicacaoAnterior
            End If

            glbSQL = glbSQL & " GROUP BY QCE.cdNaturezaReceita, "
            glbSQL = glbSQL & " Receita.cdReceita, Receita.cdFonteRecurso, "

            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If

            glbSQL = glbSQL & " Receita.idNaturezaReceita, "
            glbSQL = glbSQL & " IIF(vlPrevDedFUNDEB <> 0 OR vlDedFUNDEB <> 0, 2,0)"

            glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlPrevDedFUNDEB) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) <> 0 "
            glbSQL = glbSQL & " OR SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) <> 0"

            ' The monthly ordering puts ContaRedutora before the nature code, so all lines for one
            ' deduction account are adjacent and each subtotal is printed once.
            glbSQL = glbSQL & " ORDER BY Receita.cdFonteRecurso, "
            If (PorCodigoAplicacao) Then
                glbSQL = glbSQL & " Receita.cdAplicacao,"
            End If
            glbSQL = glbSQL & " ContaRedutora, cdNaturezaReceita"

        End If


        ' If the recordset cannot be opened, only the mouse pointer is reset. The function result
        ' stays at its default of False, because True is assigned only on this path.
        If supCreateRecordset(glbSQL, tpCrdOpenStatic, glbDatabaseMvto, glbDatabaseMvtoODBC, tpLockOptimistic, glbPlataforma, snpAcumuladoRedutora) Then

            Dim locCategoriaAnterior As String 'carrega apenas a categoria anterior
            Dim NumReceita As Integer
            Dim locIdFonte As Double
            Dim locIdFonteAnterior As Double

            Dim locTotalDeducaoPrevisto As Decimal
            Dim locTotalDeducaoNoDia As Decimal
            Dim locTotalDeducaoNoMes As Decimal
            Dim locTotalDeducaoNoAno As Decimal

            'define que nao deve sair com erro deste processo
            blnExitWithError = True

            ' When the query returns nothing, the whole section, including totals and the net
            ' line, is skipped, and the global totals are left unchanged.
            If snpAcumuladoRedutora.EOF = False Then
                locContaRedutora = snpAcumuladoRedutora("ContaRedutora").Value
                ' The filter variables are overwritten with the first row's values; the query was
                ' filtered on them, so they normally stay the same.
                AplicacaoAnterior = 0
                locFonteRecurso = snpAcumuladoRedutora("cdFonteRecurso").Value
                If (PorCodigoAplicacao = True) Then
                    AplicacaoAnterior = snpAcumuladoRedutora("cdAplicacao").Value
                End If

                'verifica se quebra alguma página para poder totalizar

                'define se esta imprimindo em duas linhas, pois com isso será necessário controlar as mudanças de página com uma linha a mais.
                If glbLinhasRestantes < 6 Then
                    ' When fewer than 6 lines remain, a new page is started instead of printing
                    ' the title here; the glbSaltouPagina check below then prints the page header
                    ' and the section title.
                    supNovaPagina()
                Else
                    'imprime o titulo do relatorio
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                    supImprimeLinha(locLinha, "<N>")
                    supImprimeLinha(locLinha, "")

                    ImprimeCabecalhoDedutora()
                End If

                ' Printing can set glbSaltouPagina, so after almost every print the method checks
                ' it and reprints the page header, the section title and, in most places, the
                ' column header.
                If (glbSaltouPagina) Then

                    ImprimeCabecalho()

                    supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                    supImprimeLinha(locLinha, "<N>")
                    supImprimeLinha(locLinha, "")

                    ImprimeCabecalhoDedutora()
                    supImprimeLinha(locLinha, "")

                End If

                ' The category key joins idNaturezaReceita and cdFonteRecurso as text, plus
                ' cdAplicacao when present. For example, nature 123 and source 1 give "1231".
                locCategoria = Trim(snpAcumuladoRedutora("idNaturezaReceita").Value & snpAcumuladoRedutora("cdFonteRecurso").Value)
                If (PorCodigoAplicacao = True) Then
                    locCategoria = locCategoria & snpAcumuladoRedutora("cdAplicacao").Value
                End If

                ' The previous key starts equal to the current one, so the first row adds into the
                ' accumulators and does not print an empty line.
                locCategoriaAnterior = Trim(snpAcumuladoRedutora("idNaturezaReceita").Value & snpAcumuladoRedutora("cdFonteRecurso").Value)
                If (PorCodigoAplicacao = True) Then
                    locCategoriaAnterior = locCategoriaAnterior & snpAcumuladoRedutora("cdAplicacao").Value
                End If

                ' NumReceita keeps the revenue code of the first row of the current group; it is
                ' updated only at a break, so the printed code belongs to the group's first row.
                NumReceita = snpAcumuladoRedutora("cdReceita").Value
                locIdFonte = snpAcumuladoRedutora("idNaturezaReceita").Value
                locIdFonteAnterior = snpAcumuladoRedutora("idNaturezaReceita").Value

                'faz a impressao das contas redutoras
                While (Not snpAcumuladoRedutora.EOF)

                    ' recupera apenas a categoria
                    locCategoria = Trim(snpAcumuladoRedutora("idNaturezaReceita").Value & snpAcumuladoRedutora("cdFonteRecurso").Value)
                    If (PorCodigoAplicacao = True) Then
                        locCategoria = locCategoria & snpAcumuladoRedutora("cdAplicacao").Value
                    End If

                    ' A new line is printed when the category key changes. In deduction mode
                    ' (glbidDeducaoReceita) it is also printed when ContaRedutora differs from the
                    ' account being accumulated. The values printed are those accumulated for the
                    ' previous group, so the previous id drives the code and the description.
                    locIdFonte = snpAcumuladoRedutora("idNaturezaReceita").Value

                    'faz a impressao acumulada das contas para poder imprimir o  TotalGeral de cada uma das Naturezas
                    If (locCategoria <> locCategoriaAnterior) Or ((glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita) And (locContaRedutora <> snpAcumuladoRedutora("ContaRedutora").Value)) Then

                        'impressão da conta na tela
                        supMontaLinha(locLinha, fugRetornacdNaturezaReceita(locIdFonteAnterior), VB6Methods.Len6(fugRetornacdNaturezaReceita(locIdFonteAnterior)), "E", 1)
                        ' Inside the loop the description is printed at fixed column 26.
                        supMontaLinha(locLinha, funDsCategoria(locIdFonteAnterior), VB6Methods.Len6(funDsCategoria(locIdFonteAnterior)), "E", 26)
                        supImprimeLinha(locLinha, "")

                        If (glbSaltouPagina) Then
                            ImprimeCabecalho()

                            supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                            supImprimeLinha(locLinha, "<N>")
                            supImprimeLinha(locLinha, "")

                            ImprimeCabecalhoDedutora()
                            supImprimeLinha(locLinha, "")
                        End If

                        ' The value line puts the revenue code right-aligned in 5 characters
                        ' ending near column 9, with the amounts in 20-character right-aligned
                        ' fields at columns 51, 72, 92 and 112.
                        supMontaLinha(locLinha, NumReceita, 5, "D", 9)
                        ' The estimate is always in the first amount column; the daily option then
                        ' shows day, month and year.
                        supMontaLinha(locLinha, VB6Methods.Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
                        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                            supMontaLinha(locLinha, VB6Methods.Format6(locvlDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                            supMontaLinha(locLinha, VB6Methods.Format6(locvlMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                            supMontaLinha(locLinha, VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                        Else
                            ' The monthly option has no day column, so month and year move left
                            ' and column 112 shows the difference.
                            supMontaLinha(locLinha, VB6Methods.Format6(locvlMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                            supMontaLinha(locLinha, VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)

                            ' The difference is year-to-date realised minus estimate. For example,
                            ' an estimate of 1000 and a year value of 750 print -250.
                            locDiferenca = locVlAno - locvlPrevisto
                            supMontaLinha(locLinha, VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                        End If
                        supImprimeLinha(locLinha, "")

                        If (glbSaltouPagina) Then
                            ImprimeCabecalho()

                            supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                            supImprimeLinha(locLinha, "<N>")
                            supImprimeLinha(locLinha, "")

                            ImprimeCabecalhoDedutora()
                            supImprimeLinha(locLinha, "")
                        End If

                        'acumula os totais
                        locTotalDeducaoPrevisto = locTotalDeducaoPrevisto + locvlPrevisto
                        ' The section total grows once per printed line; the same values are also
                        ' added to the deduction subtotal fields that ImprimeSubtotalDeducoes
                        ' reads.
                        locTotalDeducaoNoDia = locTotalDeducaoNoDia + locvlDia
                        locTotalDeducaoNoMes = locTotalDeducaoNoMes + locvlMes
                        locTotalDeducaoNoAno = locTotalDeducaoNoAno + locVlAno

                        ' These subtotal fields are not reset in this method, so they keep growing
                        ' across lines until the subtotal routine handles them.
                        locSubTotalPrevistoDeducao = locSubTotalPrevistoDeducao + locvlPrevisto
                        locSubTotalNoDiaDeducao = locSubTotalNoDiaDeducao + locvlDia
                        locSubTotalNoMesDeducao = locSubTotalNoMesDeducao + locvlMes
                        locSubTotalNoAnoDeducao = locSubTotalNoAnoDeducao + locVlAno

                        ' The application subtotals grow only in per-application mode, so
                        ' ListaSubTotaisAplicacao sees the sum of every printed line.
                        If (PorCodigoAplicacao = True) Then
                            subTotalAplicPrevisto = subTotalAplicPrevisto + locvlPrevisto
                            subTotalAplicArrecadadoDia = subTotalAplicArrecadadoDia + locvlDia
                            subTotalAplicArrecadadoMes = subTotalAplicArrecadadoMes + locvlMes
                            subTotalAplicArrecadadoAno = subTotalAplicArrecadadoAno + locVlAno
                        End If


                        ' The previous-group trackers move to the current row before the account
                        ' check, so the next printed line describes this row's group.
                        locCategoriaAnterior = locCategoria
                        locIdFonteAnterior = locIdFonte
                        NumReceita = snpAcumuladoRedutora("cdReceita").Value

                        '   verifica se a conta redutora mudou , para poder imprimir o sub total
                        If (locContaRedutora) <> (snpAcumuladoRedutora("ContaRedutora").Value) Then
                            'DEDUÇÕES DA RECEITA
                            ImprimeSubtotalDeducoes()
                            ' After the subtotal of the finished account is printed,
                            ' locContaRedutora takes the new row's value, so the next break
                            ' compares against the new account.
                            locContaRedutora = snpAcumuladoRedutora("ContaRedutora").Value

                            ' Each print in this block may cause a page break, so the header and
                            ' the section title are reprinted after each one.
                            If (glbSaltouPagina) Then
                                ImprimeCabecalho()
                                supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                                supImprimeLinha(locLinha, "<N>")
                                supImprimeLinha(locLinha, "")
                            End If

                            supImprimeLinha(locLinha, "")

                            If (glbSaltouPagina) Then
                                ImprimeCabecalho()
                                supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                                supImprimeLinha(locLinha, "<N>")
                                supImprimeLinha(locLinha, "")
                            End If

                            ImprimeCabecalhoDedutora()

                            If (glbSaltouPagina) Then
                                ImprimeCabecalho()
                                supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                                supImprimeLinha(locLinha, "<N>")
                                supImprimeLinha(locLinha, "")

                                ImprimeCabecalhoDedutora()
                            End If

                        End If

                        If (glbSaltouPagina) Then
                            ImprimeCabecalho()
                            supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                            supImprimeLinha(locLinha, "<N>")
                            supImprimeLinha(locLinha, "")

                            ImprimeCabecalhoDedutora()
                        End If

                        ' The accumulators are cleared only after the previous group has been
                        ' printed and added into all totals; the current row's values are added
                        ' just below, so they start the new group.
                        locvlPrevisto = 0
                        locvlDia = 0
                        locvlMes = 0
                        locVlAno = 0

                        locVlRestituidoMes = 0
                        locVlRestituidoAno = 0
                        locVlRestituidoDia = 0

                    End If

                    ' A null column counts as 0, so a missing value does not turn the running sum
                    ' into Null.
                    locvlPrevisto = locvlPrevisto + (If(IsNull(snpAcumuladoRedutora("vlPrevisto").Value) = True, 0, snpAcumuladoRedutora("vlPrevisto").Value))
                    locvlMes = locvlMes + (If(IsNull(snpAcumuladoRedutora("NoMes").Value) = True, 0, snpAcumuladoRedutora("NoMes").Value))
                    locVlAno = locVlAno + (If(IsNull(snpAcumuladoRedutora("NoAno").Value) = True, 0, snpAcumuladoRedutora("NoAno").Value))


                    ' NoDia exists only in the daily query, so it is read only under the same
                    ' option check that built that query.
                    If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                        locvlDia = locvlDia + (If(IsNull(snpAcumuladoRedutora("NoDia").Value) = True, 0, snpAcumuladoRedutora("NoDia").Value))
                    End If
                    'retorna para a leitura

                    snpAcumuladoRedutora.MoveNext()
                End While 'laco do rs acumulado restituicao

                'imprime ultima linha comforme quebra
                supMontaLinha(locLinha, fugRetornacdNaturezaReceita(locIdFonte), VB6Methods.Len6(fugRetornacdNaturezaReceita(locIdFonte)), "E", 1)
                ' The final group has no later row to trigger a break, so it is printed after the
                ' loop from the accumulators and locIdFonte. Here the description starts two
                ' columns after the nature code's length; for example, an 11-character code puts
                ' it at column 13.
                supMontaLinha(locLinha, funDsCategoria(locIdFonte), VB6Methods.Len6(funDsCategoria(locIdFonte)), "E", VB6Methods.Len6(fugRetornacdNaturezaReceita(locIdFonte)) + 2)
                supImprimeLinha(locLinha, "")

                If (glbSaltouPagina) Then
                    ImprimeCabecalho()

                    supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                    supImprimeLinha(locLinha, "<N>")
                    supImprimeLinha(locLinha, "")

                    ImprimeCabecalhoDedutora()
                End If


                ' The last line uses the same column layout as the lines printed inside the loop.
                supMontaLinha(locLinha, NumReceita, 5, "D", 9)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locvlDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VB6Methods.Format6(locvlMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                Else
                    supMontaLinha(locLinha, VB6Methods.Format6(locvlMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)

                    ' Same difference rule as in the loop: year-to-date minus estimate for the
                    ' last group.
                    locDiferenca = locVlAno - locvlPrevisto

                    supMontaLinha(locLinha, VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                End If

                ' With fewer than 3 lines left and the restitution listing checked, an ASCII
                ' form-feed character (Chr 12) is written before the last line, so the line starts
                ' on a fresh page.
                If ((glbLinhasRestantes < 3) And (chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked)) Then
                    Dim strTemp As String 'Queda de página
                    strTemp = VB6VariantMethods.Chr6(12S) 'Queda de página
                    supImprimeLinha(strTemp, "") 'Queda de página
                End If

                supImprimeLinha(locLinha, "")

                If (glbSaltouPagina) Then
                    ImprimeCabecalho()
                    supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 40, "E", 15)
                    supImprimeLinha(locLinha, "<N>")
                    supImprimeLinha(locLinha, "")

                    ImprimeCabecalhoDedutora()
                End If


                'acumula os totais
                locSubTotalPrevistoDeducao = locSubTotalPrevistoDeducao + locvlPrevisto
                ' The last group is added to the deduction subtotals before
                ' ImprimeSubtotalDeducoes runs, so the final account's subtotal includes it.
                locSubTotalNoDiaDeducao = locSubTotalNoDiaDeducao + locvlDia
                locSubTotalNoMesDeducao = locSubTotalNoMesDeducao + locvlMes
                locSubTotalNoAnoDeducao = locSubTotalNoAnoDeducao + locVlAno

                '   DEDUÇÕES DA RECEITA
                ImprimeSubtotalDeducoes()

                ' The last group is added to the section total only after its subtotal has been
                ' printed; the order does not change the sum, because the total is printed further
                ' down.
                locTotalDeducaoPrevisto = locTotalDeducaoPrevisto + locvlPrevisto
                locTotalDeducaoNoDia = locTotalDeducaoNoDia + locvlDia
                locTotalDeducaoNoMes = locTotalDeducaoNoMes + locvlMes
                locTotalDeducaoNoAno = locTotalDeducaoNoAno + locVlAno

                '   termina a listagem das deduções da receita e imprime o total geral.
                locContaRedutora = 0
                ' locContaRedutora is cleared just above, so a later section does not continue
                ' this account's subtotal.
                If (glbSaltouPagina) Then
                    ImprimeCabecalho()
                End If

                ' The last group is added to the application subtotals before they are printed,
                ' the same step the loop performs at every break.
                If (PorCodigoAplicacao = True) Then
                    subTotalAplicPrevisto = subTotalAplicPrevisto + locvlPrevisto
                    subTotalAplicArrecadadoDia = subTotalAplicArrecadadoDia + locvlDia
                    subTotalAplicArrecadadoMes = subTotalAplicArrecadadoMes + locvlMes
                    subTotalAplicArrecadadoAno = subTotalAplicArrecadadoAno + locVlAno
                    ' The application subtotal listing appears only in per-application mode,
                    ' before the overall deduction total.
                    Call ListaSubTotaisAplicacao()
                End If

                supImprimeLinha(locLinha, "")
                If (glbSaltouPagina) Then
                    ImprimeCabecalho()
                End If

                ' The deduction total line uses the same columns as the detail lines, built from
                ' locTotalDeducao*.
                supMontaLinha(locLinha, "Total de Deduções ..........:", 30, "E", 15)
                supMontaLinha(locLinha, VB6Methods.Format6(locTotalDeducaoPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locTotalDeducaoNoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VB6Methods.Format6(locTotalDeducaoNoMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                    supMontaLinha(locLinha, VB6Methods.Format6(locTotalDeducaoNoAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                Else
                    supMontaLinha(locLinha, VB6Methods.Format6(locTotalDeducaoNoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VB6Methods.Format6(locTotalDeducaoNoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)

                    ' The total difference follows the same rule: year total minus estimate total.
                    locDiferenca = locTotalDeducaoNoAno - locTotalDeducaoPrevisto

                    supMontaLinha(locLinha, VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                End If

                supImprimeLinha(locLinha, "")
                If (glbSaltouPagina) Then
                    ImprimeCabecalho()
                End If

                supImprimeLinha(locLinha, "")
                If (glbSaltouPagina) Then
                    ImprimeCabecalho()
                End If

                supMontaLinha(locLinha, "Total Líquido ..............:", 30, "E", 15)
                ' The net line subtracts the deduction totals from the locFRTotal* revenue totals
                ' set by the caller. For example, an estimate of 10000 and deductions of 1500
                ' print 8500.
                supMontaLinha(locLinha, VB6Methods.Format6(locFRTotalPrevisto - locTotalDeducaoPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locFRTotalArrecadadoDia - locTotalDeducaoNoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VB6Methods.Format6(locFRTotalArrecadadoMes - locTotalDeducaoNoMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                    supMontaLinha(locLinha, VB6Methods.Format6(locFRTotalArrecadadoAno - locTotalDeducaoNoAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                Else
                    supMontaLinha(locLinha, VB6Methods.Format6(locFRTotalArrecadadoMes - locTotalDeducaoNoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(locLinha, VB6Methods.Format6(locFRTotalArrecadadoAno - locTotalDeducaoNoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)

                    ' The net difference is net year minus net estimate. For example, revenue
                    ' (12000 year, 10000 estimate) minus deductions (1800 year, 1500 estimate)
                    ' gives 10200 - 8500 = 1700.
                    locDiferenca = (locFRTotalArrecadadoAno - locTotalDeducaoNoAno) - (locFRTotalPrevisto - locTotalDeducaoPrevisto)

                    supMontaLinha(locLinha, VB6Methods.Format6(locDiferenca, "####,###,###,##0.00", 0, 0), 20, "D", 112)
                End If

                supImprimeLinha(locLinha, "")
                If (glbSaltouPagina) Then
                    ImprimeCabecalho()
                End If

                supImprimeLinha(locLinha, "")
                If (glbSaltouPagina) Then
                    ImprimeCabecalho()
                End If

                ' The deduction totals are subtracted from the form-wide totals, so any grand
                ' total printed later is already net of deductions.
                TotalPrevisto = TotalPrevisto - locTotalDeducaoPrevisto
                TotalArrecadadoDia = TotalArrecadadoDia - locTotalDeducaoNoDia
                TotalArrecadadoMes = TotalArrecadadoMes - locTotalDeducaoNoMes
                TotalArrecadadoAno = TotalArrecadadoAno - locTotalDeducaoNoAno

                ' The funding-source revenue totals are zeroed so the next funding source starts
                ' from zero; callers must set them again before calling this method.
                locFRTotalPrevisto = 0
                locFRTotalArrecadadoDia = 0
                locFRTotalArrecadadoMes = 0
                locFRTotalArrecadadoAno = 0
            End If

            ' The recordset is closed whether or not it returned rows, because this line is
            ' outside the EOF check.
            snpAcumuladoRedutora.Close()

            ' True means the query ran; an empty result still returns True, having printed
            ' nothing.
            funImprimeDeducao2008 = True

        Else
            ' On a failed query only the pointer is restored; the unchanged False result is how
            ' the caller learns of the failure.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Function

End Class
