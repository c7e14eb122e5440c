' Prints the subprogram line, the per-source total block and the grand total block of a monthly
' expense balance report. Each line is built column by column in the shared buffer locLinha with
' supMontaLinha, then written with supImprimeLinha. Which totals appear, and at which columns,
' depends on the optOpcao buttons. After a printed line, when glbSaltouPagina is set,
' ImprimeOrgaoUnidade is called so the block goes on under a fresh header. ImprimeTotalFonte also
' adds the per-source totals to locResumoFinal, one entry per call.
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio.Financeira.DespesaPublica
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.FolhaPagamento

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm



''' <summary>
''' Prints one line for the current snpSaldoDespesaMes row: the classification code at column 1,
''' then the subprogram name from column 19.
''' </summary>
Private Sub ImprimeSubprograma()

    ' The code width follows glbPortaria42. Under 1 the digits are 2+2+3, giving 7 characters;
    ' funcao 4, programa 12, subprograma 5 gives "0412005". Under 2 the digits are 2+3+4, giving 9
    ' characters: "040120005". With any other value no code is written, only the name.
    If glbPortaria42 = 1 Then
        supMontaLinha(locLinha, Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0), 7, "E", 1)
    ElseIf glbPortaria42 = 2 Then
        supMontaLinha(locLinha, Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0), 9, "E", 1)
    End If
    ' The name is cut to 113 characters starting at column 19, so the line reaches at most column
    ' 131.
    supMontaLinha(locLinha, Mid$(funBuscaSubPrograma(CInt(snpSaldoDespesaMes("cdSubprograma").Value), False, 0), 1, 113), 113, "E", 19)
    supImprimeLinha(locLinha, "")

    ' Checked after the line is written, so when that line started a new page the organ/unit
    ' header is printed before the next detail.
    If glbSaltouPagina Then
        ImprimeOrgaoUnidade()
    End If
End Sub

''' <summary>
''' Prints the "Total Fonte" label line and then the accumulated TotalFonte* values in a layout
''' chosen by the options. It then adds those values as one new locResumoFinal entry.
''' </summary>
Private Sub ImprimeTotalFonte()

    supMontaLinha(locLinha, "Total Fonte", 14, "E", 1)
    supImprimeLinha(locLinha, "")

    If glbSaltouPagina Then
        ImprimeOrgaoUnidade()
    End If

    ' There are three layouts. With neither option 1 nor 3 set and option 2 also clear, there are
    ' three lines of up to six columns. With option 2 set, there are two lines of four columns
    ' from column 58. With option 1 or 3 set, there is a four-column line and then three columns
    ' picked by option 1.
    If Not optOpcao(1).Value And Not optOpcao(3).Value Then
        If Not optOpcao(2).Value Then
            ' Columns are 18 characters wide and start 18 apart: 22, 40, 58, 76, 94, 112. They fit
            ' side by side, and the last ends at column 129.
            supMontaLinha(locLinha, Format6(TotalFonteCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 22)
            supMontaLinha(locLinha, Format6(TotalFonteCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
            supMontaLinha(locLinha, Format6(TotalFonteCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
            ' In this layout the reserve total sits in the fourth column, between Campo3 and
            ' Campo4.
            supMontaLinha(locLinha, Format6(TotalFonteReserva, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalFonteCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalFonteCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            ' The second and third lines start at column 40, leaving the first column's area blank
            ' beneath Campo1.
            supMontaLinha(locLinha, Format6(TotalFonteCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 40)
            supMontaLinha(locLinha, Format6(TotalFonteCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalFonteCampo8, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalFonteCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            ' Campo15 closes the second line here, not Campo14, which closes the third.
            supMontaLinha(locLinha, Format6(TotalFonteCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            supMontaLinha(locLinha, Format6(TotalFonteCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 40)
            supMontaLinha(locLinha, Format6(TotalFonteCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalFonteCampo12, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalFonteCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalFonteCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
        Else
            ' With option 2, the totals shift right to start at column 58. Campo8, Campo9, Campo11
            ' to Campo14 and the reserve are not printed in this layout.
            supMontaLinha(locLinha, Format6(TotalFonteCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalFonteCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalFonteCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalFonteCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            supMontaLinha(locLinha, Format6(TotalFonteCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalFonteCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalFonteCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalFonteCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
        End If
    Else

        ' With option 1 or 3, the first line is shared. Campo1, Campo6, Campo10 and Campo5 go in
        ' the four rightmost columns.
        supMontaLinha(locLinha, Format6(TotalFonteCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
        supMontaLinha(locLinha, Format6(TotalFonteCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 76)
        supMontaLinha(locLinha, Format6(TotalFonteCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 94)
        supMontaLinha(locLinha, Format6(TotalFonteCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeOrgaoUnidade()
        End If
        ' Option 1 shows Campo9, Campo13 and Campo14. Otherwise, which here means option 3, it
        ' shows Campo7, Campo11 and Campo14, all starting at column 76.
        If optOpcao(1).Value Then
            supMontaLinha(locLinha, Format6(TotalFonteCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalFonteCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalFonteCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
        Else
            supMontaLinha(locLinha, Format6(TotalFonteCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalFonteCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalFonteCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
        End If
        supImprimeLinha(locLinha, "")
    End If

    ' Each call increments locContador and resizes the array to that upper bound. Preserve keeps
    ' earlier entries, so this source's totals go into the last slot.
    locContador = locContador + 1
    ReDim Preserve locResumoFinal(locContador)

    ' nmOrgao receives the trimmed name of locFonteRecurso from funBuscaFonteRecurso, not an organ
    ' name.
    locResumoFinal(locContador).nmOrgao = Trim$(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""))
    ' Totals are stored as trimmed text from Str6, not as numbers. Any later use must convert them
    ' back.
    locResumoFinal(locContador).vlCampo1 = Trim$(Str6(TotalFonteCampo1))
    locResumoFinal(locContador).vlCampo2 = Trim$(Str6(TotalFonteCampo2))
    locResumoFinal(locContador).vlCampo3 = Trim$(Str6(TotalFonteCampo3))
    locResumoFinal(locContador).vlCampo4 = Trim$(Str6(TotalFonteCampo4))
    locResumoFinal(locContador).vlCampo5 = Trim$(Str6(TotalFonteCampo5))
    locResumoFinal(locContador).vlCampo6 = Trim$(Str6(TotalFonteCampo6))
    locResumoFinal(locContador).vlCampo7 = Trim$(Str6(TotalFonteCampo7))
    locResumoFinal(locContador).vlCampo8 = Trim$(Str6(TotalFonteCampo8))
    locResumoFinal(locContador).vlCampo9 = Trim$(Str6(TotalFonteCampo9))
    locResumoFinal(locContador).vlCampo10 = Trim$(Str6(TotalFonteCampo10))
    locResumoFinal(locContador).vlCampo11 = Trim$(Str6(TotalFonteCampo11))
    locResumoFinal(locContador).vlCampo12 = Trim$(Str6(TotalFonteCampo12))
    locResumoFinal(locContador).vlCampo13 = Trim$(Str6(TotalFonteCampo13))
    locResumoFinal(locContador).vlCampo14 = Trim$(Str6(TotalFonteCampo14))
    locResumoFinal(locContador).vlCampo15 = Trim$(Str6(TotalFonteCampo15))
    ' vlCampo16 holds the reserve total. vlCampo1 to vlCampo15 match TotalFonteCampo1 to
    ' TotalFonteCampo15 by number.
    locResumoFinal(locContador).vlCampo16 = Trim$(Str6(TotalFonteReserva))

End Sub

''' <summary>
''' Prints the "Total Geral" line and the TotalGeral* values in the same three layouts and columns
''' as ImprimeTotalFonte. It stores nothing in locResumoFinal.
''' </summary>
Private Sub ImprimeTotalGeral()

    ' The width of 11 equals the length of the label, so the text fills its field exactly from
    ' column 1.
    supMontaLinha(locLinha, "Total Geral", 11, "D", 1)
    supImprimeLinha(locLinha, "")

    If glbSaltouPagina Then
        ImprimeOrgaoUnidade()
    End If

    ' The layout is chosen by the same option tests as the per-source block, so grand totals line
    ' up under the per-source totals printed earlier.
    If Not optOpcao(1).Value And Not optOpcao(3).Value Then
        If Not optOpcao(2).Value Then
            supMontaLinha(locLinha, Format6(TotalGeralCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 22)
            supMontaLinha(locLinha, Format6(TotalGeralCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
            supMontaLinha(locLinha, Format6(TotalGeralCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalGeralReserva, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalGeralCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalGeralCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            supMontaLinha(locLinha, Format6(TotalGeralCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 40)
            supMontaLinha(locLinha, Format6(TotalGeralCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalGeralCampo8, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalGeralCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalGeralCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            supMontaLinha(locLinha, Format6(TotalGeralCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 40)
            supMontaLinha(locLinha, Format6(TotalGeralCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalGeralCampo12, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalGeralCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalGeralCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            ' Unlike the per-source block, the header check also follows the last line of this
            ' layout.
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If
        Else
            supMontaLinha(locLinha, Format6(TotalGeralCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalGeralCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalGeralCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalGeralCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If

            supMontaLinha(locLinha, Format6(TotalGeralCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, Format6(TotalGeralCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalGeralCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalGeralCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeOrgaoUnidade()
            End If
        End If
    Else
        supMontaLinha(locLinha, Format6(TotalGeralCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
        supMontaLinha(locLinha, Format6(TotalGeralCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 76)
        supMontaLinha(locLinha, Format6(TotalGeralCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 94)
        supMontaLinha(locLinha, Format6(TotalGeralCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeOrgaoUnidade()
        End If
        ' Option 1 picks Campo9, Campo13 and Campo14. Otherwise the option-3 set Campo7, Campo11
        ' and Campo14 is used.
        If optOpcao(1).Value Then
            supMontaLinha(locLinha, Format6(TotalGeralCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalGeralCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalGeralCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
        Else
            supMontaLinha(locLinha, Format6(TotalGeralCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, Format6(TotalGeralCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, Format6(TotalGeralCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
        End If
        supImprimeLinha(locLinha, "")
        ' After the closing line, a page break still reprints the organ/unit header, so whatever
        ' follows starts under a header.
        If glbSaltouPagina Then
            ImprimeOrgaoUnidade()
        End If
    End If

End Sub

End Class
