' Builds one grouped SQL query that totals revenue movements per management unit, resource source
' and revenue code, runs it against the movement database, and prints the result.
' TrataRelatorioNovo rebuilds the shared glbSQL string from scratch and reads the form's state:
' optOpcao picks one of three column layouts, chkCategoria adds a nature-code column, and
' mskcdFonteRecurso with PorFonteRecurso narrows the source. The date fields locdtInicial,
' locdtDiaPrimeiro and locdtFinal must be set before the call, because every date window in the
' query is taken from them. The rows land in snpRelatorio and control then passes to
' ImprimeRelatorioNovo.
Imports VBMessageBox = SULibrary.VBMessageBox
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUIMPRESSORA
Imports JALVIVIK.Xbrl.Importador.LeitorPlanoContas
Imports cp = Torravo.CP

Partial Public Class frmRelacaoReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Each total is built as SUM(IIF(type = n AND date in window, vlMovimento, 0)), which is
    ''' conditional aggregation. A single grouped pass therefore yields day, month, period and year
    ''' figures side by side, instead of one query per window.
    ''' </summary>
    Private Sub TrataRelatorioNovo()

        ' The plain assignment clears whatever query glbSQL held before. Every later line appends
        ' to it, so this must remain the first statement.
        glbSQL = "SELECT Receita.cdUnidadeGestora, Receita.cdFonteRecurso, Receita.cdReceita, "
        ' The nature description is resolved as of 12/31 of glbExercicio. The GROUP BY must repeat
        ' exactly the same expression, or the database will reject the non-aggregated column.
        glbSQL &= " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatReceita(idNaturezaReceita, '12/31/" & glbExercicio & "') AS dsNaturezaReceita,"

        ' The optional nature-code column depends on the same checkbox test used in GROUP BY and
        ' ORDER BY below. All three places must agree, because ORDER BY sorts on the alias
        ' cdNaturezaReceita, which only exists when this column is selected.
        If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL &= " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) AS cdNaturezaReceita,"
        End If

        ' Under option 1, history codes are folded in pairs onto one ContaRedutora value. For
        ' example, 582 or 583 gives 582, 592 or 593 gives 2, and any code outside 582 to 595 gives
        ' 1. The identical nested IIF text is repeated in GROUP BY.
        If optOpcao(1).Value Then
            glbSQL &= " IIF(cdHistoricoSistema IN(582,583),582, IIF(cdHistoricoSistema IN(584,585),584, IIF(cdHistoricoSistema IN(586,587), 586, "
            glbSQL &= " IIF(cdHistoricoSistema IN(588,589),588, IIF(cdHistoricoSistema IN(590,591),590, IIF(cdHistoricoSistema IN(592,593), 2, "
            glbSQL &= " IIF(cdHistoricoSistema IN(594,595),594, 1))))))) As ContaRedutora, "
        Else
            ' Under the other options, the stored idContaRedutora value is used as the grouping
            ' key.
            glbSQL &= " idContaRedutora As ContaRedutora, "
        End If

        ' Option 1 yields four columns. Types 453, 472 and 474 add, and 454, 475 and 473 subtract.
        ' For instance, 453 of 100, 474 of 10 and 454 of 30 inside a window give 100 + 10 - 30 =
        ' 80 for that window.
        If optOpcao(1).Value Then

            ' BETWEEN includes both ends, so a movement dated exactly on locdtInicial or
            ' locdtFinal is counted in the day column. Dates are embedded as # literals in
            ' month/day/year order.
            glbSQL &= " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) as ArrecadadoNoDia,"

            ' The month window runs from locdtDiaPrimeiro to locdtFinal and otherwise uses the
            ' same signs as the day column.
            glbSQL &= " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) as ArrecadadoNoMes,"

            ' The year column has only an upper bound. It therefore takes every matching movement
            ' up to locdtFinal that the WHERE clause lets through.
            glbSQL &= " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) as ArrecadadoNoAno,"


            ' EstornadoNoMes adds types 454, 473 and 475 as positive amounts over the month
            ' window. It has no trailing comma because it is the last selected column before FROM
            ' under this option.
            glbSQL &= " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS EstornadoNoMes"

        ElseIf optOpcao(2).Value Then
            ' Option 2 leaves types 474 and 475 out of the collected figures and reports them in
            ' separate Restituido columns. Its day column is therefore 453 + 472 - 454 - 473 over
            ' locdtInicial to locdtFinal.
            glbSQL &= " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
            glbSQL &= " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
            glbSQL &= " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) As ArrecadadoNoDia, "
            ' Month compares only the month number. When start and end share it, the period starts
            ' at locdtDiaPrimeiro; otherwise it starts at locdtInicial. For example, 03/10 to
            ' 03/20 uses the month's first-day field, while 03/10 to 04/05 starts at 03/10.
            If Month(locdtInicial) = Month(locdtFinal) Then
                glbSQL &= " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL &= " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL &= " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL &= " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As ArrecadadoNoPeriodo, "
            Else
                glbSQL &= " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL &= " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL &= " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL &= " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As ArrecadadoNoPeriodo, "
            End If
            ' The year figure is again bounded only above by locdtFinal, with the same four types
            ' and signs as the day column.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As ArrecadadoNoAno, "
            ' EstornadoNoPeriodo follows the same start-date rule as ArrecadadoNoPeriodo and adds
            ' 454, 473 and 475.
            If Month(locdtInicial) = Month(locdtFinal) Then
                glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
                glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS EstornadoNoPeriodo, "
            Else
                glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
                glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS EstornadoNoPeriodo, "
            End If
            ' RestituidoNoDia is type 474 minus type 475 over locdtInicial to locdtFinal. For
            ' example, 474 of 40 and 475 of 10 give 30.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) As RestituidoNoDia, "
            ' This uses the same month test as above, so every period column under option 2 shares
            ' one start date.
            If Month(locdtInicial) = Month(locdtFinal) Then
                glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As RestituidoNoPeriodo, "
            Else
                glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
                glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As RestituidoNoPeriodo, "
            End If
            ' This string has no leading space, and it relies on the previous fragment ending in
            ' ", ".
            glbSQL = glbSQL & "SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As RestituidoNoAno, "
            If Month(locdtInicial) = Month(locdtFinal) Then
                ' EstornoRestituidoNoPeriodo counts only type 475 over the period window.
                glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As EstornoRestituidoNoPeriodo, "
            Else
                glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As EstornoRestituidoNoPeriodo, "
            End If
            ' ArrecadadoLiqNoAno is the last column under option 2, so it has no trailing comma.
            ' For example, 453 = 500, 472 = 20, 475 = 10, 474 = 40, 454 = 30 and 473 = 5 give 500
            ' + 20 + 10 - 40 - 30 - 5 = 455.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) As ArrecadadoLiqNoAno "
        ElseIf optOpcao(0).Value Then
            ' Option 0 uses the same six types as option 1, but types 474 and 475 swap signs: here
            ' 475 adds and 474 subtracts. The column names match option 1, so the printed layout
            ' reads the same fields with different arithmetic.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) as ArrecadadoNoDia,"

            ' This is the month window from locdtDiaPrimeiro, with option 0 signs.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) as ArrecadadoNoMes,"

            ' This is the year figure up to locdtFinal, with option 0 signs.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) as ArrecadadoNoAno,"


            ' The returned-amount column is built the same way as under option 1 and is likewise
            ' the last column, with no trailing comma.
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) "
            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locdtDiaPrimeiro, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS EstornadoNoMes"
        End If


        ' The comma join becomes an inner join through the two equality conditions that follow. A
        ' movement with no matching revenue row for the same code and unit drops out.
        glbSQL &= " FROM Movimento, Receita"
        glbSQL &= " WHERE "
        glbSQL &= " Movimento.cdReceita = Receita.cdReceita"
        glbSQL &= " AND Movimento.cdUnidadeGestora = Receita.cdUnidadeGestora "
        ' Only the six movement types that the columns use are read, which keeps the scan narrow.
        ' Rows of any other type would add only zeros.
        glbSQL &= " AND (cdTipoMovimento BETWEEN 472 AND 475 OR cdTipoMovimento BETWEEN 453 AND 454)"
        ' The WHERE clause sets only the upper date bound. The lower bounds for day, month and
        ' period live inside each IIF, so the year columns still see all earlier movements.
        glbSQL &= " AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"


        ' The source filter applies only when PorFonteRecurso is set and the typed code differs
        ' from locTodasFonteRecurso, the value that means all sources. Val turns non-numeric text
        ' into 0.
        If PorFonteRecurso <> Nothing Then

            If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If

        End If

        ' When Consolidado is 0, the text in inGrupoUnidadeGestora is appended verbatim after IN,
        ' so it must already be a parenthesized list. Otherwise units from 0 up to 8999 are
        ' included.
        If clsGrupoUnidadeGestora.Consolidado = 0 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        Else
            glbSQL = glbSQL & " AND (Receita.cdUnidadeGestora >= 0 AND Receita.cdUnidadeGestora < 9000)"
        End If

        ' GROUP BY must list every non-aggregated SELECT expression in the same form. Those are
        ' the three key columns plus the description function above.
        glbSQL = glbSQL & " GROUP BY Receita.cdUnidadeGestora, Receita.cdFonteRecurso, Receita.cdReceita, "
        glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatReceita(idNaturezaReceita, '12/31/" & glbExercicio & "'),"

        ' This repeats the same ContaRedutora expression as the SELECT. A change to one copy must
        ' be made to the other.
        If optOpcao(1).Value Then
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(582,583),582, IIF(cdHistoricoSistema IN(584,585),584, IIF(cdHistoricoSistema IN(586,587), 586, "
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(588,589),588, IIF(cdHistoricoSistema IN(590,591),590, IIF(cdHistoricoSistema IN(592,593), 2, "
            glbSQL = glbSQL & " IIF(cdHistoricoSistema IN(594,595),594, 1))))))) "
        Else
            glbSQL = glbSQL & " idContaRedutora "
        End If

        ' The leading comma is needed because the preceding grouping fragment ends without one.
        If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & ", " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita)"
        End If

        ' ORDER BY uses the alias ContaRedutora. When PorFonteRecurso is set, rows come grouped by
        ' source first, so each source's receipts print together.
        If PorFonteRecurso <> Nothing Then
            glbSQL &= " ORDER BY Receita.cdFonteRecurso, ContaRedutora, "

        Else
            glbSQL &= " ORDER BY ContaRedutora, "
        End If
        ' cdNaturezaReceita is sorted only under the same checkbox condition that created the
        ' alias in the SELECT.
        If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL &= " cdNaturezaReceita,"

        End If
        ' The revenue code is the final sort key and closes the clause without a trailing comma.
        glbSQL &= " Receita.cdReceita "


        ' If the recordset cannot be created, the mouse pointer is reset to default and the method
        ' returns without printing.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpRelatorio) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' An empty result shows message M1950 and stops before any printing is attempted.
        If snpRelatorio.EOF Then
            supSMsgBox("M1950 - Não possui registros a serem impressos!", 48)
            Exit Sub
        End If

        ' Printing proceeds only with snpRelatorio holding at least one row. The column set it
        ' contains depends on which optOpcao was selected above.
        ImprimeRelatorioNovo()

    End Sub

End Class
