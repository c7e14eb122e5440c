' Writes the column-heading row of a spreadsheet report, choosing its layout from two pieces of
' form state: locResumo picks summary or detail mode, and whichever optOpcao option is set picks
' the column set. Each heading row follows the same sequence: print the captions at row
' locLinhaXLS in locFonte, draw borders, fill the used columns with light gray, then call
' supXLSPulaLinha with locLinhaXLS. Most branches also add one to the separate counter
' locLinhaAtualXLS. Summary mode then adds a RESUMO banner, and detail mode may add a Unidade
' Gestora row. Both extra rows span columns 1 through locColunaFinal.
Imports SULibrary
Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Reads locResumo, optOpcao, locLinhaXLS, locColunaFinal, locFonte and locCdUG from the form,
    ''' so these must be set before the call. If no optOpcao option is set, no column headings are
    ''' written, but the trailing banner or Unidade Gestora row can still be written.
    ''' </summary>
    Private Sub subImprimeCabecalho()

        ' In summary mode there is no Grupo de Despesa column. Options 0 to 2 merge columns 1 and
        ' 2 so the Fonte de Recursos caption spans both.
        If locResumo Then

            If optOpcao(0).Value = True Then

                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                ' After this merge, the application-code heading starts at column 3. That makes
                ' option 0 five columns wide (1 to 5).
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 3, "C", locFonte)
                supXLSImprimeCelula("Valor", locLinhaXLS, 4, "C", locFonte)
                supXLSImprimeCelula("Soma", locLinhaXLS, 5, "C", locFonte)

                ' Borders are drawn in two passes. The first draws the outer sides with no inner
                ' lines, and the second adds the top and bottom edges plus the vertical separators
                ' between cells.
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.bdkLaterais, 0, 0, XL_BORDAINTERNA.bdkNenhuma)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.bdkSuperiorInferior, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, enuIndiceCores.CinzaClaro)

                ' locLinhaXLS is passed here, and the same variable is used again for the RESUMO
                ' banner below.
                supXLSPulaLinha(, locLinhaXLS)
                locLinhaAtualXLS += 1

            ElseIf optOpcao(1).Value = True Then

                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 3, "C", locFonte)
                ' Option 1 also merges columns 3 and 4 under the application-code heading. Valor
                ' and Soma therefore land in columns 5 and 6, making this layout six columns wide.
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)

                supXLSImprimeCelula("Valor", locLinhaXLS, 5, "C", locFonte)
                supXLSImprimeCelula("Soma", locLinhaXLS, 6, "C", locFonte)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.bdkLaterais, 0, 0, XL_BORDAINTERNA.bdkNenhuma)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.bdkSuperiorInferior, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, enuIndiceCores.CinzaClaro)

                supXLSPulaLinha(, locLinhaXLS)
                locLinhaAtualXLS += 1

            ElseIf optOpcao(2).Value = True Then

                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 3, "C", locFonte)
                supXLSImprimeCelula("Orçado", locLinhaXLS, 4, "C", locFonte)
                supXLSImprimeCelula("Liberado", locLinhaXLS, 5, "C", locFonte)
                supXLSImprimeCelula("A Liberar", locLinhaXLS, 6, "C", locFonte)

                ' Options 2 and 3 draw every edge in a single bdkTodas pass instead of the
                ' two-pass border used by options 0 and 1.
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, enuIndiceCores.CinzaClaro)

                supXLSPulaLinha(, locLinhaXLS)

            ElseIf optOpcao(3).Value = True Then

                ' Option 3 merges nothing, so its captions and positions match the detail-mode
                ' option 3 header exactly.
                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 2, "C", locFonte)
                supXLSImprimeCelula("Grupo de Despesa", locLinhaXLS, 3, "C", locFonte)
                supXLSImprimeCelula("Empenhado", locLinhaXLS, 4, "C", locFonte)
                supXLSImprimeCelula("Reservado", locLinhaXLS, 5, "C", locFonte)
                supXLSImprimeCelula("Disponível", locLinhaXLS, 6, "C", locFonte)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, enuIndiceCores.CinzaClaro)

                supXLSPulaLinha(, locLinhaXLS)

            End If

            ' Written after whichever heading row was chosen. The caption goes into column 2, and
            ' the merge covers columns 1 through locColunaFinal.
            supXLSImprimeCelula("RESUMO", locLinhaXLS, 2, "C", locFonte)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locColunaFinal)
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
            supXLSPulaLinha(, locLinhaXLS)

        Else

            ' In detail mode every option puts Grupo de Despesa in column 3, and nothing is
            ' merged. Option 0 is five columns wide, and options 1 to 3 are six columns wide.
            If optOpcao(0).Value = True Then

                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 2, "C", locFonte)
                supXLSImprimeCelula("Grupo de Despesa", locLinhaXLS, 3, "C", locFonte)
                supXLSImprimeCelula("Valor", locLinhaXLS, 4, "C", locFonte)
                supXLSImprimeCelula("Soma", locLinhaXLS, 5, "C", locFonte)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, enuIndiceCores.CinzaClaro)

                supXLSPulaLinha(, locLinhaXLS)
                locLinhaAtualXLS += 1

            ElseIf optOpcao(1).Value = True Then

                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 2, "C", locFonte)
                supXLSImprimeCelula("Grupo de Despesa", locLinhaXLS, 3, "C", locFonte)
                ' Only option 1 has the Mês column, which pushes Valor and Soma to columns 5 and
                ' 6.
                supXLSImprimeCelula("Mês", locLinhaXLS, 4, "C", locFonte)
                supXLSImprimeCelula("Valor", locLinhaXLS, 5, "C", locFonte)
                supXLSImprimeCelula("Soma", locLinhaXLS, 6, "C", locFonte)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, enuIndiceCores.CinzaClaro)

                supXLSPulaLinha(, locLinhaXLS)
                locLinhaAtualXLS += 1

            ElseIf optOpcao(2).Value = True Then

                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 2, "C", locFonte)
                supXLSImprimeCelula("Grupo de Despesa", locLinhaXLS, 3, "C", locFonte)
                supXLSImprimeCelula("Orçado", locLinhaXLS, 4, "C", locFonte)
                supXLSImprimeCelula("Liberado", locLinhaXLS, 5, "C", locFonte)
                supXLSImprimeCelula("A Liberar", locLinhaXLS, 6, "C", locFonte)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, enuIndiceCores.CinzaClaro)

                supXLSPulaLinha(, locLinhaXLS)
                locLinhaAtualXLS += 1

            ElseIf optOpcao(3).Value = True Then

                supXLSImprimeCelula("Fonte de Recursos", locLinhaXLS, 1, "C", locFonte)
                supXLSImprimeCelula(funDsTituloCodigoAplicacao, locLinhaXLS, 2, "C", locFonte)
                supXLSImprimeCelula("Grupo de Despesa", locLinhaXLS, 3, "C", locFonte)
                supXLSImprimeCelula("Empenhado", locLinhaXLS, 4, "C", locFonte)
                supXLSImprimeCelula("Reservado", locLinhaXLS, 5, "C", locFonte)
                supXLSImprimeCelula("Disponível", locLinhaXLS, 6, "C", locFonte)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, enuIndiceCores.CinzaClaro)

                supXLSPulaLinha(, locLinhaXLS)
                locLinhaAtualXLS += 1

            End If

            ' Val returns 0 for empty or non-numeric text, so a blank mskcdUG passes the
            ' below-9000 test. Traces with chkClassifInstitucional unchecked and chkPorUG
            ' unchecked: "0120" gives 120, so the row is printed; "9001" gives 9001, so the row is
            ' skipped. When chkPorUG is checked, the code value is not considered. When
            ' chkClassifInstitucional is checked, the row is never written.
            If chkClassifInstitucional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked And (chkPorUG.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Or Val(mskcdUG.Text) < 9000) Then
                ' The caption is the fixed label followed by whatever funBuscaUG returns for
                ' locCdUG. It is printed with alignment code "E" rather than the "C" used for the
                ' column headings.
                supXLSImprimeCelula("Unidade Gestora: " & funBuscaUG(locCdUG, False, ""), locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locColunaFinal)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.bdkTodas, 0, 0, XL_BORDAINTERNA.bdkVerticalInterna)
                supXLSPulaLinha(, locLinhaXLS)
                locLinhaAtualXLS += 1
            End If

        End If

    End Sub

End Class
