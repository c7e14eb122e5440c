' Handles the button bar's Imprime event for the revenue balance report. It checks that printing
' is allowed, logs the request and builds SQL text from the form's check boxes and masked fields.
' The queries are opened as forward-only recordsets and handed to a print routine. snpRelatorio
' lists every revenue nature with its receitas, and snpAcumulado carries the amounts. The daily
' report also fills snpAcumuladoNoAno with a second set of day, month and year totals. The SQL
' variant depends on txtTipoOpcao, glbidDeducaoReceita and the FUNDEF, restitution and STN boxes,
' so a change to one query's columns must be matched in the routine that prints it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The mode is decided by exact text matches on txtTipoOpcao. A value that is neither
    ''' "Balancete da Receita Mensal" nor "Balancete da Receita Diaria" gets the month-name caption
    ''' from the Else at the first test, but the monthly queries from the Else further down, and
    ''' ValidaDatas is not called for it.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Lets pending window messages run before anything is read from the form, so events
        ' already queued by the user are handled first.
        VB6Methods.DoEvents6()

        ' Leaves before any field, caption, log or cursor has been changed, so a refusal has no
        ' side effects.
        If funPodeImprimir() = False Then
            Exit Sub
        End If

        ' An empty unit field is filled with glbCdUgCriacao. The daily forecast query later reads
        ' mskcdUG through Val, so it never sees an empty field here.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        ' In monthly mode mskdtMes and mskdtDia are used as a start month and an end month. The
        ' same two values later become the bounds of every MONTH(...) BETWEEN test in the monthly
        ' queries.
        If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
            ' locMesExtenso is built with "/" as separator, while the caption on the next line
            ' uses an empty separator and is trimmed.
            locMesExtenso = funPeriodoExtenso(mskdtMes.Text, mskdtDia.Text, "/")
            lblDsMesExtenso.Caption = Trim(funPeriodoExtenso(mskdtMes.Text, mskdtDia.Text, ""))

            ' These box adjustments run only when deductions are not in use. They change the form
            ' itself, so the queries below read the corrected values.
            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                ' Outside "RS", restitution and STN listing are made mutually exclusive, and
                ' restitution wins when both are checked. In "RS" both may stay checked, and the
                ' monthly query then uses both the restitution split and the historic-code
                ' exclusion.
                If glbUFPrefeitura <> "RS" Then
                    If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                        chkListarDeducoesSTN.Value = CheckBoxConstants.vbUnchecked
                    ElseIf chkListarDeducoesSTN.Value = CheckBoxConstants.vbChecked Then
                        chkListarRestituicao.Value = CheckBoxConstants.vbUnchecked
                    End If
                End If

                ' Checking STN listing forces FUNDEF separado on. Any STN run in this mode
                ' therefore also gets the "idContaRedutora <> 2" filter that the FUNDEF box adds
                ' to the monthly query.
                If chkFUNDEFSeparado.Value = CheckBoxConstants.vbUnchecked AndAlso
                   chkListarDeducoesSTN.Value = CheckBoxConstants.vbChecked Then
                    chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked
                End If
            End If

        Else
            ' Val turns the masked month text into a number, and non-numeric text becomes 0. For
            ' "04" the value 4 is passed, and the caption becomes the trimmed month text, a slash
            ' and the year of glbDtMovimento.
            locMesExtenso = funMesExtenso(Val(mskdtMes.Text))
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) + "/" + CStr(Year(VariaveisGlobais.glbDtMovimento))
        End If


        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            ' Runs only for the daily report. It comes before the daily queries, which write
            ' locDataInicial and locData into their SQL as date literals.
            Call ValidaDatas()
        End If

        ' Disables the Imprime button on the bar before any query is run.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        ' locImprimeValores is form-level state, so it is reset on every run instead of carrying
        ' over a value from an earlier report.
        locImprimeValores = False

        ' PorCodigoAplicacao decides whether cdAplicacao is added to the SELECT, GROUP BY and
        ' ORDER BY of each amount query. The three clauses must stay in step, or SQL rejects the
        ' non-aggregated column.
        PorCodigoAplicacao = False
        If Me.chkListaCodigoAplicacao.Value = CheckBoxConstants.vbChecked Then
            PorCodigoAplicacao = True
        End If

        glbFuncao = Me.Caption
        ' For month "03" and day "15" the daily log text is "Relatório: mês 03, dia 15". The
        ' monthly text is "Relatório: mês 03 " with a trailing space.
        glbServico = "Relatório: mês " & mskdtMes.Text & If(txtTipoOpcao.Text = "Balancete da Receita Diaria", ", dia " & mskdtDia.Text, " ")

        ' If the log entry cannot be written, the method stops here, before the hourglass is
        ' shown, so no cursor needs restoring.
        If funIncluiLogConsulta((VariaveisGlobais.glbDtMovimento), glbFuncao, glbServico, "G") = False Then Exit Sub

        ' From here on, each early Exit Sub first sets the pointer back to vbDefault.
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The report configuration for loccdRelatorio is read from glbDataBaseCPODBC when the
        ' entry system is "IAcetil", and from glbDataBaseODBC otherwise.
        If SISTEMA_ENTRADA = "IAcetil" Then
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseCPODBC)
        Else
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)
        End If

        ' PorFonteRecurso moves cdFonteRecurso to the front of each amount query's ORDER BY.
        ' Together with mskcdFonteRecurso, it also decides whether a single source is filtered.
        PorFonteRecurso = (Me.chkListaFonteRecurso.Value = CheckBoxConstants.vbChecked)

        ' First query, opened into snpRelatorio: every nature from the DATAVIEW_NATUREZA_RECEITA
        ' view, left-joined to its receitas. A nature with no receita still yields one row, with
        ' NULL receita columns.
        glbSQL = "SELECT Receita.cdReceita  "
        glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita "
        glbSQL = glbSQL & "   ,QCE.dsNaturezaReceita DsCatEconomica "
        glbSQL = glbSQL & "   ,LEFT(QCE.dsDetalhadaNaturezaReceita, 250) AS DsCatDetalhada  "
        glbSQL = glbSQL & "   ,Receita.cdFonteRecurso  "
        glbSQL = glbSQL & "   ,idContaRedutora AS ContaRedutora  "
        glbSQL = glbSQL & "   ,Receita.cdAplicacao  "
        glbSQL = glbSQL & " FROM DATAVIEW_NATUREZA_RECEITA QCE "
        ' The unit-group filter sits inside the ON clause, not in a WHERE. Natures with no receita
        ' in the group are therefore kept as NULL-extended rows rather than dropped.
        glbSQL = glbSQL & " LEFT JOIN Receita ON (QCE.idNaturezaReceita =  Receita.idNaturezaReceita  "

        If clsGrupoUnidadeGestora.Consolidado = False Then
            ' inGrupoUnidadeGestora is appended right after IN with no brackets added here, so it
            ' must already be a parenthesised list.
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora & ")"
        Else
            glbSQL = glbSQL & ") "
        End If

        If chkIntra.Value = CheckBoxConstants.vbUnchecked Then
            ' Unless chkIntra is checked, natures whose first level, as returned by
            ' funRetornaNivel, is 7 or 8 are left out. The function is looked up in the database
            ' named glbPrefixoPPA followed by "PPA"; a prefix "ABC" gives
            ' ABCPPA.dbo.funRetornaNivel.
            glbSQL = glbSQL & " WHERE " + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8) "
        End If

        ' This is the same key order the amount queries use when PorFonteRecurso is off.
        ' snpRelatorio and snpAcumulado then come out sorted alike, which matters because both are
        ' forward-only and can be read only once, front to back.
        glbSQL = glbSQL & " ORDER BY QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"

        ' snpRelatorio is opened against the movement database. On failure the cursor is restored
        ' and nothing is printed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelatorio) Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The spreadsheet export needs only snpRelatorio. When chkNaturezaReceita is checked,
        ' every amount query below is skipped.
        If chkNaturezaReceita.Value = CheckBoxConstants.vbChecked Then
            Call ImprimeDeducaoXLS()

        Else
            ' Daily report: snpAcumulado first gets the cumulative forecast. It may then be
            ' replaced by a movement-based query, and snpAcumuladoNoAno is always opened with day,
            ' month and year totals.
            If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then

                glbSQL = ""
                glbSQL = glbSQL + "  SELECT Receita.cdFonteRecurso "
                glbSQL = glbSQL + "   ,Receita.cdReceita  "
                glbSQL = glbSQL + "   ,idContaRedutora AS ContaRedutora  "
                If PorCodigoAplicacao = True Then
                    glbSQL = glbSQL + "   ,Receita.cdAplicacao  "
                End If
                glbSQL = glbSQL + " ,QCE.cdNaturezaReceita "

                ' With deductions in use and FUNDEF separado checked, ReceitaPrevista adds the
                ' seven vlPrevDed columns to vlReceitaPrevista. For sums 1000 in
                ' vlReceitaPrevista, 20 in vlPrevDedFUNDEB and 10 in vlPrevDedRenuncia, the result
                ' is 1030. An all-NULL column makes its SUM NULL, and in SQL that makes the whole
                ' total NULL.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked Then

                    glbSQL = glbSQL + " ,(SUM(SaldoReceita.vlPrevDedRenuncia) + "
                    glbSQL = glbSQL + " SUM(SaldoReceita.vlPrevDedRestituicao) + "
                    glbSQL = glbSQL + " SUM(SaldoReceita.vlPrevDedDescontoConcedido) + "
                    glbSQL = glbSQL + " SUM(SaldoReceita.vlPrevDedCompensacao) + "
                    glbSQL = glbSQL + " SUM(SaldoReceita.vlPrevDedOutrasDeducoes) + "
                    glbSQL = glbSQL + " SUM(SaldoReceita.vlPrevDedFUNDEB) + "
                    glbSQL = glbSQL + " SUM(SaldoReceita.vlPrevDedRetificacao) + "
                    glbSQL = glbSQL + " SUM(SaldoReceita.vlReceitaPrevista)) as ReceitaPrevista "

                Else
                    glbSQL = glbSQL + " ,SUM(SaldoReceita.vlReceitaPrevista) as ReceitaPrevista "
                End If

                glbSQL = glbSQL + " FROM SaldoReceita"
                glbSQL = glbSQL + " INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita"
                glbSQL = glbSQL + " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita"
                ' The selected month is compared as a number, so month 4 accumulates SaldoReceita
                ' rows for months 1 to 4.
                glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtMes.Text)
                ' The unit match between Receita and SaldoReceita is written in the WHERE, after
                ' the inner join on cdReceita.
                glbSQL = glbSQL + " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                ' The group filter applies when the report is not consolidated, and also when the
                ' unit field holds 9998 even if it is consolidated.
                If (clsGrupoUnidadeGestora.Consolidado = False) Or (Val(mskcdUG.Text) = 9998) Then
                    glbSQL = glbSQL + " AND Receita.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' A single source is filtered only when grouping by source is on and the typed
                ' code differs from locTodasFonteRecurso. Val("012") gives 12, which is written
                ' into the SQL as a number.
                If PorFonteRecurso = True And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                    glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                End If
                ' The test compares locCodigoAplicacao with locTodosCodigoAplicacao, but the value
                ' written into the SQL is glfIdCodigoAplicacao.
                If PorCodigoAplicacao = True And locCodigoAplicacao <> locTodosCodigoAplicacao Then
                    glbSQL = glbSQL + " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                End If

                ' With FUNDEF separado checked, receitas whose idContaRedutora is 2 are left out
                ' of the forecast.
                If Me.chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL + " AND Receita.idContaRedutora <> 2"
                End If

                If chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL + " AND (" + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8)) "
                End If

                ' The GROUP BY lists every non-aggregated column of the SELECT above, including
                ' cdAplicacao only when it was selected.
                glbSQL = glbSQL + " GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita,"
                If PorCodigoAplicacao = True Then
                    glbSQL = glbSQL + " Receita.cdAplicacao,"
                End If
                glbSQL = glbSQL + " Receita.cdFonteRecurso, idContaRedutora"

                ' With both groupings on, rows are ordered by source, then application code, then
                ' nature, ContaRedutora and receita. Without source grouping the order matches
                ' snpRelatorio.
                If PorFonteRecurso = True Then
                    glbSQL = glbSQL + " ORDER BY Receita.cdFonteRecurso,"
                    If PorCodigoAplicacao = True Then
                        glbSQL = glbSQL + " Receita.cdAplicacao,"
                    End If
                    glbSQL = glbSQL + " QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                Else
                    glbSQL = glbSQL + " ORDER BY QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcumulado) Then
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' This replacement runs when deductions are in use, FUNDEF separado is checked,
                ' and either source or application grouping is on. The forecast recordset is
                ' closed and snpAcumulado is reopened from Movimento with ReceitaPrevista,
                ' ArrecadadoNoDia, ArrecadadoNoMes and ArrecadadoNoAno. Unlike the query it
                ' replaces, this one adds no idContaRedutora filter and no 9998 rule.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked And (PorFonteRecurso Or PorCodigoAplicacao) Then
                    snpAcumulado.Close()

                    glbSQL = "SELECT Receita.cdFonteRecurso  "
                    glbSQL = glbSQL + "   ,Receita.cdReceita  "
                    glbSQL = glbSQL + "   ,idContaRedutora AS ContaRedutora  "
                    If PorCodigoAplicacao = True Then
                        glbSQL = glbSQL + "   ,Receita.cdAplicacao  "
                    End If
                    glbSQL = glbSQL + "   ,QCE.cdNaturezaReceita  "
                    ' ReceitaPrevista is type 470 minus type 471, each with the same historic code
                    ' as its type, up to the selected month. Rows of 500 and 300 for 470 and 100
                    ' for 471 in months 1 and 2 give 700 when the month is 2.
                    glbSQL = glbSQL + "   ,SUM(CASE WHEN cdTipoMovimento = 470 AND cdHistoricoSistema = 470 AND MONTH(dtMovimento) <= " & Val(mskdtMes.Text) & "  "
                    glbSQL = glbSQL + "             THEN vlMovimento  "
                    glbSQL = glbSQL + "             ELSE 0  "
                    glbSQL = glbSQL + "        END) - SUM(CASE WHEN cdTipoMovimento = 471 AND cdHistoricoSistema = 471 AND MONTH(dtMovimento) <= " & Val(mskdtMes.Text) & "  "
                    glbSQL = glbSQL + "                        THEN vlMovimento  "
                    glbSQL = glbSQL + "                        ELSE 0  "
                    glbSQL = glbSQL + "                   END) AS ReceitaPrevista  "
                    ' Dates are written as #mm/dd/yyyy# literals through Format6, so the month
                    ' always comes first whatever the regional settings. Day 5 of month 3 becomes
                    ' #03/05/ followed by the year.
                    glbSQL = glbSQL + "   ,SUM(CASE WHEN cdTipoMovimento = 453 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    ' ArrecadadoNoDia takes only rows dated exactly locData: 453 plus 472, minus
                    ' 454 and 473. For 100, 50, 10 and 5 it is 135.
                    glbSQL = glbSQL + "             THEN vlMovimento  "
                    glbSQL = glbSQL + "             ELSE 0  "
                    glbSQL = glbSQL + "        END) + SUM(CASE WHEN cdTipoMovimento = 472 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "                        THEN vlMovimento  "
                    glbSQL = glbSQL + "                        ELSE 0  "
                    glbSQL = glbSQL + "                   END) - SUM(CASE WHEN cdTipoMovimento = 454 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "                                   THEN vlMovimento  "
                    glbSQL = glbSQL + "                                   ELSE 0  "
                    glbSQL = glbSQL + "                              END) - SUM(CASE WHEN cdTipoMovimento = 473 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "                                              THEN vlMovimento  "
                    glbSQL = glbSQL + "                                              ELSE 0  "
                    glbSQL = glbSQL + "                                         END) AS ArrecadadoNoDia  "

                    ' ArrecadadoNoMes uses the same four types, but over BETWEEN locDataInicial
                    ' AND locData, which includes both end dates.
                    glbSQL = glbSQL + "   ,SUM(CASE WHEN cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "             THEN vlMovimento  "
                    glbSQL = glbSQL + "             ELSE 0  "
                    glbSQL = glbSQL + "        END) + SUM(CASE WHEN cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "                        THEN vlMovimento  "
                    glbSQL = glbSQL + "                        ELSE 0  "
                    glbSQL = glbSQL + "                   END) - SUM(CASE WHEN cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "                                   THEN vlMovimento  "
                    glbSQL = glbSQL + "                                   ELSE 0  "
                    glbSQL = glbSQL + "                              END) - SUM(CASE WHEN cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "                                              THEN vlMovimento  "
                    glbSQL = glbSQL + "                                              ELSE 0  "
                    glbSQL = glbSQL + "                                         END) AS ArrecadadoNoMes  "

                    ' ArrecadadoNoAno counts only types 472 and 473 up to locData, so 453 and 454
                    ' affect the day and month figures but not the year figure.
                    glbSQL = glbSQL + "   ,SUM(CASE WHEN cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "             THEN vlMovimento  "
                    glbSQL = glbSQL + "             ELSE 0  "
                    glbSQL = glbSQL + "        END) - SUM(CASE WHEN cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#  "
                    glbSQL = glbSQL + "                       THEN vlMovimento  "
                    glbSQL = glbSQL + "                       ELSE 0  "
                    glbSQL = glbSQL + "                   END) AS ArrecadadoNoAno "
                    glbSQL = glbSQL + " FROM Movimento"
                    glbSQL = glbSQL + " INNER JOIN Receita ON Movimento.cdReceita = Receita.cdReceita AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                    glbSQL = glbSQL + " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita"
                    ' Rows are limited to types 470 to 475 and 453 to 454 dated up to locData.
                    ' Each CASE then picks out its own type and date range, and any other row adds
                    ' 0.
                    glbSQL = glbSQL + " WHERE ( (cdTipoMovimento BETWEEN 470 AND 475) OR (cdTipoMovimento BETWEEN 453 AND 454) )"
                    glbSQL = glbSQL + "   AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"


                    If PorFonteRecurso = True And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                    End If
                    If PorCodigoAplicacao = True And locCodigoAplicacao <> locTodosCodigoAplicacao Then
                        glbSQL = glbSQL + " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                    End If

                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        ' Here the unit filter is applied to Movimento.cdUnidadeGestora; the join
                        ' already ties it to Receita's unit.
                        glbSQL = glbSQL + " AND Movimento.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    If chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                        glbSQL = glbSQL + "   AND (" + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8))  "
                    End If

                    glbSQL = glbSQL + " GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita,"
                    If PorCodigoAplicacao = True Then
                        glbSQL = glbSQL + " Receita.cdAplicacao,"
                    End If
                    glbSQL = glbSQL + " Receita.cdFonteRecurso, idContaRedutora"

                    If PorFonteRecurso = True Then
                        glbSQL = glbSQL + " ORDER BY Receita.cdFonteRecurso,"
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + " Receita.cdAplicacao,"
                        End If
                        glbSQL = glbSQL + " QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                    Else
                        glbSQL = glbSQL + " ORDER BY QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                    End If

                    ' On failure the forecast recordset is already closed, and the method leaves
                    ' with the default pointer.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcumulado) Then
                        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                End If

                ' Third daily query, opened into snpAcumuladoNoAno, read from
                ' DATAVIEW_SALDO_RECEITA under the alias Movimento. Its three branches differ only
                ' in which movement types they add or subtract for NoDia, NoMes and NoAno.
                glbSQL = ""
                glbSQL = glbSQL + "  SELECT Receita.cdFonteRecurso  "
                glbSQL = glbSQL + "   ,Receita.cdReceita  "
                glbSQL = glbSQL + "   ,idContaRedutora AS ContaRedutora  "
                If PorCodigoAplicacao = True Then
                    glbSQL = glbSQL + "   ,Receita.cdAplicacao  "
                End If
                glbSQL = glbSQL + "   , QCE.cdNaturezaReceita, "

                ' Deductions in use with FUNDEF separado: 453 + 472 − 454 − 473 for the day and
                ' the month, and 472 − 473 for the year. Types 474 and 475 are not counted.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoDia,"

                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoMes,"

                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoAno"

                ElseIf glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And chkFUNDEFSeparado.Value = CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoDia,"

                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoMes,"

                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoAno"

                Else
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoDia,"

                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6Methods.Format6(locDataInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoMes,"

                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  + "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0))  - "
                    glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS NoAno"
                End If
                glbSQL = glbSQL + " FROM DATAVIEW_SALDO_RECEITA AS Movimento  "
                glbSQL = glbSQL + " INNER JOIN Receita ON Movimento.cdReceita = Receita.cdReceita AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora  "
                glbSQL = glbSQL & " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita  "
                ' Types 470 and 471 are not selected here because none of the three formulas above
                ' uses them.
                glbSQL = glbSQL + " WHERE ( (cdTipoMovimento BETWEEN 472 AND 475) OR (cdTipoMovimento BETWEEN 453 AND 454) )  "
                glbSQL = glbSQL + "   AND dtMovimento <= #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "# "

                ' As in the forecast query, FUNDEF separado drops idContaRedutora 2 from these
                ' totals.
                If chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL + " AND idContaRedutora <> 2 "
                End If

                If PorFonteRecurso = True And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                    glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                End If
                If PorCodigoAplicacao = True And locCodigoAplicacao <> locTodosCodigoAplicacao Then
                    glbSQL = glbSQL + " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                End If
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL + " AND Movimento.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL + "   AND (" + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8))  "
                End If

                glbSQL = glbSQL + " GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita,"
                If PorCodigoAplicacao = True Then
                    glbSQL = glbSQL + " Receita.cdAplicacao,"
                End If
                glbSQL = glbSQL + " Receita.cdFonteRecurso, idContaRedutora"

                If PorFonteRecurso = True Then
                    glbSQL = glbSQL + " ORDER BY Receita.cdFonteRecurso,"
                    If PorCodigoAplicacao = True Then
                        glbSQL = glbSQL + " Receita.cdAplicacao,"
                    End If
                    glbSQL = glbSQL + " QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                Else
                    glbSQL = glbSQL + " ORDER BY QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                End If

                ' This is the only query that fills snpAcumuladoNoAno. Only the daily path opens
                ' it, and only the daily path closes it at the end.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcumuladoNoAno) Then
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

            Else

                ' Monthly report without deductions. With restitution or STN listing, amounts come
                ' from Movimento by movement type; otherwise they come from the precomputed
                ' VlReceitaPrevista and VlReceitaArrecadada columns.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then

                    If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Or chkListarDeducoesSTN.Value = CheckBoxConstants.vbChecked Then
                        'Balancete com notas explicativas de Restituição ou Dedução STN

                        glbSQL = ""
                        glbSQL = glbSQL + "  SELECT Receita.cdFonteRecurso  "
                        glbSQL = glbSQL + "   ,Receita.cdReceita  "
                        glbSQL = glbSQL + "   ,idContaRedutora AS ContaRedutora  "
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + "   ,Receita.cdAplicacao  "
                        End If
                        glbSQL = glbSQL + "   , QCE.cdNaturezaReceita, "

                        ' ReceitaPrevista here is 470 − 471 for every month up to the end month
                        ' held in mskdtDia. Unlike the daily replacement query, it does not test
                        ' cdHistoricoSistema.
                        glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 470 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0))  "
                        glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 471 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) As ReceitaPrevista, "

                        ' ArrecadadoNoMes covers months mskdtMes to mskdtDia inclusive. With start
                        ' 3 and end 5, rows from months 3, 4 and 5 count, and ArrecadadoNoAno
                        ' covers months 1 to 5.
                        glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "

                        ' When restitution is listed, 475 and 474 are left out of the collected
                        ' sums and shown on their own as RestituidoNoMes and RestituidoNoAno.
                        ' Otherwise they are folded into ArrecadadoNoMes and ArrecadadoNoAno.
                        If chkListarRestituicao.Value = CheckBoxConstants.vbUnchecked Then
                            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                        End If

                        glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 472 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "

                        glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 454 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "

                        If chkListarRestituicao.Value = CheckBoxConstants.vbUnchecked Then
                            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                        End If

                        glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 473 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) AS ArrecadadoNoMes,"

                        glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 453 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "

                        glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 472 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "

                        If chkListarRestituicao.Value = CheckBoxConstants.vbUnchecked Then
                            glbSQL = glbSQL & " + SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                        End If

                        glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 454 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "

                        If chkListarRestituicao.Value = CheckBoxConstants.vbUnchecked Then
                            glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                        End If

                        glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 473 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) AS ArrecadadoNoAno, "

                        ' Restituido is 474 minus 475 over the same ranges. For 474 = 30 and 475 =
                        ' 10 in the period, RestituidoNoMes is 20. The column is always selected,
                        ' even when restitution is unchecked and the same amounts are already
                        ' inside the collected figures.
                        glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) "
                        glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlMovimento,0)) AS RestituidoNoMes, "

                        glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 474 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0))  "

                        glbSQL = glbSQL & " - SUM(IIF(cdTipoMovimento = 475 AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text) & ", vlMovimento,0)) AS RestituidoNoAno "

                        glbSQL = glbSQL + " FROM Movimento  "
                        glbSQL = glbSQL + " INNER JOIN Receita ON  Movimento.cdReceita = Receita.cdReceita AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora   "
                        glbSQL = glbSQL & " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita  "
                        glbSQL = glbSQL + " WHERE (  "
                        glbSQL = glbSQL + "     cdTipoMovimento BETWEEN 470  "
                        glbSQL = glbSQL + "       AND 475  "
                        glbSQL = glbSQL + "     OR cdTipoMovimento BETWEEN 453  "
                        glbSQL = glbSQL + "       AND 454  "
                        glbSQL = glbSQL + "     )  "
                        ' Only the month part of dtMovimento is compared, so rows are chosen by
                        ' month number alone.
                        glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(mskdtDia.Text)

                        ' With STN listing, movements whose historic code is 582 to 591 are
                        ' excluded from every column of this query.
                        If chkListarDeducoesSTN.Value = CheckBoxConstants.vbChecked Then
                            glbSQL = glbSQL + " AND cdHistoricoSistema NOT BETWEEN 582 AND 591 "
                        End If

                        ' In this mode, the STN box has already forced FUNDEF separado on, so an
                        ' STN run always passes through this filter.
                        If (Me.chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked) Then
                            glbSQL = glbSQL + " AND idContaRedutora <> 2"
                        End If

                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL + " AND Movimento.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If

                        If chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                            glbSQL = glbSQL + "   AND (" + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8))  "
                        End If

                        glbSQL = glbSQL + " GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita,"
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + " Receita.cdAplicacao,"
                        End If
                        glbSQL = glbSQL + " Receita.cdFonteRecurso, idContaRedutora"

                        If PorFonteRecurso = True Then
                            glbSQL = glbSQL + " ORDER BY Receita.cdFonteRecurso,"
                            If PorCodigoAplicacao = True Then
                                glbSQL = glbSQL + " Receita.cdAplicacao,"
                            End If
                            glbSQL = glbSQL + " QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                        Else
                            glbSQL = glbSQL + " ORDER BY QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                        End If

                    Else
                        ' Without restitution or STN, the precomputed columns are used.
                        ' ReceitaPrevista is summed over every row selected, while the collected
                        ' amounts use the same start and end month bounds as above.
                        glbSQL = ""
                        glbSQL = glbSQL + "  SELECT Receita.cdFonteRecurso  "
                        glbSQL = glbSQL + "   ,Receita.cdReceita  "
                        glbSQL = glbSQL + "   ,idContaRedutora AS ContaRedutora  "
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + "   ,Receita.cdAplicacao  "
                        End If
                        glbSQL = glbSQL + " , QCE.cdNaturezaReceita "

                        glbSQL = glbSQL + " SUM(VlReceitaPrevista) as ReceitaPrevista,"
                        glbSQL = glbSQL + " SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", VlReceitaArrecadada,0)) as ArrecadadoNoMes,"

                        glbSQL = glbSQL + " SUM(IIF(DtMesMovimento <= " & Val(mskdtDia.Text) & ", VlReceitaArrecadada,0))as ArrecadadoNoAno"

                        glbSQL = glbSQL + " FROM Movimento  "
                        glbSQL = glbSQL + " INNER JOIN Receita ON  Movimento.cdReceita = Receita.cdReceita AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora   "
                        glbSQL = glbSQL & " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita  "
                        glbSQL = glbSQL & " WHERE SaldoReceita.dtMesMovimento <= " & Val(mskdtDia.Text)

                        If (Me.chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked) Then
                            glbSQL = glbSQL + " AND idContaRedutora <> 2"
                        End If

                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL + " AND SaldoReceita.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                        If PorFonteRecurso = True And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                        End If
                        If PorCodigoAplicacao = True And locCodigoAplicacao <> locTodosCodigoAplicacao Then
                            glbSQL = glbSQL + " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                        End If

                        If chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                            glbSQL = glbSQL + "   AND (" + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8))  "
                        End If


                        glbSQL = glbSQL + " GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita,"
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + " Receita.cdAplicacao,"
                        End If
                        glbSQL = glbSQL + " Receita.cdFonteRecurso, idContaRedutora"

                        If PorFonteRecurso = True Then
                            glbSQL = glbSQL + " ORDER BY Receita.cdFonteRecurso,"
                            If PorCodigoAplicacao = True Then
                                glbSQL = glbSQL + " Receita.cdAplicacao,"
                            End If
                            glbSQL = glbSQL + " QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                        Else
                            glbSQL = glbSQL + " ORDER BY QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                        End If

                    End If

                ElseIf glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then

                    glbSQL = ""
                    glbSQL = glbSQL + "  SELECT Receita.cdFonteRecurso  "
                    glbSQL = glbSQL + "   ,Receita.cdReceita  "
                    glbSQL = glbSQL + "   ,idContaRedutora AS ContaRedutora  "

                    ' Both arms of this test add the same column, so cdAplicacao depends only on
                    ' PorCodigoAplicacao.
                    If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + "   ,Receita.cdAplicacao  "
                        End If
                    Else
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + "   ,Receita.cdAplicacao  "
                        End If
                    End If

                    glbSQL = glbSQL + "   , QCE.cdNaturezaReceita, "

                    ' With STN listing, the seven vlPrevDed columns are added to
                    ' vlReceitaPrevistaLiquida, and the seven vlDed columns to
                    ' vlReceitaArrecadadaLiquida for each period. COALESCE turns a NULL forecast
                    ' total into 0.
                    If chkListarDeducoesSTN.Value = CheckBoxConstants.vbChecked Then
                        glbSQL = glbSQL & " COALESCE(SUM(SaldoReceita.vlPrevDedRenuncia) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedRestituicao) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedDescontoConcedido) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedCompensacao) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedOutrasDeducoes) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedFUNDEB) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedRetificacao) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlReceitaPrevistaLiquida),0) as ReceitaPrevista,"

                        glbSQL = glbSQL & " (SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlReceitaArrecadadaLiquida,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRetificacao,0))) as ArrecadadoNoMes,"

                        glbSQL = glbSQL & " (SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlReceitaArrecadadaLiquida,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedCompensacao,0))+ "
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) +"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlDedRetificacao,0))) as ArrecadadoNoAno"
                    Else
                        ' Without STN listing, only the net columns are used. A receita with no
                        ' saldo rows gets ReceitaPrevista 0 through COALESCE.
                        glbSQL = glbSQL & " COALESCE(SUM(SaldoReceita.vlReceitaPrevistaLiquida),0) as ReceitaPrevista,"

                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlReceitaArrecadadaLiquida,0)) as ArrecadadoNoMes,"
                        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) <= " & Val(mskdtDia.Text) & ", vlReceitaArrecadadaLiquida,0))as ArrecadadoNoAno"
                    End If

                    glbSQL = glbSQL & " FROM Receita  "
                    glbSQL = glbSQL & " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita  "
                    glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND Receita.cdReceita = SaldoReceita.cdReceita "
                    ' The IS NULL test keeps receitas whose left join found no saldo row. A MONTH
                    ' comparison against NULL is not true, so without it those rows would be
                    ' dropped.
                    glbSQL = glbSQL & " WHERE (MONTH(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text) & " OR SaldoReceita.dtMovimento IS NULL)"
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL + " AND Receita.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If PorFonteRecurso = True And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                    End If
                    If PorCodigoAplicacao = True And locCodigoAplicacao <> locTodosCodigoAplicacao Then
                        glbSQL = glbSQL + " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
                    End If

                    If chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                        glbSQL = glbSQL + "   AND (" + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8) )  "
                    End If


                    glbSQL = glbSQL + " GROUP BY QCE.cdNaturezaReceita, Receita.cdReceita,"
                    If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + " Receita.cdAplicacao,"
                        End If
                    Else
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + " Receita.cdAplicacao,"
                        End If
                    End If
                    glbSQL = glbSQL + " Receita.cdFonteRecurso, idContaRedutora"

                    ' In this branch, source ordering puts cdReceita before ContaRedutora, while
                    ' every other query orders ContaRedutora before cdReceita.
                    If PorFonteRecurso = True Then
                        glbSQL = glbSQL + " ORDER BY Receita.cdFonteRecurso, "
                        If PorCodigoAplicacao = True Then
                            glbSQL = glbSQL + " Receita.cdAplicacao,"
                        End If
                        glbSQL = glbSQL + "   QCE.cdNaturezaReceita, Receita.cdReceita, ContaRedutora"
                    Else
                        glbSQL = glbSQL + " ORDER BY QCE.cdNaturezaReceita, ContaRedutora, Receita.cdReceita"
                    End If
                End If

                ' One call opens whichever monthly query was built above into snpAcumulado.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcumulado) Then
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If

            ' The daily report prints only when both snpRelatorio and snpAcumulado have rows;
            ' snpAcumuladoNoAno is not checked for rows here.
            If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                If snpRelatorio.EOF Then
                    Call supSMsgBox("Não possui registros a serem impressos!", vbExclamation)
                ElseIf snpAcumulado.EOF Then
                    Call supSMsgBox("Não possui registros a serem impressos!", vbExclamation)
                ElseIf glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And chkFUNDEFSeparado.Value = CheckBoxConstants.vbChecked And PorFonteRecurso = True Then
                    Call ImprimeDeducaoJunto2008()
                Else
                    Call ImprimeBalanceteDiario()
                End If


            Else
                ' The monthly deduction layout runs only with deductions in use, STN listing on
                ' and source grouping on. Every other monthly case goes to ImprimeBalanceteMensal
                ' without a row check here.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And chkListarDeducoesSTN.Value = CheckBoxConstants.vbChecked And PorFonteRecurso = True Then
                    If snpAcumulado.EOF Then
                        Call supSMsgBox("Não possui registros a serem impressos!", vbExclamation)
                    Else
                        Call ImprimeDeducaoJunto2008()
                    End If
                Else
                    Call ImprimeBalanceteMensal()
                End If
            End If

        End If

        ' Normal end: the default pointer comes back before the recordsets are closed and the form
        ' is cleared.
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Both recordsets are closed on the normal path, including after the spreadsheet export.
        snpRelatorio.Close()
        snpAcumulado.Close()

        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            ' The IsNot Nothing guard keeps Close from being called on a recordset that was never
            ' created.
            If snpAcumuladoNoAno IsNot Nothing Then
                snpAcumuladoNoAno.Close()
            End If
        End If

        ' supLimpaForm receives the form itself once printing is finished.
        Call supLimpaForm(Me)

    End Sub

End Class
