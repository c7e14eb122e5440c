' Writes the closing total row of the summarised PPA/LDO spreadsheet at the current sheet row
' glfLinhaXLS. The label, the width of its merged cell and the columns that get the yearly totals
' glfTotalAno1 to glfTotalAno4 depend on glbIdModulo, locCheckouImprimeLDO, the resources-origin
' checkbox and which of glfdtAno1 to glfdtAno4 equals the reference date text. The totals must be
' accumulated and the detail rows written before the call, since the grid border reaches the row
' just above. Afterwards glfTotalPPA is cleared, while the yearly totals keep their values.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULibrary
Imports CPDominio = GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Dominio.Enum
Imports PL = GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmProgResumidoPPA
	Inherits SUControls.SUForm


	''' <summary>
	''' In the multi-year layouts, year n goes in column 4 + n, so year 1 is in 5 and year 4 is in
	''' 8. The single-year layouts put their one yearly total in column 8.
	''' </summary>
	Private Sub subImprimeTotal()
        ' The label depends only on the module. Module "PLLDO" gets the LDO wording and every
        ' other module gets the PPA wording. It always goes in column 1.
        supXLSImprimeCelula(If(modConstantesGerais.glbIdModulo = "PLLDO", "TOTAL DA LDO", "TOTAL DO PPA"), glfLinhaXLS, 1, "E", 8, XL_ESTILO.xlNegrito, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlTexto)
        If (locCheckouImprimeLDO = True OrElse modConstantesGerais.glbIdModulo = "") Then
            ' The merge grows by one column for each later reference year, so it ends just before
            ' that year's total. For example, a reference equal to glfdtAno2 merges columns 1 to
            ' 5, and the totals then go to 6, 7 and 8. If the text matches none of the four years,
            ' nothing is merged.
            If (modConstantesGerais.glbIdModulo = "PLLDO" AndAlso locCheckouImprimeLDO = True) Then
                Select Case mskDtReferencia.Text
                    Case glfdtAno1
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4)
                    Case glfdtAno2
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
                    Case glfdtAno3
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
                    Case glfdtAno4
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                End Select
            Else
                ' Module "" merges columns 1 to 4, leaving 5 to 8 for the four years. Any other
                ' module reaching here has locCheckouImprimeLDO set and merges 1 to 5.
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 4, 5))
            End If
        Else
            ' LDO printing is off and the module is not empty, so the label spans 1 to 7 and only
            ' column 8 is left for the single total.
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
        End If
        If chkImprimirOrigemRecursos.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            If modConstantesGerais.glbIdModulo = "" Then
                ' Inside this branch glbIdModulo is "", so these conditional columns resolve to 5,
                ' 6 and 7.
                supXLSImprimeCelula(glfTotalAno1, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 5, 6), "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                supXLSImprimeCelula(glfTotalAno2, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 6, 7), "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                supXLSImprimeCelula(glfTotalAno3, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 7, 8), "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)

                If modConstantesGerais.glbIdModulo = "" Then
                    supXLSImprimeCelula(glfTotalAno4, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                End If
            Else
                ' Prints the reference year and each later year, matching the merge widths chosen
                ' above.
                If locCheckouImprimeLDO Then
                    Select Case mskDtReferencia.Text
                        Case glfdtAno1
                            supXLSImprimeCelula(glfTotalAno1, glfLinhaXLS, 5, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                            supXLSImprimeCelula(glfTotalAno2, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                            supXLSImprimeCelula(glfTotalAno3, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                            supXLSImprimeCelula(glfTotalAno4, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                        Case glfdtAno2
                            supXLSImprimeCelula(glfTotalAno2, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                            supXLSImprimeCelula(glfTotalAno3, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                            supXLSImprimeCelula(glfTotalAno4, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                        Case glfdtAno3
                            supXLSImprimeCelula(glfTotalAno3, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                            supXLSImprimeCelula(glfTotalAno4, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                        Case glfdtAno4
                            supXLSImprimeCelula(glfTotalAno4, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                    End Select
                Else
                    ' Prints only the reference year's total, always in column 8. If the reference
                    ' text matches no year, that column stays empty.
                    Select Case mskDtReferencia.Text
                        Case glfdtAno1
                            supXLSImprimeCelula(glfTotalAno1, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                        Case glfdtAno2
                            supXLSImprimeCelula(glfTotalAno2, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                        Case glfdtAno3
                            supXLSImprimeCelula(glfTotalAno3, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                        Case glfdtAno4
                            supXLSImprimeCelula(glfTotalAno4, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                    End Select
                End If
            End If

            ' Columns 2 to 4 are written empty but with the same size, style, colours and number
            ' format as the total cells.
            supXLSImprimeCelula("", glfLinhaXLS, 2, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
            supXLSImprimeCelula("", glfLinhaXLS, 3, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
            supXLSImprimeCelula("", glfLinhaXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
            ' The whole-plan total goes in locColunaFinal, a value set outside this routine, which
            ' also bounds both border ranges below.
            supXLSImprimeCelula(glfTotalPPA, glfLinhaXLS, locColunaFinal, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.xlNormal, 2, 0, XL_BORDAINTERNA.xlInternaNenhuma, 2, 0)
            ' The grid starts at row 3 when no filter fields were used, otherwise at 5 plus their
            ' count. For example, 2 filter fields start it at row 7. It stops at glfLinhaXLS - 1,
            ' so the total row keeps only the outer border from the line above.
            supXLSPoeBordas(If(objFiltro.CamposUtilizadosNoFiltro.Count = 0, 3, 2 + objFiltro.CamposUtilizadosNoFiltro.Count + 3), 1, glfLinhaXLS - 1, locColunaFinal, XL_BORDAEXTERNA.xlNormal, 2, 0, XL_BORDAINTERNA.xlInternaTodas, 2, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
        Else
            ' With the checkbox ticked and LDO printing on (or an empty module), all four years
            ' are printed whatever the reference date is.
            If (locCheckouImprimeLDO = True OrElse modConstantesGerais.glbIdModulo = "") Then
                supXLSImprimeCelula("", glfLinhaXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                supXLSImprimeCelula(glfTotalAno1, glfLinhaXLS, 5, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                supXLSImprimeCelula(glfTotalAno2, glfLinhaXLS, 6, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                supXLSImprimeCelula(glfTotalAno3, glfLinhaXLS, 7, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                supXLSImprimeCelula(glfTotalAno4, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
            Else
                ' Otherwise only the first year's total is printed, in column 8. Unlike the
                ' unticked case, the reference date plays no part here.
                supXLSImprimeCelula("", glfLinhaXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
                supXLSImprimeCelula(glfTotalAno1, glfLinhaXLS, 8, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)
            End If
            ' The same PPA total column and the same two border passes as the unticked branch
            ' follow, so both layouts close identically.
            supXLSImprimeCelula(glfTotalPPA, glfLinhaXLS, locColunaFinal, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.icBranco, enuIndiceCores.icPreto, "", XL_FORMATO.xlNumero2)

            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.xlNormal, 2, 0, XL_BORDAINTERNA.xlInternaNenhuma, 2, 0)
            supXLSPoeBordas(If(objFiltro.CamposUtilizadosNoFiltro.Count = 0, 3, 2 + objFiltro.CamposUtilizadosNoFiltro.Count + 3), 1, glfLinhaXLS - 1, locColunaFinal, XL_BORDAEXTERNA.xlNormal, 2, 0, XL_BORDAINTERNA.xlInternaTodas, 2, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
        End If


        ' Clears the plan total so that the next block accumulates from zero. glfTotalAno1 to
        ' glfTotalAno4 are not reset here.
        glfTotalPPA = 0
        If (glbRelatorioCancelado) Then Exit Sub
    End Sub


End Class
