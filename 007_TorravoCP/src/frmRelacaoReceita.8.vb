' Handles the print button of the revenue listing form. It checks that both date fields are filled
' and valid, logs the consultation, and then takes one of two paths depending on
' glbidDeducaoReceita. One path hands off to TrataRelatorioNovo. The other builds an aggregate
' query in glbSQL over Movimento and Receita, using IIF and #mm/dd/yyyy# literals, opens it into
' snpRelatorio and calls ImprimeRelatorio. Both paths share the form-level dates locdtInicial,
' locdtFinal and locdtDiaPrimeiro and the recordset snpRelatorio, and both end by closing the
' recordset and clearing the form with supLimpaForm.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VB6 = VBLibrary.VB6Methods
Imports SU = SULibrary.modSULIB
Imports SULibrary

Partial Public Class frmRelacaoReceita
	Inherits SUControls.SUForm
	
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		
		' Lets pending window messages run before the report work begins.
		VB6.DoEvents6()
		
        ' locMensal holds whether the initial and final dates fall in the same month number; 0 is
        ' False and the assignment below sets it to True.
        locMensal = 0

        If DateAndTime.Month(locdtInicial) = DateAndTime.Month(locdtFinal) Then
            locMensal = True
        End If

        ' If either date field is empty, nothing inside this block runs, so the handler does
        ' nothing. A failed validation hands the offending field to SU.supVoltaCampo and leaves
        ' before anything is logged or queried.
        If SU.supCampoPreenchido(mskdtInicial) = True And SU.supCampoPreenchido(mskdtFinal) = True Then
            If SU.supValidaData(mskdtInicial, locdtInicial) = False Then
                SU.supVoltaCampo(Me.mskdtInicial)
                Exit Sub
            Else
                If SU.supValidaData(mskdtFinal, locdtFinal) = False Then
                    SU.supVoltaCampo(Me.mskdtFinal)
                    Exit Sub
                End If
            End If

		
		' The category column width is the revenue mask length plus 2, so a 10-character mask
		' gives 12. Without the category option the width is 0.
		If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
            locTamanhoCategoria = VB6.Len6(glbMascaraReceita) + 2
        Else
            locTamanhoCategoria = 0
        End If

		
        locdtDiaPrimeiro = locdtInicial

		
        ' Prefixes "01" to characters 3 through 10 of the initial date's string form. With a
        ' dd/mm/yyyy form this gives day 1 of the same month and year, which is the lower bound of
        ' the month-to-date columns below.
        locdtDiaPrimeiro = VB6.CDate6("01" & Mid(locdtInicial, 3, 8))
		
		' An empty unit code falls back to glbCdUgCriacao before the report is built.
		If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If
		' glbFuncao and glbServico are read by the consultation log call that follows; the service
		' text records the initial date as dd/mm/yyyy.
		glbFuncao = Me.Caption
        glbServico = "Relatório: data " & VB6.Format6(locdtInicial, "dd/mm/yyyy")
		
        ' The report is produced only when the log entry succeeds. Otherwise the handler ends
        ' without querying.
        If funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio((loccdRelatorio), SULibrary.modSUSQL.glbDataBaseODBC)
			
			' True when the funding-source box is ticked. It later controls both the source filter
			' and whether cdFonteRecurso leads the ORDER BY.
			PorFonteRecurso = chkListaFonteRecurso.Value = VBRUN.CheckBoxConstants.vbChecked
			
			' The print button stays disabled and the hourglass shows while the report runs. Each
			' path that reaches the end restores the default cursor.
			sbbButtonBar.ButtonEnabled("Imprime") = False
			VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			' With revenue deductions in use, TrataRelatorioNovo does all the query and print
			' work, and this method only closes snpRelatorio, restores the cursor and clears the
			' form.
			If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                TrataRelatorioNovo()
                snpRelatorio.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supLimpaForm(Me)
            Else

                glbSQL = "SELECT Receita.cdUnidadeGestora, Receita.cdFonteRecurso, Receita.cdReceita, "
                ' The nature description is taken as of 12/31 of glbExercicio. The same function
                ' call is repeated in the GROUP BY, because the grouped list must match the
                ' non-aggregated select expressions.
                glbSQL += " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatReceita(idNaturezaReceita, '12/31/" & glbExercicio & "') AS dsNaturezaReceita,"

                If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ' Adds the nature code column only when categories are shown. The GROUP BY and
                    ' ORDER BY add the matching entries under the same condition.
                    glbSQL += " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) AS cdNaturezaReceita,"
                End If

                If chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked Then

                    If glbUFPrefeitura = "RS" Then
                        ' For RS, each pair of cdHistoricoSistema codes collapses onto its lower
                        ' code, so 585 groups as 584 and 591 as 590. Any other code falls back to
                        ' idContaRedutora. The GROUP BY repeats this exact expression.
                        glbSQL += " IIF(cdHistoricoSistema IN(582,583),582, IIF(cdHistoricoSistema IN(584,585),584, IIF(cdHistoricoSistema IN(586,587), 586, IIF(cdHistoricoSistema IN(588,589), 588, IIF(cdHistoricoSistema IN(590,591), 590, idContaRedutora))))) As ContaRedutora, "
                    Else
                        glbSQL += " idContaRedutora As ContaRedutora, "
                    End If

                    ' ArrecadadoNoDia is (453 + 472) minus (454 + 473) within the chosen range.
                    ' For example, 100 of type 453, 20 of 472 and 5 of 454 give 115.
                    glbSQL += " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) "

                    glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) As ArrecadadoNoDia, "

                    ' When both dates share a month number, the period columns run from day 1 of
                    ' that month to the final date. Otherwise they run over the chosen range
                    ' itself.
                    If DateAndTime.Month(locdtInicial) = DateAndTime.Month(locdtFinal) Then
                        glbSQL += " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) As ArrecadadoNoPeriodo, "
                    Else
                        glbSQL += " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) As ArrecadadoNoPeriodo, "
                    End If

                    ' ArrecadadoNoAno uses the same sign rule as ArrecadadoNoDia but has no lower
                    ' date bound. It covers every row up to the final date that passes the WHERE
                    ' filter.
                    glbSQL += " SUM(IIF(cdTipoMovimento = 453 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) As ArrecadadoNoAno, "

                    ' EstornadoNoPeriodo counts all type 454 rows, but type 473 only where
                    ' idContaRedutora = 1 and type 472 only where idContaRedutora = 2, all added
                    ' together.
                    If DateAndTime.Month(locdtInicial) = DateAndTime.Month(locdtFinal) Then
                        glbSQL += " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "# AND idContaRedutora = 1, vlMovimento,0)) "
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "# AND idContaRedutora = 2, vlMovimento,0)) AS EstornadoNoPeriodo, "
                    Else
                        glbSQL += " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "# AND idContaRedutora = 1, vlMovimento,0)) "
                        glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "# AND idContaRedutora = 2, vlMovimento,0)) AS EstornadoNoPeriodo, "
                    End If

                    ' RestituidoNoDia is type 474 minus type 475 within the chosen range. For
                    ' example, 50 of 474 and 10 of 475 give 40.
                    glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#, vlMovimento,0)) As RestituidoNoDia, "

                    If DateAndTime.Month(locdtInicial) = DateAndTime.Month(locdtFinal) Then
                        glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) As RestituidoNoPeriodo, "
                    Else
                        glbSQL += " SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                        glbSQL += " - SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) As RestituidoNoPeriodo, "
                    End If

                    ' EstornoRestituidoNoPeriodo isolates type 475 over the same window the other
                    ' period columns use.
                    If DateAndTime.Month(locdtInicial) = DateAndTime.Month(locdtFinal) Then
                        glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) As EstornoRestituidoNoPeriodo, "
                    Else
                        glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) As EstornoRestituidoNoPeriodo, "
                    End If

                    ' ArrecadadoLiqNoAno adds 475, 453 and 472 and subtracts 474, 454 and 473 up
                    ' to the final date. It is the last select item, so it has no trailing comma
                    ' before FROM.
                    glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) As ArrecadadoLiqNoAno "


                Else
                    ' Without the restitution listing, the month columns always start at
                    ' locdtDiaPrimeiro, whatever the two months are. The ArrecadadoNoDia,
                    ' ArrecadadoNoMes and ArrecadadoNoAno columns all fold restitution types 474
                    ' and 475 into one net figure.
                    glbSQL += " idContaRedutora As ContaRedutora, "

                    glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtInicial, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) as ArrecadadoNoDia,"

                    glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) as ArrecadadoNoMes,"

                    glbSQL += " SUM(IIF(cdTipoMovimento = 475 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 453 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 474 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 454 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " - SUM(IIF(cdTipoMovimento = 473 AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) as ArrecadadoNoAno,"

                    glbSQL += " SUM(IIF(cdTipoMovimento = 454 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#,vlMovimento,0)) "
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 473 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "# AND idContaRedutora = 1, vlMovimento,0)) "
                    ' EstornadoNoMes applies the same idContaRedutora 1 and 2 conditions as
                    ' EstornadoNoPeriodo. It closes the select list, so it has no trailing comma.
                    glbSQL += " + SUM(IIF(cdTipoMovimento = 472 AND dtMovimento BETWEEN #" & VB6.Format6(locdtDiaPrimeiro, "mm/dd/yyyy") & "# AND #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "# AND idContaRedutora = 2, vlMovimento,0)) AS EstornadoNoMes"
                End If

                ' The two tables are joined only on cdUnidadeGestora in the WHERE clause. Rows are
                ' restricted to movement types 453, 454 and 472 through 475, which are the only
                ' types the sums read, and to dates up to the final date.
                glbSQL += " FROM Movimento, Receita"
                glbSQL += " WHERE "
                glbSQL += " Movimento.cdUnidadeGestora = Receita.cdUnidadeGestora "
                glbSQL += " AND (cdTipoMovimento BETWEEN 472 AND 475 OR cdTipoMovimento BETWEEN 453 AND 454)"
                glbSQL += " AND dtMovimento <= #" & VB6.Format6(locdtFinal, "mm/dd/yyyy") & "#"

                If PorFonteRecurso Then
                    ' A source code whose Val equals locTodasFonteRecurso means all sources, so no
                    ' source filter is added. An empty field gives Val 0.
                    If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                        glbSQL += " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                    End If
                End If

                ' A consolidated group takes every unit code from 0 to 8999. Otherwise the IN list
                ' text comes from clsGrupoUnidadeGestora.inGrupoUnidadeGestora.
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                Else
                    glbSQL += " AND (Receita.cdUnidadeGestora >= 0 AND Receita.cdUnidadeGestora < 9000)"
                End If

                glbSQL += " GROUP BY Receita.cdUnidadeGestora, Receita.cdFonteRecurso, Receita.cdReceita, "
                glbSQL += " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatReceita(idNaturezaReceita, '12/31/" & glbExercicio & "'),"


                ' The RS expression here must be character-for-character the one in the select
                ' list, or the query will not group the ContaRedutora column.
                If chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked And glbUFPrefeitura = "RS" Then
                    glbSQL += " IIF(cdHistoricoSistema IN(582,583),582, IIF(cdHistoricoSistema IN(584,585),584, IIF(cdHistoricoSistema IN(586,587), 586, IIF(cdHistoricoSistema IN(588,589), 588, IIF(cdHistoricoSistema IN(590,591), 590, idContaRedutora)))))"
                Else
                    glbSQL += " idContaRedutora"
                End If


                If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    glbSQL += ", " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita)"
                End If

                ' ORDER BY uses the select aliases ContaRedutora and cdNaturezaReceita. With
                ' funding sources, rows are ordered by source first, so ImprimeRelatorio receives
                ' each source's rows together.
                If PorFonteRecurso Then
                    glbSQL += " ORDER BY Receita.cdFonteRecurso, ContaRedutora, "
                    If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        glbSQL += " cdNaturezaReceita,"
                    End If
                    glbSQL += " Receita.cdReceita "
                Else
                    glbSQL += " ORDER BY ContaRedutora, "
                    If chkCategoria.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        glbSQL += " cdNaturezaReceita,"
                    End If
                    glbSQL += " Receita.cdReceita "
                End If

                ' If the recordset cannot be opened, the cursor is restored and the method returns
                ' without clearing the form.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Tabela, glbPlataforma, snpRelatorio) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' An immediate EOF means no movement matched, so a message is shown instead of
                ' printing.
                If snpRelatorio.EOF Then
                    supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
                Else
                    ImprimeRelatorio()
                End If

                ' The recordset is closed and the form cleared after either the message or the
                ' printout.
                snpRelatorio.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                supLimpaForm(Me)

            End If
        End If
        End If
	End Sub
End Class
