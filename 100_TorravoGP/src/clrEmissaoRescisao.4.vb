' Prints parts of a termination (rescisão) statement line by line through supImprimeLinha: an
' observation block that ends the page, blank padding before the footer, and the body that lists
' proventos, descontos and vantagens with a totals line. ImpressaoAgaprintVerbas reads the current
' SnpRelatorio row (cdMatricula, Sqcontrato) and the fields locdtFichaRescisao and locTpCalculo,
' so these must be set before it runs. It reuses snpVerba for each category query and glbSQL as
' the buffer for a printed line. It also uses locQtVerba to count body lines and decide when to
' call ImpressaoAgaprintContinua and ImpressaoAgaprintCabecalho for a new page.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrEmissaoRescisao
    Inherits SUControlador


    ''' <summary>
    ''' Prints the observation text in two slices of 75 characters each, starting at column 58. For
    ''' example, a 100-character text gives characters 1 to 75 on the first line and 76 to 100 on
    ''' the second. Text beyond 150 characters is not printed.
    ''' </summary>
    Private Sub ImpressaoAgaprintOBS()
        supImprimeLinha(VB6Methods.String6(57, " ") & Mid(locobs.Value, 1, 75), "")
        supImprimeLinha(VB6Methods.String6(57, " ") & Mid(locobs.Value, 76, 75), "")
        ' The text is cleared once printed, so a later call prints two blank-prefixed lines unless
        ' locobs is filled again.
        locobs.Value = ""
        ' Character 12 is the ASCII form feed, which ends the current printed page.
        supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
    End Sub

    Private Sub ImpressaoAgaprintRodape()
        ' Fills the page with blank lines but leaves 7 lines free. With 20 lines remaining, 13
        ' blanks are printed. If glbLinhasRestantes is 7 or less, the loop runs zero times.
        locFinal = glbLinhasRestantes - 7
        For locContador = 1 To locFinal
            supImprimeLinha(" ", "")
        Next
    End Sub

    ''' <summary>
    ''' Prints three blocks in the order proventos, descontos, vantagens, with two entries side by
    ''' side on each line. Each block only runs if the query of the block before it returned -1 from
    ''' supCreateRecordset, so a failed query also skips every later block and the totals.
    ''' </summary>
    Private Sub ImpressaoAgaprintVerbas()
        '---------------------------------------------------------------------
        'PROCESSAMENTO PROVENTOS
        '---------------------------------------------------------------------
        glbSQL = "SELECT * from FichaFinanceira "
        glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        ' The competence date is written as a #mm/dd/yyyy# literal, the date syntax of Access/Jet
        ' SQL, whatever the local date format is.
        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value: glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value: glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and tpCategoria = " & "'P'"
        glbSQL = glbSQL & " and sqHabilitacao > 0"
        glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"

        ' Only a return of -1 lets printing go on. Any other result prints nothing from this
        ' method.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, snpVerba) = -1 Then
            ' From here glbSQL is no longer a query. An empty value means no left-hand entry is
            ' waiting on the current line.
            glbSQL = ""
            locQtVerba = 0
            ' These four totals are read now but are only printed in the final totals line after
            ' the vantagens block.
            LocBruto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 155, "V"), " ")
            locDesconto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 156, "V"), " ")
            LocLiquido = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 13, "V"), " ")
            locVantagem = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 157, "V"), " ")

            glbSQL = ""
            While (Not snpVerba.EOF)
                ' A page holds 15 body lines here. When the count passes 14, the page is continued
                ' and a new header is printed before the next entry.
                If locQtVerba > 14 Then
                    ImpressaoAgaprintContinua()

                    ImpressaoAgaprintCabecalho()
                    locQtVerba = 0
                End If

                ' In the proventos block the complement column comes from vlComplemento.
                locComplemento.Value = snpVerba("vlComplemento").Value
                ' A retification flag of "B" is shown as a blank.
                LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)
                ' The value is cut, not rounded, to 2 decimals, given thousand separators, then
                ' right-aligned in 13 characters. For example, 1234.567 becomes 1234.56, then
                ' "1,234.56" padded with 5 leading spaces.
                locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)

                If glbSQL = "" Then
                    ' The description is cut or padded to exactly 36 characters so the complement,
                    ' flag and value columns line up. For example, "SALARIO" gets 29 trailing
                    ' spaces.
                    glbSQL = Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                Else
                    ' The second entry is placed 5 spaces after the first, and the full line is
                    ' printed. Only completed pairs add to the line count.
                    glbSQL = glbSQL & VB6Methods.String6(5, " ") & Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                    supImprimeLinha(glbSQL, "")
                    locQtVerba += 1

                    glbSQL = ""
                End If
                snpVerba.MoveNext()
            End While

            ' With an odd number of records, the last entry is still in the buffer and is printed
            ' alone here.
            If glbSQL <> "" Then
                supImprimeLinha(glbSQL, "")
                locQtVerba += 1
            End If

            ' The next header is set before the page check, so it is in place whichever branch
            ' runs.
            locCabecalho.Value = "DESCRIÇÃO (DESCONTOS) ---------------------- R         VALOR      DESCRIÇÃO (DESCONTOS) ---------------------- R         VALOR"
            ' The limit is 13 here, not 14, because this branch adds a blank line and a header
            ' line. With 14 lines used, the block starts on a new page instead.
            If locQtVerba > 13 Then
                ImpressaoAgaprintContinua()

                ImpressaoAgaprintCabecalho()
                locQtVerba = 0
            Else
                supImprimeLinha("", "")
                supImprimeLinha(locCabecalho.Value, "")
                locQtVerba += 2
            End If

            '---------------------------------------------------------------------
            'PROCESSAMENTO DESCONTOS
            '---------------------------------------------------------------------
            glbSQL = "SELECT * from FichaFinanceira "
            glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
            glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value: glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value: glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " and tpCategoria = " & "'D'"
            glbSQL = glbSQL & " and sqHabilitacao > 0"
            glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, snpVerba) = -1 Then
                glbSQL = ""
                While (Not snpVerba.EOF)
                    If locQtVerba > 14 Then
                        ImpressaoAgaprintContinua()

                        ImpressaoAgaprintCabecalho()
                        locQtVerba = 0
                    End If
                    ' In the descontos block the complement column is filled from vlMensal, the
                    ' same field as the value column.
                    locComplemento.Value = snpVerba("vlMensal").Value
                    LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)
                    locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)

                    If glbSQL = "" Then
                        glbSQL = Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                    Else
                        glbSQL = glbSQL & VB6Methods.String6(5, " ") & Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                        supImprimeLinha(glbSQL, "")
                        locQtVerba += 1

                        glbSQL = ""
                    End If
                    snpVerba.MoveNext()
                End While

                ' glbSQL is cleared after the leftover entry is printed so the next block starts
                ' with an empty buffer.
                If glbSQL <> "" Then
                    supImprimeLinha(glbSQL, "")
                    glbSQL = ""
                    locQtVerba += 1
                End If

                locCabecalho.Value = "DESCRIÇÃO (VANTAGENS) ---------------------- R         VALOR      DESCRIÇÃO (VANTAGENS) ---------------------- R         VALOR"
                ' The check uses the same 13-line limit, leaving room for a blank line and the
                ' vantagens header.
                If locQtVerba > 13 Then
                    ImpressaoAgaprintContinua()

                    ImpressaoAgaprintCabecalho()
                    locQtVerba = 0
                Else
                    supImprimeLinha("", "")
                    supImprimeLinha(locCabecalho.Value, "")
                    locQtVerba += 2
                End If

                '---------------------------------------------------------------------
                'PROCESSAMENTO VANTAGEM
                '---------------------------------------------------------------------
                glbSQL = "SELECT * from FichaFinanceira "
                glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
                glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value: glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value: glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
                glbSQL = glbSQL & " and tpCategoria = " & "'V'"
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, snpVerba) = -1 Then
                    glbSQL = ""
                    While (Not snpVerba.EOF)
                        If locQtVerba > 14 Then
                            ImpressaoAgaprintContinua()

                            ImpressaoAgaprintCabecalho()
                            locQtVerba = 0
                        End If
                        locComplemento.Value = snpVerba("vlMensal").Value
                        LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)
                        locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)

                        If glbSQL = "" Then
                            glbSQL = Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                        Else
                            glbSQL = glbSQL & VB6Methods.String6(5, " ") & Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                            supImprimeLinha(glbSQL, "")
                            locQtVerba += 1

                            glbSQL = ""
                        End If
                        snpVerba.MoveNext()
                    End While

                    If glbSQL <> "" Then
                        supImprimeLinha(glbSQL, "")
                        glbSQL = ""
                        locQtVerba += 1
                    End If
                    ' If the totals (a blank line plus one text line) would not fit, they go to a
                    ' new page.
                    If locQtVerba > 13 Then
                        ImpressaoAgaprintContinua()

                        ImpressaoAgaprintCabecalho()
                        locQtVerba = 0
                    End If
                    supImprimeLinha("", "")
                    ' Descontos uses a narrower pattern, 12 characters wide, while the other three
                    ' amounts are right-aligned in 16.
                    supImprimeLinha("TOTAL PROVENTOS:" & VB6Methods.Format6(VB6Methods.Format6(LocBruto, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL VANTAGENS: " & VB6Methods.Format6(VB6Methods.Format6(locVantagem, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL DESCONTOS: " & VB6Methods.Format6(VB6Methods.Format6(locDesconto, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & " LÍQUIDO: " & VB6Methods.Format6(VB6Methods.Format6(LocLiquido, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
                    locQtVerba += 2

                    ' The line counter itself is the loop variable, so the body is padded with
                    ' blank lines up to a fixed height. For example, with a count of 10 the loop
                    ' prints 6 blank lines (10 to 15), leaving locQtVerba at 16. With a count
                    ' above 15 nothing is printed.
                    For locQtVerba = locQtVerba To 15
                        supImprimeLinha(" ", "")
                    Next
                End If
            End If
        End If
    End Sub
End Class
