' Prints the financial-record entries of a contract termination as a two-column listing on a paged
' text report. It has three sections: earnings (category P), deductions (D) and advantages (V),
' followed by a totals line. The routine takes the current employee and contract from
' SnpRelatorio, and takes the record date, calculation type and page length from class fields.
' Each section reuses the same recordset and the same line buffer. Before rows are printed the
' line counter is checked against the page length, and the page is broken by calling the
' continuation, footer and header routines in that order.
Imports GP.DAO
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports Microsoft.VisualBasic.DateAndTime
Partial Public Class clrEmissaoRescisao
    Inherits SUControlador

#Region "Variáveis"

#End Region

#Region "Utilitários"
    ''' <summary>
    ''' Sections are nested: deductions are listed only if the earnings query opened, and advantages
    ''' and totals only if the deductions query opened, so a failed query skips everything after it.
    ''' </summary>
    Private Sub ImpressaoNormalVerbas302TermoExoneracao()
        glbSQL = "SELECT * from FichaFinanceira "
        glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio!cdMatricula.Value
        glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio!Sqcontrato.Value
        ' The competence date is embedded as a #mm/dd/yyyy# date literal, so the month always
        ' comes first. Employee, contract and calculation type are concatenated as bare values.
        glbSQL = glbSQL & " and dtCompetencia = #" & Format6(locdtFichaRescisao, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and tpCategoria = 'P'"
        glbSQL = glbSQL & " and sqHabilitacao > 0"
        glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
        ' Not True compares equal to 0, so the block runs only when supCreateRecordset returns
        ' True; the rows land in snpVerba, which the later queries reopen.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVerba)) = 0 Then

            locQtVerba = 0
            ' The four figures for the closing totals line are read up front through
            ' BuscaValorFicha, each keyed by the rubric code funVerbaPersonalizada returns for its
            ' argument. They are printed only after the advantages section.
            LocBruto = BuscaValorFicha("B", "VM", SnpRelatorio!cdMatricula.Value, SnpRelatorio!Sqcontrato.Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 155, "V"), " ")
            locDesconto = BuscaValorFicha("B", "VM", SnpRelatorio!cdMatricula.Value, SnpRelatorio!Sqcontrato.Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 156, "V"), " ")
            LocLiquido = BuscaValorFicha("B", "VM", SnpRelatorio!cdMatricula.Value, SnpRelatorio!Sqcontrato.Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 13, "V"), " ")
            locVantagem = BuscaValorFicha("B", "VM", SnpRelatorio!cdMatricula.Value, SnpRelatorio!Sqcontrato.Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 157, "V"), " ")
            ' locLinha holds a pending left column: empty means the next entry starts a new row,
            ' non-empty means the next entry completes it.
            locLinha = ""
            Do While Not snpVerba.EOF
                ' The break is checked before an entry is added, so a row whose left half is
                ' already buffered is finished and printed after the break, on the new page.
                If (locQtLinhas > locDimenssionamento) Then
                    ImpNormalContinua302TermoExoneracao()
                    ImpressaoNormalRodape302TermoExoneracao()
                    ImpressaoNormalCab302TermoExoneracao()
                End If

                locComplemento.Value = snpVerba!vlComplemento.Value
                ' A retification flag of B is shown as a blank; any other value is printed as
                ' stored.
                LocInRetificacao.Value = If(snpVerba!inRetificacao.Value = "B", " ", snpVerba!inRetificacao.Value)
                ' The amount is truncated, not rounded, to two decimals, formatted with thousands
                ' separators, then right-aligned in 13 characters by the @ mask. For example
                ' 1234.567 becomes 1234.56, then 1,234.56 under the locale's separators, padded
                ' with 5 leading spaces.
                locValor.Value = Format6(Format6(CStr(TruncaDecimal(snpVerba!vlMensal.Value, 2)), "##,###,##0.00"), "@@@@@@@@@@@@@")
                ' Each column is the description cut or padded to 26 characters, then the
                ' complement, flag and amount separated by single spaces.
                If locLinha = "" Then
                    locLinha = Mid(snpVerba!DsVerba.Value, 1, 26) & Space(26 - Len6(Mid(snpVerba!DsVerba.Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                Else
                    ' The second entry follows 30 spaces, then the full row is printed, counted
                    ' and the buffer cleared; with three entries, rows hold entries 1 and 2 while
                    ' entry 3 waits for the flush below.
                    locLinha = locLinha & String6(30, " ") & Mid(snpVerba!DsVerba.Value, 1, 26) & Space(26 - Len6(Mid(snpVerba!DsVerba.Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                    supImprimeLinha(locLinha, "")
                    locQtLinhas += 1
                    locLinha = ""
                End If
                snpVerba.MoveNext()
            Loop
            ' An odd number of entries leaves one left column buffered; it is printed alone on its
            ' own row.
            If locLinha <> "" Then
                supImprimeLinha(locLinha, "")
                locQtLinhas += 1
            End If
            ' The deductions heading repeats the DESCRIÇÃO / R / VALOR labels for both columns
            ' around the section name, spaced to sit over the 26-character descriptions.
            locCabecalho.Value = _
                    "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") &
                    "DESCONTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"
            ' When the page is already full, the blank line and heading are not printed here and
            ' only the page-break routines run. Otherwise both lines are printed and add two to
            ' the counter.
            If (locQtLinhas > locDimenssionamento) Then
                ImpNormalContinua302TermoExoneracao()
                ImpressaoNormalRodape302TermoExoneracao()
                ImpressaoNormalCab302TermoExoneracao()
            Else
                supImprimeLinha("", "")
                supImprimeLinha(locCabecalho.Value, "")
                locQtLinhas += 2
            End If

            ' Same query as for earnings but with category D, reopening snpVerba with the
            ' deduction entries.
            glbSQL = "SELECT * from FichaFinanceira "
            glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
            glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio!cdMatricula.Value
            glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio!Sqcontrato.Value
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6(locdtFichaRescisao, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " and tpCategoria = 'D'"
            glbSQL = glbSQL & " and sqHabilitacao > 0"
            glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVerba)) = 0 Then
                locLinha = ""
                Do While Not snpVerba.EOF
                    If (locQtLinhas > locDimenssionamento) Then
                        ImpNormalContinua302TermoExoneracao()
                        ImpressaoNormalRodape302TermoExoneracao()
                        ImpressaoNormalCab302TermoExoneracao()
                    End If
                    locComplemento.Value = snpVerba!vlComplemento.Value
                    LocInRetificacao.Value = If(snpVerba!inRetificacao.Value = "B", " ", snpVerba!inRetificacao.Value)
                    locValor.Value = Format6(Format6(CStr(TruncaDecimal(snpVerba!vlMensal.Value, 2)), "##,###,##0.00"), "@@@@@@@@@@@@@")
                    If locLinha = "" Then
                        locLinha = Mid(snpVerba!DsVerba.Value, 1, 26) & Space(26 - Len6(Mid(snpVerba!DsVerba.Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                    Else
                        locLinha = locLinha & String6(30, " ") & Mid(snpVerba!DsVerba.Value, 1, 26) & Space(26 - Len6(Mid(snpVerba!DsVerba.Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                        supImprimeLinha(locLinha, "")
                        locQtLinhas += 1
                        locLinha = ""
                    End If
                    snpVerba.MoveNext()
                Loop
                ' This flush also clears locLinha, so no deduction column can leak into the
                ' advantages section.
                If locLinha <> "" Then
                    supImprimeLinha(locLinha, "")
                    locLinha = ""
                    locQtLinhas += 1
                End If
                ' Overflow is checked again so the advantages section starts with room on the
                ' page.
                If (locQtLinhas > locDimenssionamento) Then
                    ImpNormalContinua302TermoExoneracao()
                    ImpressaoNormalRodape302TermoExoneracao()
                    ImpressaoNormalCab302TermoExoneracao()
                End If
                ' The flag makes the advantages heading appear once, just before the first
                ' advantage entry, so no heading is printed when there are no advantages.
                locImprimeCabec = True
                glbSQL = "SELECT * from FichaFinanceira "
                glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
                glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio!cdMatricula.Value
                glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio!Sqcontrato.Value
                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(locdtFichaRescisao, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
                glbSQL = glbSQL & " and tpCategoria = 'V'"
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVerba)) = 0 Then
                    locLinha = ""
                    Do While Not snpVerba.EOF
                        If locImprimeCabec = True Then
                            locCabecalho.Value = _
                                "DESCRIÇÃO" & String6(36, " ") & "VALOR" & String6(9, " ") &
                                "VANTAGENS" & String6(13, " ") & "DESCRIÇÃO" & String6(36, " ") & "VALOR"
                            ' Assigning 0 sets the Boolean flag to False, so later iterations skip
                            ' the heading.
                            locImprimeCabec = 0
                            If (locQtLinhas > locDimenssionamento) Then
                                ImpNormalContinua302TermoExoneracao()
                                ImpressaoNormalRodape302TermoExoneracao()
                                ImpressaoNormalCab302TermoExoneracao()
                            Else
                                supImprimeLinha("", "")
                                supImprimeLinha(locCabecalho.Value, "")
                                locQtLinhas += 2
                            End If
                        End If
                        ' Checked again after the heading because printing the heading can itself
                        ' fill the page.
                        If (locQtLinhas > locDimenssionamento) Then
                            ImpNormalContinua302TermoExoneracao()
                            ImpressaoNormalRodape302TermoExoneracao()
                            ImpressaoNormalCab302TermoExoneracao()
                        End If
                        locComplemento.Value = snpVerba!vlComplemento.Value
                        LocInRetificacao.Value = If(snpVerba!inRetificacao.Value = "B", " ", snpVerba!inRetificacao.Value)
                        locValor.Value = Format6(Format6(CStr(TruncaDecimal(snpVerba!vlMensal.Value, 2)), "##,###,##0.00"), "@@@@@@@@@@@@@")
                        If locLinha = "" Then
                            locLinha = Mid(snpVerba!DsVerba.Value, 1, 26) & Space(26 - Len6(Mid(snpVerba!DsVerba.Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                        Else
                            locLinha = locLinha & String6(30, " ") & Mid(snpVerba!DsVerba.Value, 1, 26) & Space(26 - Len6(Mid(snpVerba!DsVerba.Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                            supImprimeLinha(locLinha, "")
                            locQtLinhas += 1
                            locLinha = ""
                        End If
                        snpVerba.MoveNext()
                    Loop
                    If locLinha <> "" Then
                        supImprimeLinha(locLinha, "")
                        locLinha = ""
                        locQtLinhas += 1
                    End If
                    ' The totals are placed at the page bottom. Blank lines pad the counter to two
                    ' below the page length, and then a blank line and the totals line follow.
                    ' When the page is already full, a page break comes first.
                    If (locQtLinhas > locDimenssionamento) Then
                        ImpNormalContinua302TermoExoneracao()
                        ImpressaoNormalRodape302TermoExoneracao()
                        ImpressaoNormalCab302TermoExoneracao()
                        ' The For loop uses locQtLinhas as its own counter, so it exits one past
                        ' the limit. With the counter at 50 and a page length of 60, it prints 9
                        ' blank lines and leaves the counter at 59. If the counter already exceeds
                        ' the limit, nothing prints and it keeps its value.
                        For locQtLinhas = locQtLinhas To locDimenssionamento - 2
                            supImprimeLinha(" ", "")
                        Next
                        supImprimeLinha(" ", "")
                        ' Earnings, advantages and net are right-aligned in 16 characters, while
                        ' deductions use a narrower mask and 12 characters. Only the totals line
                        ' is counted here, not the blank line before it.
                        supImprimeLinha("TOTAL PROVENTOS........: " & Format6(Format6(LocBruto, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@") & " TOTAL VANTAGENS: " & Format6(Format6(locVantagem, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@") & " TOTAL DESCONTOS: " & Format6(Format6(locDesconto, "#,###,##0.00"), "@@@@@@@@@@@@") & " LÍQUIDO: " & Format6(Format6(LocLiquido, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@"), "")
                        locQtLinhas += 1
                    Else
                        ' Not above the page length but above length minus one means the counter
                        ' equals the page length exactly, so the totals go out with no padding or
                        ' blank line.
                        If (locQtLinhas > (locDimenssionamento - 1)) Then
                            supImprimeLinha("TOTAL PROVENTOS........: " & Format6(Format6(LocBruto, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@") & " TOTAL VANTAGENS: " & Format6(Format6(locVantagem, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@") & " TOTAL DESCONTOS: " & Format6(Format6(locDesconto, "#,###,##0.00"), "@@@@@@@@@@@@") & " LÍQUIDO: " & Format6(Format6(LocLiquido, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@"), "")
                            locQtLinhas += 1
                        Else
                            ' With the counter at 50 and a page length of 60, padding stops at 59,
                            ' the blank and totals take the last two lines, and the counter
                            ' becomes 61.
                            For locQtLinhas = locQtLinhas To locDimenssionamento - 2
                                supImprimeLinha(" ", "")
                            Next
                            supImprimeLinha("", "")
                            supImprimeLinha("TOTAL PROVENTOS........: " & Format6(Format6(LocBruto, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@") & " TOTAL VANTAGENS: " & Format6(Format6(locVantagem, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@") & " TOTAL DESCONTOS: " & Format6(Format6(locDesconto, "#,###,##0.00"), "@@@@@@@@@@@@") & " LÍQUIDO: " & Format6(Format6(LocLiquido, "#,###,###,##0.00"), "@@@@@@@@@@@@@@@@"), "")
                            locQtLinhas += 2
                        End If
                    End If
                    ' Fills the rest of the page with blank lines up to the page length. It runs
                    ' once when the counter equals that length and not at all when the counter is
                    ' already past it.
                    For locQtLinhas = locQtLinhas To locDimenssionamento
                        supImprimeLinha(" ", "")
                    Next
                End If
            End If
        End If
    End Sub
#End Region

End Class
