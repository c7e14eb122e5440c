' Totals one expense level, held in locNivel, into two spreadsheet rows. TotalizaNivel builds one
' SQL text in glbSQL from the form's choices, runs it through supConsultaSQL and writes each
' returned month into a cell with supXLSImprimeCelula. optOpcao chooses which accounts and value
' columns are read, while optListar, chkPorUG and chkClassifInstitucional choose grouping and
' filters. Cell position, row total, running balance and month cursor live in form-level fields
' such as locPosicao, locvlTotal, locVlCalculo, locMesAnterior, locMesControle and LocControle.
' locLinhaXLS and locTotalLinhas advance as rows are written so VerificaSaltoPagina can break
' pages, and locNivel, locCdUG and, with institutional classification, the current snpRelatorio
' row are read as inputs.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Builds, runs and prints one level. Row one holds months 1 to 6 in columns 3 to 8. Row two
    ''' holds months 7 to 12 in columns 3 to 8, the month-14 fixed amount in column 10 and the row
    ''' total in column 9.
    ''' </summary>
    Private Sub TotalizaNivel()
        Dim rst As DAORecordset
        Dim lOk As Boolean = False
        Dim lCampaoOrgao As String = ""

        ' Totals and the month cursor are cleared so values from the previous level do not carry
        ' into this one.
        locvlTotal = 0
        locPosicao = 0
        locVlCalculo = 0
        locMesAnterior = 0

        ' Options 0, 1 and 7 first read the fixed budget, tagged as month 14 so it sorts after the
        ' real months and lands in its own column. For options 0 and 1 this query is joined by
        ' UNION to the month query below, so both halves must return the same columns in the same
        ' order.
        If optOpcao(0).Value = True OrElse optOpcao(1).Value = True OrElse optOpcao(7).Value = True Then
            'SQL - Fixação Inicial
            glbSQL = "SELECT Despesa.cdCategoriaNivel1 AS cdNivel1, " & _
                     "14 AS dtMesCronograma, "
            ' The unit column is added to this query and to the month query under the same check,
            ' which keeps both halves of the UNION the same width.
            If chkPorUG.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & " Despesa.cdUnidadeGestora, "
            End If

            ' Option 0 uses only vlOrcado. Options 1 and 7 add vlSuplementado, vlCreditoEspecial
            ' and vlCreditoExtraord and subtract vlReducao.
            If optOpcao(0).Value Then
                glbSQL = glbSQL & " SUM(vlOrcado) AS vlFixado "
            Else
                glbSQL = glbSQL & " Sum(vlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - vlReducao) as vlFixado"
            End If
            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            ' Fixed amounts are cumulative up to the final month with no lower bound, unlike the
            ' month query below, which uses BETWEEN the initial and final months.
            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 = " & locNivel
            If chkPorUG.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = " & locCdUG
            End If
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If cboGrupoDespesa.ListIndex <> 0 Then
                ' The combo index is used as the group code directly except for index 8, which
                ' filters code 9. For example, index 3 filters code 3 and index 8 filters code 9,
                ' and index 0 adds no group filter.
                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = " & If(cboGrupoDespesa.ListIndex = 8, 9, cboGrupoDespesa.ListIndex)
            End If
            ' Institutional filters come from the current snpRelatorio row. Unidade is added for
            ' both organ-unit schedule modes, and departamento only for the organ-unit-department
            ' mode.
            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & snpRelatorio("cdOrgao").Value
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & snpRelatorio("cdUnidade").Value
                End If
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & snpRelatorio("cdDepartamento").Value
                End If
            End If

            glbSQL = glbSQL & " GROUP BY Despesa.cdCategoriaNivel1"
            If chkPorUG.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & ", Despesa.cdUnidadeGestora"
            End If

            ' The month query below is appended after this UNION, while every other option starts
            ' it as a standalone SELECT.
            glbSQL = glbSQL & " UNION SELECT "
        Else
            glbSQL = "SELECT "
        End If
        ' Groups 1, 2 and 3 are reported as level 3 and groups 4, 5 and 6 as level 4, and any
        ' other group keeps its own code, so group 5 yields cdNivel1 4 and group 9 yields 9. The
        ' same expression is repeated in GROUP BY so that rows of one level collapse into one row
        ' per month.
        glbSQL = glbSQL & " IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(1,2,3),3, IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(4,5,6),4,DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa)) AS cdNivel1, "
        glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma, "
        If chkPorUG.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora, "
        End If

        ' Option 1 takes debits minus credits, and every other option takes the view's stored
        ' vlSaldo.
        If optOpcao(1).Value Then
            glbSQL = glbSQL & " SUM(vlDebito - vlCredito) AS vlFixado "
        Else
            glbSQL = glbSQL & " SUM(vlSaldo) AS vlFixado "
        End If

        ' Deb and Cred are selected only for options 2 and 3, which never take the UNION branch,
        ' so the two UNION halves keep equal column counts. The print loop reads Cred and Deb only
        ' for these same options.
        If optOpcao(2).Value OrElse optOpcao(3).Value Then
            glbSQL = glbSQL & ", SUM(vlDebito) as Deb, SUM(vlCredito) as Cred"
        End If

        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
        ' WHERE 1 = 1 lets every later condition be appended starting with AND.
        glbSQL = glbSQL & " WHERE 1 = 1"
        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)
        ' Levels 3 and 4 cover three expense groups each, matching the cdNivel1 mapping above. Any
        ' other level filters on its single group code.
        If locNivel = 3 Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(1,2,3)"
        ElseIf locNivel = 4 Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(4,5,6)"
        Else
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & locNivel
        End If
        ' Each option limits the view to a different list of ledger accounts held in form fields.
        ' Option 1 combines the initial, additional and reduction lists, and option 6 uses the
        ' reserved list narrowed to movement types 740 and 741. Option 7 adds no account filter
        ' here because its text is rebuilt further down.
        If optOpcao(0).Value Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdcontacontabil IN (" & locCronogramaDesembolsoFixacaoInicial & ")"
        ElseIf optOpcao(1).Value Then
            glbSQL = glbSQL & " AND (DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoFixacaoInicial & ")"
            glbSQL = glbSQL & "   OR DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoAlteracaoAdicional & ")"
            glbSQL = glbSQL & "   OR DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoReducaoOrcamentaria & "))"
        ElseIf optOpcao(2).Value Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoDisponivel & ")"
        ElseIf optOpcao(3).Value Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoIndisponivel & ")"
        ElseIf optOpcao(4).Value Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoReservado & ")"
        ElseIf optOpcao(5).Value Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoEmpenhado & ")"
        ElseIf optOpcao(6).Value Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoReservado & ")"
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdTipoMovimentoCronograma IN (740,741)"
        End If

        If chkPorUG.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & locCdUG
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If cboGrupoDespesa.ListIndex <> 0 Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & If(cboGrupoDespesa.ListIndex = 8, 9, cboGrupoDespesa.ListIndex)
        End If

        If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & snpRelatorio("cdOrgao").Value
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & snpRelatorio("cdUnidade").Value
            End If
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & snpRelatorio("cdDepartamento").Value
            End If
        End If

        glbSQL = glbSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma, "
        glbSQL = glbSQL & " IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(1,2,3),3, IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(4,5,6),4,DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa)) "

        If chkPorUG.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora"
        End If
        ' Ascending month order is what the print loop relies on to break the row after month 6
        ' and to fill gaps between consecutive records.
        glbSQL = glbSQL & " ORDER BY dtMesCronograma"
        ' Option 7 discards the text built so far and rebuilds glbSQL as a UNION ALL of two parts
        ' from QuerySaldoDespesa. The first part is a fixed-budget total tagged as month 14, and
        ' the second gives amounts per movement month.
        If optOpcao(7).Value = True Then

            ' lCampaoOrgao supplies the same institutional columns to both SELECTs of the UNION
            ' ALL. When unit or department is not used, a literal 0 keeps the column present so
            ' both halves still match.
            lCampaoOrgao = " "

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                lCampaoOrgao = " cdOrgao, "
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    lCampaoOrgao = lCampaoOrgao & " cdUnidade, "
                Else
                    lCampaoOrgao = lCampaoOrgao & " 0 As cdUnidade, "
                End If

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                    lCampaoOrgao = lCampaoOrgao & " cdDepartamento, "
                Else
                    lCampaoOrgao = lCampaoOrgao & " 0 As cdDepartamento, "
                End If
            End If

            'SQL - Dotação Inicial
            glbSQL = "SELECT " & lCampaoOrgao

            ' optListar chooses the listing key: the level code for option 0, fonte and aplicação
            ' for options 1 and 2, or fonte alone for option 3. Option 4 adds no key column to the
            ' SELECT and is grouped by unidade gestora instead.
            If optListar(0).Value = True Then
                glbSQL = glbSQL & " cdCategoriaNivel1 AS cdNivel1,"
            ElseIf optListar(1).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
            ElseIf optListar(2).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
            ElseIf optListar(3).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, "
            End If

            glbSQL = glbSQL & " 14 AS dtMesCronograma, "
            If chkPorUG.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & " cdUnidadeGestora AS cdUG, "
            End If
            ' This fixed budget is vlOrcado minus vlEstornoOrcado over the selected date range,
            ' not a cumulative total as in the other options.
            glbSQL = glbSQL & " SUM(vlOrcado - vlEstornoOrcado) AS vlFixado "
            glbSQL = glbSQL & " FROM QuerySaldoDespesa"

            ' Finds the last valid day of the final month by testing days 31 down to 28 in the
            ' movement year. For month 2 of a non-leap year, days 31, 30 and 29 fail, and the loop
            ' exits at 28.
            For locUltimoDia = 31 To 28 Step -1
                If VB6Methods.IsDate6(VB6Methods.Format6(locUltimoDia, "00", 0, 0) & "/" & VB6Methods.Format6(Val(mskdtMesFinal.Text), "00", 0, 0) & "/" & Year(VariaveisGlobais.glbDtMovimento)) Then Exit For
            Next locUltimoDia

            ' The range runs from day 1 of the initial month to the day found above, written as
            ' #MM/DD/YYYY# date literals. The second SELECT reuses the same bounds.
            glbSQL = glbSQL & " WHERE dtMovimento BETWEEN " & _
                     "#" & VB6Methods.Format6(mskdtMesInicial.Text & "/" & "01" & "/" & Year(VariaveisGlobais.glbDtMovimento), "MM/DD/YYYY", 0, 0) & "#" & _
                     " AND " & _
                     "#" & VB6Methods.Format6(mskdtMesFinal.Text & "/" & locUltimoDia & "/" & Year(VariaveisGlobais.glbDtMovimento), "MM/DD/YYYY", 0, 0) & "#"
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' A code equal to locTodasFonteRecurso or locTodosCodigosAplicacao means all codes, so
            ' no filter is added.
            If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If
            If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                glbSQL = glbSQL & " AND cdAplicacao = " & Val(mskcdAplicacao.Text)
            End If

            If cboGrupoDespesa.ListIndex <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & If(cboGrupoDespesa.ListIndex = 8, 9, cboGrupoDespesa.ListIndex)
            End If

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                ' Organ, unit and department codes of 0 or 99 add no filter. Here the values come
                ' from the typed fields, not from snpRelatorio as in the other options.
                If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdOrgao = " & Val(mskCdOrgao.Text)
                End If
                If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskCdUnidade.Text)
                End If
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If

            End If

            ' The same level rule as the month query applies: level 3 takes groups 1 to 3, level 4
            ' takes groups 4 to 6, and any other level takes its own group.
            If locNivel = 3 Then
                glbSQL = glbSQL & " AND QuerySaldoDespesa.cdCategoriaNivel2 IN(1,2,3)"
            ElseIf locNivel = 4 Then
                glbSQL = glbSQL & " AND QuerySaldoDespesa.cdCategoriaNivel2 IN(4,5,6)"
            Else
                glbSQL = glbSQL & " AND QuerySaldoDespesa.cdCategoriaNivel2 = " & locNivel
            End If

            ' GROUP BY repeats the key columns chosen for the SELECT. Option 4 groups by unidade
            ' gestora here, so that column is not appended a second time further down.
            glbSQL = glbSQL & " GROUP BY "
            If optListar(0).Value = True Then
                glbSQL = glbSQL & " cdCategoriaNivel1"
            ElseIf optListar(1).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao"
            ElseIf optListar(2).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao"
            ElseIf optListar(3).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso"
            ElseIf optListar(4).Value = True Then
                glbSQL = glbSQL & " cdUnidadeGestora"
            End If

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & ", cdOrgao "
                If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & ", cdUnidade "
                End If
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & ", cdDepartamento "
                End If
            End If

            If chkPorUG.Value = CheckBoxConstants.vbChecked And Not optListar(4).Value Then
                glbSQL = glbSQL & ", cdUnidadeGestora"
            End If

            ' HAVING drops keys whose net budget is zero, so these produce no row in the result.
            glbSQL = glbSQL & " HAVING SUM(vlOrcado - vlEstornoOrcado) <> 0"

            ' The second half gives the same net amounts per movement date, reported as
            ' Month(dtMovimento) so they fall into the month columns.
            glbSQL = glbSQL & " UNION ALL SELECT " & lCampaoOrgao

            If optListar(0).Value = True Then
                ' The level key is mapped as in the month query: groups 1 to 3 become 3 and groups
                ' 4 to 6 become 4.
                glbSQL = glbSQL & " IIF(cdCategoriaNivel2 IN(1,2,3),3, IIF(cdCategoriaNivel2 IN(4,5,6),4,cdCategoriaNivel2)) AS cdNivel1, "
            ElseIf optListar(1).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
            ElseIf optListar(2).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
            ElseIf optListar(3).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, "
            End If

            glbSQL = glbSQL & " Month(dtMovimento) As dtMesCronograma, "
            If chkPorUG.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & " cdUnidadeGestora AS cdUG, "
            End If

            glbSQL = glbSQL & " SUM(vlOrcado - vlEstornoOrcado) AS vlFixado "
            glbSQL = glbSQL & " FROM QuerySaldoDespesa "

            glbSQL = glbSQL & " WHERE dtMovimento BETWEEN " & _
                     "#" & VB6Methods.Format6(mskdtMesInicial.Text & "/" & "01" & "/" & Year(VariaveisGlobais.glbDtMovimento), "MM/DD/YYYY", 0, 0) & "#" & _
                     " AND " & _
                     "#" & VB6Methods.Format6(mskdtMesFinal.Text & "/" & locUltimoDia & "/" & Year(VariaveisGlobais.glbDtMovimento), "MM/DD/YYYY", 0, 0) & "#"

            glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If
            If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                glbSQL = glbSQL & " AND cdAplicacao = " & Val(mskcdAplicacao.Text)
            End If
            If cboGrupoDespesa.ListIndex <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & If(cboGrupoDespesa.ListIndex = 8, 9, cboGrupoDespesa.ListIndex)

            End If

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdOrgao = " & Val(mskCdOrgao.Text)
                End If
                If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskCdUnidade.Text)
                End If
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And _
                    Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If

            End If

            If locNivel = 3 Then
                glbSQL = glbSQL & " AND QuerySaldoDespesa.cdCategoriaNivel2 IN(1,2,3)"
            ElseIf locNivel = 4 Then
                glbSQL = glbSQL & " AND QuerySaldoDespesa.cdCategoriaNivel2 IN(4,5,6)"
            Else
                glbSQL = glbSQL & " AND QuerySaldoDespesa.cdCategoriaNivel2 = " & locNivel
            End If

            ' Grouping is by movement date and then by the listing key. The institutional and unit
            ' columns are added under the same conditions as in the first half.
            glbSQL = glbSQL & " GROUP BY dtMovimento, "
            If optListar(0).Value = True Then
                glbSQL = glbSQL & " IIF(cdCategoriaNivel2 IN(1,2,3),3, IIF(cdCategoriaNivel2 IN(4,5,6),4,cdCategoriaNivel2)) "
            ElseIf optListar(1).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao"
            ElseIf optListar(2).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao"
            ElseIf optListar(3).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso "
            ElseIf optListar(4).Value = True Then
                glbSQL = glbSQL & " cdUnidadeGestora "
            End If

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & ", cdOrgao "
                If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & ", cdUnidade "
                End If
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & ", cdDepartamento "
                End If

            End If

            If chkPorUG.Value = CheckBoxConstants.vbChecked And Not optListar(4).Value Then
                glbSQL = glbSQL & ", cdUnidadeGestora"
            End If

            glbSQL = glbSQL & " HAVING SUM(vlOrcado - vlEstornoOrcado) <> 0"

            ' The final ordering puts the unit, institutional codes and listing key before the
            ' month. Each key's months therefore arrive in ascending order, followed by its
            ' month-14 row.
            glbSQL = glbSQL & " ORDER BY "
            If chkPorUG.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & " cdUG, "
            End If
            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                glbSQL = glbSQL & " cdOrgao, "
                If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " cdUnidade, "
                End If
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " cdDepartamento, "
                End If
            End If
            If optListar(0).Value = True Then
                glbSQL = glbSQL & " cdNivel1,"
            ElseIf optListar(1).Value = True Then
                If optOpcao(0).Value = True Or optOpcao(1).Value = True Then
                    glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
                Else
                    glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
                End If
            ElseIf optListar(2).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
            ElseIf optListar(3).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, "
            End If

            glbSQL = glbSQL & " dtMesCronograma" 'Fim SQL - Janeiro a Dezembro
        End If
        ' supConsultaSQL runs the text on glbDatabaseMvtoODBC and fills rst. Nothing is printed
        ' for this level when it returns False.
        If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rst) Then
            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked And locTotalLinhas >= 38 Then
                locTotalLinhas += 10
                VerificaSaltoPagina()
            End If

            ' Only levels 3 and 4 get a caption in column 1. The caption cells of the two rows are
            ' then merged across columns 1 and 2.
            If locNivel = 3 Then
                supXLSImprimeCelula("Despesas Correntes", locLinhaXLS, 1, "E", locFonte, XL_ESTILO.XL_ESTILO_PRETO, , _
                enuIndiceCores.XL_CORPADRAO_AUTO, enuIndiceCores.XL_CORPADRAO_AUTO, "C", 0)
            ElseIf locNivel = 4 Then
                supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 1, "E", locFonte, XL_ESTILO.XL_ESTILO_PRETO, , _
                enuIndiceCores.XL_CORPADRAO_AUTO, enuIndiceCores.XL_CORPADRAO_AUTO, "C", 0)
            End If
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2, 0)

            ' Starting locMesAnterior at the first record's month means option 2 fills no months
            ' before that record. Option 3 keeps 0, so its gap fill begins at month 1.
            If Not optOpcao(3).Value And Not rst.EOF Then
                locMesAnterior = rst("dtMesCronograma").Value
            End If

            Do Until rst.EOF
                ' Moves to the second row when the months jump from below 7 to 7 or later and no
                ' month-6 record has broken the line yet. lOk records that the break was made, so
                ' it happens only once per level.
                If locMesAnterior < 7 And rst("dtMesCronograma").Value >= 7 And lOk = False Then
                    supXLSPulaLinha(1, locLinhaXLS)
                    lOk = True

                    If optListar(1).Value = True Or optListar(2).Value = True Then
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    ElseIf chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    End If
                ElseIf rst("dtMesCronograma").Value = 14 And lOk = False Then
                    supXLSPulaLinha(1, locLinhaXLS)
                    locTotalLinhas += 1
                    lOk = True
                End If
                ' Option 3 does not copy the record's month into locMesAnterior here; its cursor
                ' moves only inside the gap fill below.
                If Not optOpcao(3).Value Then
                    locMesAnterior = rst("dtMesCronograma").Value
                End If
                ' Months 1 to 6 map to column month + 2 on the first row, and later months map to
                ' month - 4. So month 1 is column 3, month 6 is column 8, month 7 is column 3 on
                ' the second row, month 12 is column 8, month 13 is column 9 and month 14 is
                ' column 10.
                Select Case rst("dtMesCronograma").Value
                    Case 1, 2, 3, 4, 5, 6
                        locPosicao = rst("dtMesCronograma").Value + 2
                    Case Else '7,8,9,10,11,12,13
                        locPosicao = rst("dtMesCronograma").Value - 4
                End Select
                locMesControle = rst("dtMesCronograma").Value
                ' Options 2 and 3 print a running balance instead of the month's own value. Months
                ' missing between two records are filled with the balance reached so far, in
                ' normal style.
                If optOpcao(2).Value Or optOpcao(3).Value Then
                    ' Example: with a previous month of 2 and a current month of 5, months 3 and 4
                    ' are filled at columns 5 and 6. locPosicao then becomes 6 + 1 = 7, which is
                    ' the column of month 5.
                    If rst("dtMesCronograma").Value > locMesAnterior + 1 Then
                        locMesAnterior += 1
                        Do Until locMesAnterior = locMesControle

                            Select Case locMesAnterior
                                Case 1, 2, 3, 4, 5, 6
                                    locPosicao = locMesAnterior + 2
                                Case Else '7,8,9,10,11,12,13
                                    locPosicao = locMesAnterior - 4
                            End Select
                            supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, XL_ESTILO.XL_ESTILO_NORMAL, , _
                            enuIndiceCores.XL_CORPADRAO_AUTO, enuIndiceCores.XL_CORPADRAO_AUTO, "C", 3)

                            ' Filled months are also added into the per-month array
                            ' locvlTotalFonte, except when listing by level (optListar 0).
                            If Not optListar(0).Value = True Then
                                locvlTotalFonte(locMesAnterior) += locVlCalculo
                            End If
                            ' Reaching month 6 inside the fill ends the first row, the same as a
                            ' real month-6 record does.
                            If locMesAnterior = 6 Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                If optListar(1).Value = True Or optListar(2).Value = True Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                ElseIf chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If
                            End If
                            locMesAnterior += 1
                        Loop
                        locPosicao += 1
                    End If
                    ' The running balance adds this record's credits minus debits, so the bold
                    ' cell shows the accumulated total rather than the month's own movement.
                    locVlCalculo += rst("Cred").Value - rst("Deb").Value
                    supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, XL_ESTILO.XL_ESTILO_PRETO, , _
                    enuIndiceCores.XL_CORPADRAO_AUTO, enuIndiceCores.XL_CORPADRAO_AUTO, , 3)
                Else
                    supXLSImprimeCelula(rst("vlFixado"), locLinhaXLS, locPosicao, "D", locFonte, XL_ESTILO.XL_ESTILO_PRETO, , _
                    enuIndiceCores.XL_CORPADRAO_AUTO, enuIndiceCores.XL_CORPADRAO_AUTO, , 3)
                End If

                ' The row total takes only months 1 to 12, so the month-14 fixed amount and month
                ' 13 are shown but not added.
                If rst("dtMesCronograma").Value < 13 Then
                    locvlTotal += rst("vlFixado").Value
                End If

                ' After month 6 the next month goes to the second row. Setting lOk stops the jump
                ' test above from skipping a second line.
                If rst("dtMesCronograma").Value = 6 Then
                    supXLSPulaLinha(1, locLinhaXLS)
                    lOk = True

                    If optListar(1).Value = True Or optListar(2).Value = True Then
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    ElseIf chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    End If
                End If

                rst.MoveNext()
            Loop
            rst.Close()

            If optListar(0).Value = True And optOpcao(5).Value And locMesControle = 6 Then
                LocControle = 1
            End If

            ' Months after the last record, up to 12, are filled with locVlCalculo in normal
            ' style; this is the running balance for options 2 and 3 and 0 for the others. For
            ' example, a last month of 4 fills months 5 and 6 on the first row, breaks the row at
            ' 6 and fills months 7 to 12 in columns 3 to 8. A last month of 12 or 14 fills
            ' nothing.
            If locMesControle < 6 Or locMesControle < 12 Then
                locMesAnterior = locMesControle + 1
                ' Starting past month 6 means the row break has already been made, so LocControle
                ' 2 suppresses another break.
                If locMesAnterior > 6 Then
                    LocControle = 2
                End If
                Do Until locMesAnterior = 13
                    Select Case locMesAnterior
                        Case 1, 2, 3, 4, 5, 6
                            LocControle = 1
                            locPosicao = locMesAnterior + 2
                        Case Else '7,8,9,10,11,12,13
                            ' A break is made here only while LocControle is still 0, that is,
                            ' when this fill has not passed through months 1 to 6 and no earlier
                            ' step set a value. Passing through those months sets LocControle to
                            ' 1, because the break then happens at month 6 below.
                            If LocControle = 0 Or locMesAnterior < 6 Then 'Controle p/Indicar que naum foi criado a celula
                                supXLSPulaLinha(1, locLinhaXLS)
                                lOk = True
                                If optListar(1).Value = True Or optListar(2).Value = True Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                ElseIf chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If
                            End If
                            LocControle = 2
                            locPosicao = locMesAnterior - 4
                    End Select
                    supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, XL_ESTILO.XL_ESTILO_NORMAL, , _
                    enuIndiceCores.XL_CORPADRAO_AUTO, enuIndiceCores.XL_CORPADRAO_AUTO, "C", 3)

                    If locMesAnterior = 6 Then
                        supXLSPulaLinha(1, locLinhaXLS)
                        If optListar(1).Value = True Or optListar(2).Value = True Then
                            locTotalLinhas += 1
                            lOk = True
                            VerificaSaltoPagina()
                        ElseIf chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If
                    locMesAnterior += 1
                Loop
            End If

            ' The balance and month cursor are cleared after use, so the next level's running
            ' balance starts from zero.
            locVlCalculo = 0
            locMesAnterior = 0

            ' The row total goes in column 9 of the second row, after months 7 to 12.
            supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, XL_ESTILO.XL_ESTILO_PRETO, , _
            enuIndiceCores.XL_CORPADRAO_AUTO, enuIndiceCores.XL_CORPADRAO_AUTO, , 3)
            supXLSPulaLinha(1, locLinhaXLS)
            ' As with every row break above, line counting for page breaks is kept only when
            ' listing by fonte and aplicação (optListar 1 or 2) or with institutional
            ' classification.
            If optListar(1).Value = True Or optListar(2).Value = True Then
                locTotalLinhas += 1
                VerificaSaltoPagina()
            ElseIf chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                locTotalLinhas += 1
                VerificaSaltoPagina()
            End If
            ' Borders frame the two rows just written, from locLinhaXLS - 2 to locLinhaXLS - 1 and
            ' across to locTotalCelulas. The inner block starts at column 3 for listing options 1
            ' and the fallback case, and at column 2 for options 0, 2, 3 and 4.
            If optListar(1).Value = True Then
                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1, , 0, , , , )

                supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0, , , 1, 1, , , )
            ElseIf optListar(0).Value = True Or optListar(2).Value = True Or optListar(3).Value = True Or optListar(4).Value = True Then
                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, -4138, , 0, , , , )
                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, 0, , , 1, -4138, , , )
            Else
                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, -4138, , 0, , , , )
                supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0, , , 1, -4138, , , )
            End If
        End If
    End Sub
End Class
