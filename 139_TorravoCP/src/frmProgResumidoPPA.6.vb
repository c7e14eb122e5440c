' Writes the closing total rows of a grouping into the spreadsheet report of frmProgResumidoPPA.
' subImprimeTotalAgrupamento builds a container from locRelatorioContainer, using the condition
' passed in parWhere. It sums the per-year fields Ano1P to Ano4P and Ano1V to Ano4V and writes
' them with supXLSImprimeCelula at the row held in glfLinhaXLS. The column layout depends on
' glbIdModulo, locCheckouImprimeLDO and the reference year typed in mskDtReferencia. When
' chkImprimirOrigemRecursos is checked, two further bordered rows split the totals into the P and
' V fields.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    Private Sub subImprimeTotalAgrupamento(ByVal parWhere As String)
        Dim objTotal As New SULibrary.clsContainer

        ' Every figure written below is a field Sum over only the rows loaded here, so one
        ' container serves the combined row and both split rows.
        objTotal.LoadFromContainer(locRelatorioContainer, parWhere, False)

        If Me.chkImprimirOrigemRecursos.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The label goes in column 4 without a module and in column 7 with one, just left of
            ' the first value column of each layout (5 or 8).
            Call supXLSImprimeCelula("TOTAL", glfLinhaXLS, If(glbIdModulo = "", 4, 7), "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
        End If

        If glbIdModulo = "" Then
            ' Without a module, each year gets its P plus V sum in its own column, Ano1 in column
            ' 5 through Ano4 in column 8. Inside this branch the If tests are always true, so
            ' those columns are fixed. For example, Ano1P summing to 100 and Ano1V to 50 puts 150
            ' in column 5.
            Call supXLSImprimeCelula(objTotal.FieldByName("Ano1P").Sum + objTotal.FieldByName("Ano1V").Sum, glfLinhaXLS, If(glbIdModulo = "", 5, 6), "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            Call supXLSImprimeCelula(objTotal.FieldByName("Ano2P").Sum + objTotal.FieldByName("Ano2V").Sum, glfLinhaXLS, If(glbIdModulo = "", 6, 7), "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            Call supXLSImprimeCelula(objTotal.FieldByName("Ano3P").Sum + objTotal.FieldByName("Ano3V").Sum, glfLinhaXLS, If(glbIdModulo = "", 7, 8), "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            Call supXLSImprimeCelula(objTotal.FieldByName("Ano4P").Sum + objTotal.FieldByName("Ano4V").Sum, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
        Else
            ' With a module, all four years of both field groups collapse into one figure in
            ' column 8.
            Call supXLSImprimeCelula(objTotal.FieldByName("Ano1P").Sum + objTotal.FieldByName("Ano2P").Sum + objTotal.FieldByName("Ano3P").Sum + objTotal.FieldByName("Ano4P").Sum + objTotal.FieldByName("Ano1V").Sum + objTotal.FieldByName("Ano2V").Sum + objTotal.FieldByName("Ano3V").Sum + objTotal.FieldByName("Ano4V").Sum, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
        End If

        ' The combined grand total goes to the fixed column 9 in both layouts, whether or not the
        ' split rows follow.
        Call supXLSImprimeCelula(objTotal.FieldByName("Ano1P").Sum + objTotal.FieldByName("Ano2P").Sum + objTotal.FieldByName("Ano3P").Sum + objTotal.FieldByName("Ano4P").Sum + objTotal.FieldByName("Ano1V").Sum + objTotal.FieldByName("Ano2V").Sum + objTotal.FieldByName("Ano3V").Sum + objTotal.FieldByName("Ano4V").Sum, glfLinhaXLS, 9, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)

        If Me.chkImprimirOrigemRecursos.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The P totals are written on a separate row from the combined one.
            supXLSPulaLinha(1, glfLinhaXLS)

            Call supXLSImprimeCelula("TOTAL DOS RECURSOS PRÓPRIOS", glfLinhaXLS, If(glbIdModulo = "", 4, 7), "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)

            ' Merges the label cells from column 1 across to the column before the values. Under
            ' PLLDO with locCheckouImprimeLDO set, the end column follows the reference year: 4
            ' for glfdtAno1 up to 7 for glfdtAno4. If the text matches none of the four years,
            ' nothing is merged. Without a module the end column is 3; with any other module and
            ' locCheckouImprimeLDO it is 4; otherwise it is 6.
            If locCheckouImprimeLDO OrElse glbIdModulo = "" Then
                If glbIdModulo = "PLLDO" AndAlso locCheckouImprimeLDO Then
                    Select Case Me.mskDtReferencia.Text
                        Case glfdtAno1
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
                        Case glfdtAno2
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)
                        Case glfdtAno3
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, False)
                        Case glfdtAno4
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
                    End Select
                Else
                    Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(glbIdModulo = "", 3, 4), 0, False)
                End If
            Else
                Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, False)
            End If

            If locCheckouImprimeLDO OrElse glbIdModulo = "" Then
                ' The per-year P sums fill columns 5 to 8 under the same condition that chose a
                ' per-year merge above. Otherwise a single four-year P sum goes in column 8.
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano1P").Sum, glfLinhaXLS, 5, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano2P").Sum, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano3P").Sum, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano4P").Sum, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            Else
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano1P").Sum + objTotal.FieldByName("Ano2P").Sum + objTotal.FieldByName("Ano3P").Sum + objTotal.FieldByName("Ano4P").Sum, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            End If

            ' The P row total goes to locColunaFinal, not to the fixed column 9 used by the
            ' combined row.
            Call supXLSImprimeCelula(objTotal.FieldByName("Ano1P").Sum + objTotal.FieldByName("Ano2P").Sum + objTotal.FieldByName("Ano3P").Sum + objTotal.FieldByName("Ano4P").Sum, glfLinhaXLS, locColunaFinal, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            ' Outlines this single row with an outer border and horizontal inner lines.
            Call supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior Or XL_BORDAEXTERNA.Esquerda Or XL_BORDAEXTERNA.Direita, 2, 0, XL_BORDAINTERNA.Horizontal, 2, 0, enuIndiceCores.Nenhum, enuIndiceCores.Nenhum)
            ' Re-borders the whole block from its first row down to the row above the current one,
            ' with vertical and horizontal inner lines. The first row is 3 when there are no
            ' filter fields and the field count plus 5 otherwise, so two entries in
            ' objFiltro.CamposUtilizadosNoFiltro start the block at row 7.
            Call supXLSPoeBordas(If(objFiltro.CamposUtilizadosNoFiltro.Count = 0, 3, 2 + objFiltro.CamposUtilizadosNoFiltro.Count + 3), 1, glfLinhaXLS - 1, locColunaFinal, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior Or XL_BORDAEXTERNA.Esquerda Or XL_BORDAEXTERNA.Direita, 2, 0, XL_BORDAINTERNA.Vertical Or XL_BORDAINTERNA.Horizontal, 2, 0, enuIndiceCores.Nenhum, enuIndiceCores.Nenhum)

            supXLSPulaLinha(1, glfLinhaXLS)
            ' The V row repeats the P row's label placement and merge rules, so both rows line up
            ' under the same columns.
            Call supXLSImprimeCelula("TOTAL DOS RECURSOS VINCULADOS", glfLinhaXLS, If(glbIdModulo = "", 4, 7), "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)

            If locCheckouImprimeLDO OrElse glbIdModulo = "" Then
                If glbIdModulo = "PLLDO" AndAlso locCheckouImprimeLDO Then
                    Select Case Me.mskDtReferencia.Text
                        Case glfdtAno1
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
                        Case glfdtAno2
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)
                        Case glfdtAno3
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, False)
                        Case glfdtAno4
                            Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
                    End Select
                Else
                    Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(glbIdModulo = "", 3, 4), 0, False)
                End If
            Else
                Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, False)
            End If

            If locCheckouImprimeLDO OrElse glbIdModulo = "" Then
                ' Same columns as the P row: per-year V sums in columns 5 to 8, or their four-year
                ' total in column 8.
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano1V").Sum, glfLinhaXLS, 5, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano2V").Sum, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano3V").Sum, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano4V").Sum, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            Else
                Call supXLSImprimeCelula(objTotal.FieldByName("Ano1V").Sum + objTotal.FieldByName("Ano2V").Sum + objTotal.FieldByName("Ano3V").Sum + objTotal.FieldByName("Ano4V").Sum, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            End If

            ' The V row total also goes to locColunaFinal. The two border calls that follow repeat
            ' the outline and block re-border, now reaching down to include the P row.
            Call supXLSImprimeCelula(objTotal.FieldByName("Ano1V").Sum + objTotal.FieldByName("Ano2V").Sum + objTotal.FieldByName("Ano3V").Sum + objTotal.FieldByName("Ano4V").Sum, glfLinhaXLS, locColunaFinal, "D", 8, XL_ESTILO.xlsEstiloNenhum, "", enuIndiceCores.Nenhum, enuIndiceCores.Nenhum, "", XL_FORMATO.Monetario, "", False, 0)
            Call supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior Or XL_BORDAEXTERNA.Esquerda Or XL_BORDAEXTERNA.Direita, 2, 0, XL_BORDAINTERNA.Horizontal, 2, 0, enuIndiceCores.Nenhum, enuIndiceCores.Nenhum)
            Call supXLSPoeBordas(If(objFiltro.CamposUtilizadosNoFiltro.Count = 0, 3, 2 + objFiltro.CamposUtilizadosNoFiltro.Count + 3), 1, glfLinhaXLS - 1, locColunaFinal, XL_BORDAEXTERNA.Superior Or XL_BORDAEXTERNA.Inferior Or XL_BORDAEXTERNA.Esquerda Or XL_BORDAEXTERNA.Direita, 2, 0, XL_BORDAINTERNA.Vertical Or XL_BORDAINTERNA.Horizontal, 2, 0, enuIndiceCores.Nenhum, enuIndiceCores.Nenhum)

        End If

    End Sub

End Class
