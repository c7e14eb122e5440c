' Builds and runs one SQL query that totals expense amounts by organ, unit or department and by
' the first levels of the expense-nature code, for a printed report. Form controls choose the
' grouping (optListar), the amount column (optOpcaoRelatorio), the depth (mskcdNivel), the month
' range and the organ, unit and department filters. The text is built in the shared glbSQL string.
' The result is opened into snpDespesa. glfVerificaImpressao is set only when nothing is found, so
' callers should read both after the call.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The text has three stages: an outer SELECT of level columns, then a derived table "Despesa"
    ''' that sums one amount per nature id, then a join of that table to the nature hierarchy.
    ''' Because every piece is appended to glbSQL in order, commas and spaces at piece boundaries
    ''' matter.
    ''' </summary>
    Private Sub MontaSQLImprimeDespesa()

        ' The outer column list follows the listing mode: option 1 groups by organ only, option 3
        ' by organ and unit, and any other option by organ, unit and department.
        If optListar(1).Checked Then
            glbSQL = "SELECT Despesa.cdOrgao, "
        Else
            If optListar(3).Checked Then
                glbSQL = "SELECT Despesa.cdOrgao, Despesa.cdUnidade,"
            Else
                glbSQL = "SELECT Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento,"
            End If
        End If
        ' glbPrefixoPPA joined to "PPA.dbo." names the database that holds the nature tables and
        ' funRetornaNivel, so the query reads across two databases. Levels 1 and 2 are always
        ' output.
        glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) AS Nivel1,")
        glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) AS Nivel2,")
        ' Depth 6 or 7 outputs every level up to the depth. Depths 2 to 5 always output columns
        ' through Nivel5. Other depths, including 0 from empty text, output only Nivel1 and
        ' Nivel2.
        If Val(mskcdNivel.Text) = 6 Or Val(mskcdNivel.Text) = 7 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) AS Nivel3, ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) AS Nivel4, ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5) AS Nivel5, ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6) AS Nivel6, ")
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7) AS Nivel7, ")
            End If
        ElseIf Val(mskcdNivel.Text) = 5 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) AS Nivel3, ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) AS Nivel4, ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5) AS Nivel5, ")
        ElseIf Val(mskcdNivel.Text) = 4 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) AS Nivel3, ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) AS Nivel4, ")
            ' From here down, deeper levels are kept only for natures whose level-1 value is 7 or
            ' 9, and other natures get 0. For example, at depth 4 a nature with Nivel1 = 3 gets
            ' Nivel5 = 0, while one with Nivel1 = 9 gets its real level-5 value.
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0) as Nivel5, ")
        ElseIf Val(mskcdNivel.Text) = 3 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) AS Nivel3, ")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),0) as Nivel4, ")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0) as Nivel5, ")
        ElseIf Val(mskcdNivel.Text) = 2 Then
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3),0) as Nivel3, ")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),0) as Nivel4, ")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0) as Nivel5, ")
        End If
        ' Every branch above ends with a comma, so these two sums finish the select list. They
        ' total the derived table's amount and correction columns for each output group.
        glbSQL = glbSQL & " SUM(Soma) Soma,"
        glbSQL = glbSQL & " SUM(vlCorrecao) vlCorrecao"
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA + "PPA.dbo.PPANaturezaDespesa Natureza,"
        glbSQL = glbSQL & glbPrefixoPPA + "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia,"
        glbSQL = glbSQL & glbPrefixoPPA + "PPA.dbo.PPANaturezaDespesaNivel Nivel,"
        ' The derived table always returns cdOrgao, cdUnidade, cdDepartamento, idNaturezaDespesa,
        ' Soma and vlCorrecao. Constant 0 columns fill whatever the listing mode does not group
        ' by, so the outer GROUP BY can always name all three.
        glbSQL = glbSQL & " ("
        If optListar(1).Checked Then
            glbSQL = glbSQL & "SELECT Despesa.cdOrgao, 0 cdUnidade, 0 cdDepartamento,"
        Else
            If optListar(3).Checked Then
                glbSQL = glbSQL & "SELECT Despesa.cdOrgao, Despesa.cdUnidade, 0 cdDepartamento, "
            Else
                glbSQL = glbSQL & "SELECT Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento,"
            End If
        End If
        glbSQL = glbSQL & " Despesa.idNaturezaDespesa, "
        ' Only one amount is summed. Option 1 is the budget plus supplementary, special and
        ' extraordinary credits, minus reductions. Option 4 is that same total minus the committed
        ' amount.
        If optOpcaoRelatorio(0).Checked = True Then 'Dotacao
            glbSQL = glbSQL & "SUM(VlOrcadoMenosEstorno) as Soma "
        ElseIf optOpcaoRelatorio(1).Checked = True Then
            glbSQL = glbSQL & "Sum(VlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) as Soma "
        ElseIf optOpcaoRelatorio(2).Checked = True Then  'Empenho
            glbSQL = glbSQL & "Sum(VlEmpenhadoLiquido) as Soma "
        ElseIf optOpcaoRelatorio(3).Checked = True Then 'Pagamento
            glbSQL = glbSQL & "Sum(VlPagoMenosEstorno) as Soma "
        ElseIf optOpcaoRelatorio(4).Checked = True Then   'Saldo
            glbSQL = glbSQL & "Sum(VlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno - VlEmpenhadoLiquido) as Soma "
        Else 'Liquidacao
            glbSQL = glbSQL & "Sum(vlLiquidadoMenosEstorno) as Soma "
        End If
        ' vlCorrecao is 0 here. Corrections are added only by the UNION part below, for option 0.
        glbSQL = glbSQL & ", 0 vlCorrecao"
        glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
        ' A Despesa row is paired with its balance in one of two ways. It may be a principal row
        ' (cdDespesaPrincipal = -1) matching a balance whose secondary code is 0. Or it may be a
        ' secondary row matching the balance that links it to its principal.
        glbSQL = glbSQL & "  WHERE  ((Despesa.cdDespesa = SaldoDespesa.cdDespesa and Despesa.cdDespesaPrincipal = -1 and SaldoDespesa.cdDespesaSecundaria = 0) OR"
        glbSQL = glbSQL & "          (Despesa.cdDespesa = SaldoDespesa.cdDespesaSecundaria and Despesa.cdDespesaPrincipal = Saldodespesa.cdDespesa))"
        ' When the mskcdUG value is 9000 or more and chkIntra is unchecked, natures whose level-3
        ' value is 91 are excluded.
        If Val(mskcdUG.Text) >= 9000 Then
            If chkIntra.Value = 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) <> 91"
            End If
        End If
        ' Option 0 (Dotacao) is not limited by month. Every other option keeps movements from the
        ' initial to the final month, inclusive. Val then CStr puts only numbers into the SQL, so
        ' empty or non-numeric text becomes 0.
        If optOpcaoRelatorio(0).Checked = False Then
            glbSQL = glbSQL & " AND Month(dtMovimento) BETWEEN " & CStr(Val(mskDtMesInicial.Text)) & " AND " & CStr(Val(mskDtMesFinal.Text))
        End If
        ' In consolidated mode there is no unit-group filter. Otherwise inGrupoUnidadeGestora is
        ' appended right after IN, so it must already be a parenthesised list.
        If clsGrupoUnidadeGestora.Consolidado Then
        Else
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' An organ of 99 means all organs, and then neither the unit nor the department filters
        ' apply.
        If Val(mskCdOrgao.Text) <> 99 Then
            glbSQL = glbSQL & " AND Despesa.cdOrgao = " & CStr(Val(mskCdOrgao.Text))
            ' The "all units" value depends on the mask width: width 2 uses 99, other widths use
            ' 999. A unit of 0 also skips the filter.
            If Val(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) And Val(mskCdUnidade.Text) <> 0 Then
                glbSQL = glbSQL & " AND Despesa.cdUnidade = " & CStr(Val(mskCdUnidade.Text))
            End If
            ' The department filter applies only in listing mode 0. Its "all" value is 99, 999 or
            ' 9999 for mask widths 2, 3 or anything else.
            If optListar(0).Checked Then
                If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & CStr(Val(mskcdDepartamento.Text))
                End If
            End If
        End If
        ' This GROUP BY must name the same columns as the select above for the chosen listing
        ' mode, or the non-aggregated columns would be invalid.
        glbSQL = glbSQL & " GROUP BY Despesa.idNaturezaDespesa, "
        If optListar(1).Checked Then
            glbSQL = glbSQL & "Despesa.cdOrgao "
        Else
            If optListar(3).Checked Then
                glbSQL = glbSQL & "Despesa.cdOrgao, Despesa.cdUnidade"
            Else
                glbSQL = glbSQL & "Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento"
            End If
        End If
        ' For Dotacao, a second query is added that sums correction movements into vlCorrecao.
        If optOpcaoRelatorio(0).Checked = True Then

            ' UNION matches columns by position. Each half sets a different amount column to 0, so
            ' a duplicate row can only have both amounts at 0, and dropping it leaves the totals
            ' unchanged.
            glbSQL = glbSQL & " UNION "

            If optListar(1).Checked Then
                glbSQL = glbSQL & "SELECT Despesa.cdOrgao, 0 cdUnidade, 0 cdDepartamento,"
            Else
                If optListar(3).Checked Then
                    glbSQL = glbSQL & "SELECT Despesa.cdOrgao, Despesa.cdUnidade, 0 cdDepartamento, "
                Else
                    glbSQL = glbSQL & "SELECT Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento,"
                End If
            End If

            ' 0 vlOrcamento takes the Soma position, so these rows add only to vlCorrecao. This
            ' part has no month filter, like the Dotacao part above.
            glbSQL = glbSQL & " Despesa.idNaturezaDespesa, 0 vlOrcamento, SUM(vlMovimento) vlCorrecao"
            glbSQL = glbSQL & "    FROM Movimento, Despesa"
            ' Only movements with system history codes 551, 552 or 553 are summed here.
            glbSQL = glbSQL & "   WHERE cdHistoricoSistema in (551,552,553) "
            If clsGrupoUnidadeGestora.Consolidado Then
            Else
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & "     AND Movimento.cdDespesa = Despesa.cdDespesa"
            glbSQL = glbSQL & "     AND Movimento.cdUnidadeGestora = Despesa.cdUnidadeGestora"
            ' This is the same intra exclusion as above, but it reads the stored cdCategoriaNivel3
            ' column instead of calling funRetornaNivel.
            If Val(mskcdUG.Text) >= 9000 Then
                If chkIntra.Value = 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If
            ' The unit-group filter is applied to both Movimento and Despesa. Together with the
            ' unit-group join above, this keeps both tables inside the chosen group.
            If clsGrupoUnidadeGestora.Consolidado Then
            Else
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' These organ, unit and department filters repeat the ones in the first part, so both
            ' halves of the UNION cover the same scope.
            If Val(mskCdOrgao.Text) <> 99 Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & CStr(Val(mskCdOrgao.Text))
                If Val(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & CStr(Val(mskCdUnidade.Text))
                End If
                If optListar(0).Checked Then
                    If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & CStr(Val(mskcdDepartamento.Text))
                    End If
                End If
            End If
            glbSQL = glbSQL & " GROUP BY Despesa.idNaturezaDespesa, "
            If optListar(1).Checked Then
                glbSQL = glbSQL & "Despesa.cdOrgao "
            Else
                If optListar(3).Checked Then
                    glbSQL = glbSQL & "Despesa.cdOrgao, Despesa.cdUnidade"
                Else
                    glbSQL = glbSQL & "Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento"
                End If
            End If
        End If

        ' The derived table ends here, and its alias Despesa hides the real table name for the
        ' rest of the query.
        glbSQL = glbSQL & ") Despesa"
        ' Each derived row joins every Natureza row paired with it in
        ' PPAHierarquiaNaturezaDespesa, so its amount is counted once for each such nature. The
        ' level limit on the next line decides which natures appear.
        glbSQL = glbSQL & " WHERE Hierarquia.idNaturezaDespesa = Despesa.idNaturezaDespesa"
        glbSQL = glbSQL & "   AND Hierarquia.idNaturezaDespesaPai = Natureza.idNaturezaDespesa"
        glbSQL = glbSQL & "   AND Nivel.idNaturezaDespesaNivel = Natureza.idNaturezaDespesaNivel"
        ' Only natures whose level number is at or below the requested depth become output rows.
        glbSQL = glbSQL & "   AND Nivel.nrNivel <= " & CStr(Val(mskcdNivel.Text))
        ' The level expressions are repeated in this GROUP BY and must match the select list
        ' above, including the IIF forms for depths 2 to 4. Otherwise the outer sums would fail or
        ' group wrongly.
        glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, "
        glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1),")
        glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2),")
        If Val(mskcdNivel.Text) = 6 Or Val(mskcdNivel.Text) = 7 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3),")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6)")
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & "," & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7)")
            End If
        ElseIf Val(mskcdNivel.Text) = 5 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3),")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5)")
        ElseIf Val(mskcdNivel.Text) = 4 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3),")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0)")
        ElseIf Val(mskcdNivel.Text) = 3 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),0),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0)")
        ElseIf Val(mskcdNivel.Text) = 2 Then
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3),0),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),0),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0)")
        End If
        ' Rows are sorted by organ, unit and department, then by each level value in order.
        glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento,"
        glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1),")
        glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2),")
        ' Here the test is >= 6 rather than 6 or 7, so any depth above 7 also sorts by levels 3 to
        ' 6.
        If Val(mskcdNivel.Text) >= 6 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3), ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4), ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5), ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6)")
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & "," & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7)")
            End If
        ElseIf Val(mskcdNivel.Text) = 5 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3), ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4), ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5)")
        ElseIf Val(mskcdNivel.Text) = 4 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3), ")
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4), ")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0)")
        ElseIf Val(mskcdNivel.Text) = 3 Then
            glbSQL = glbSQL & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3), ")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),0),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0)")
        ElseIf Val(mskcdNivel.Text) = 2 Then
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3),0),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4),0),")
            glbSQL = glbSQL & "IIF(" & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) IN (7,9),") & (glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5),0)")
        End If
        ' The block runs only when supCreateRecordset returns True, because Not True compares
        ' equal to 0. The rows are opened into snpDespesa.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tabela, glbPlataforma, snpDespesa)) = 0 Then
            ' An empty result shows message M1950, sets glfVerificaImpressao, closes the recordset
            ' and resets the mouse pointer. Otherwise snpDespesa stays open for later use.
            If snpDespesa.EOF Then
                supSMsgBox("M1950 - Não existem registros a serem impressos!", MB_ICONEXCLAMATION)
                glfVerificaImpressao = True
                snpDespesa.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If
        End If
    End Sub

End Class
