' Prints termination report pages on a pre-printed form. ImpressaoTilibra sets two printer
' attributes, opens the report and walks SnpRelatorio. For each record it gathers the salary, the
' alimony percentage and the observation, then calls the header, item, footer and observation
' routines in that order. ImpressaoTecnoformasVerbas lists the FichaFinanceira items for the
' record in three sections (categories 'P', 'D', 'V'), two items per printed line, then prints a
' totals line. Both routines share glbSQL, which holds SQL text and later the pending output line,
' and locQtVerba, the line counter that decides when a continuation page starts.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmissaoRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Runs one query per category, and each later section is nested inside the success branch of
    ''' the previous one. If any query fails, the following sections and the totals line are never
    ''' printed. Page breaks are driven by locQtVerba, which grows by one for each printed pair of
    ''' items and by two for each blank-plus-heading pair.
    ''' </summary>
    Private Sub ImpressaoTecnoformasVerbas()

        ' Filters by matricula, contract, competence date, calculation type and category 'P',
        ' keeping rows with sqHabilitacao > 0. The date is written as a #mm/dd/yyyy# literal.
        ' Ordering by cdVerba means the left and right columns follow code order.
        glbSQL = "SELECT * from FichaFinanceira "
        glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and tpCategoria = " & "'P'"
        glbSQL = glbSQL & " and sqHabilitacao > 0"
        glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
        ' A return value of -1 is treated as success; any other value skips the whole body for
        ' this record.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDinamico, glbPlataforma, snpVerba) = -1 Then
            ' glbSQL is reused here as the line buffer, and an empty value means no left-hand item
            ' is waiting.
            glbSQL = ""
            locQtVerba = 0
            ' The four totals are fetched once, before any printing, from the item codes returned
            ' by funVerbaPersonalizada. They are only used in the totals line at the end.
            LocBruto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 155, "V"), " ")
            locDesconto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 156, "V"), " ")
            LocLiquido = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 13, "V"), " ")
            locVantagem = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", 157, "V"), " ")
            glbSQL = ""
            Do While Not snpVerba.EOF

                ' The check runs before each item, but the counter only rises when a full line is
                ' printed. A break therefore happens just before a new left-hand item starts.
                ' Example: after the 15th line the counter is 15, so the next item starts a
                ' continuation page and the counter returns to 0.
                If locQtVerba > 14 Then
                    ImpressaoTecnoformasContinua()
                    ImpressaoTecnoformasCabecalho()
                    locQtVerba = 0
                End If
                locComplemento.Value = snpVerba("vlComplemento").Value
                ' An inRetificacao flag of "B" prints as a blank.
                LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)
                ' The value is truncated to two decimals, grouped with separators, then
                ' right-aligned in a 13-character field by the @ mask. Example: 1234.567 becomes
                ' 1234.56, then an 8-character grouped string, then padded with 5 leading spaces.
                locValor.Value = VB6Methods.Format6(VB6Methods.Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)
                If glbSQL = "" Then
                    ' The description is cut to 36 characters and padded back to exactly 36 so the
                    ' columns line up. The left item is only held in the buffer, not printed yet.
                    glbSQL = Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                Else
                    ' The right item is appended after 5 spaces, and the finished line is printed
                    ' and counted. Clearing the buffer makes the next item start a new left
                    ' column.
                    glbSQL = glbSQL & VB6Methods.String6(5, " ") & Mid(snpVerba("DsVerba").Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(snpVerba("DsVerba").Value, 1, 36))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
                    supImprimeLinha(glbSQL, "")
                    locQtVerba += 1
                    glbSQL = ""
                End If

                snpVerba.MoveNext()

            Loop


            ' An odd number of items leaves a left-only line in the buffer, so it is flushed here.
            If glbSQL <> "" Then
                supImprimeLinha(glbSQL, "")
                locQtVerba += 1
            End If

            'Verbas de Desconto
            locCabecalho.Value = "DESCRIÇÃO (DESCONTOS) ---------------------- R         VALOR      DESCRIÇÃO (DESCONTOS) ---------------------- R         VALOR"
            ' The threshold is 13 rather than 14 because the else branch adds two lines, a blank
            ' and the heading.
            If locQtVerba > 13 Then
                ImpressaoTecnoformasContinua()
                ImpressaoTecnoformasCabecalho()
                locQtVerba = 0
            Else
                supImprimeLinha("", "")
                supImprimeLinha(locCabecalho.Value, "")
                locQtVerba += 2

            End If

            'Verbas de Desconto
            glbSQL = "SELECT * from FichaFinanceira "
            glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
            glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
            glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " and tpCategoria = " & "'D'"
            glbSQL = glbSQL & " and sqHabilitacao > 0"
            glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
            ' Same query as the first section, except for category 'D'.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDinamico, glbPlataforma, snpVerba) = -1 Then
                glbSQL = ""
                Do While Not snpVerba.EOF

                    If locQtVerba > 14 Then
                        ImpressaoTecnoformasContinua()
                        ImpressaoTecnoformasCabecalho()
                        locQtVerba = 0
                    End If
                    locComplemento.Value = snpVerba("vlComplemento").Value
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

                Loop
                ' Flushes a pending left-only discount line and counts it.
                If glbSQL <> "" Then
                    supImprimeLinha(glbSQL, "")
                    glbSQL = ""
                    locQtVerba += 1
                End If

                If locQtVerba > 13 Then
                    ImpressaoTecnoformasContinua()
                    ImpressaoTecnoformasCabecalho()
                    locQtVerba = 0
                End If
                ' The heading text changes before the room check. If a page break occurs, the
                ' blank line and heading of the else branch are not printed.
                locCabecalho.Value = "DESCRIÇÃO (VANTAGENS) ---------------------- R         VALOR      DESCRIÇÃO (VANTAGENS) ---------------------- R         VALOR"
                If locQtVerba > 13 Then
                    ImpressaoTecnoformasContinua()
                    ImpressaoTecnoformasCabecalho()
                    locQtVerba = 0
                Else
                    supImprimeLinha("", "")
                    supImprimeLinha(locCabecalho.Value, "")
                    locQtVerba += 2

                End If

                glbSQL = "SELECT * from FichaFinanceira "
                glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
                glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
                glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
                glbSQL = glbSQL & " and tpCategoria = " & "'V'"
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
                ' Same query again, except for category 'V'.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDinamico, glbPlataforma, snpVerba) = -1 Then
                    glbSQL = ""
                    Do While Not snpVerba.EOF

                        If locQtVerba > 14 Then
                            ImpressaoTecnoformasContinua()
                            ImpressaoTecnoformasCabecalho()
                            locQtVerba = 0
                        End If
                        locComplemento.Value = snpVerba("vlComplemento").Value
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

                    Loop
                    If glbSQL <> "" Then
                        supImprimeLinha(glbSQL, "")
                        glbSQL = ""
                        locQtVerba += 1
                    End If

                    ' Leaves room for the blank line and the totals line that follow.
                    If locQtVerba > 13 Then
                        ImpressaoTecnoformasContinua()
                        ImpressaoTecnoformasCabecalho()
                        locQtVerba = 0
                    End If

                    supImprimeLinha("", "")

                    ' Proventos, vantagens and net total are right-aligned in 16 characters, and
                    ' descontos in 12 characters with a shorter mask.
                    supImprimeLinha("TOTAL PROVENTOS:" & _
                                VB6Methods.Format6(VB6Methods.Format6(LocBruto, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & _
                                " TOTAL VANTAGENS: " & _
                                VB6Methods.Format6(VB6Methods.Format6(locVantagem, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & _
                                " TOTAL DESCONTOS: " & _
                                VB6Methods.Format6(VB6Methods.Format6(locDesconto, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
                                " LÍQUIDO: " & _
                                VB6Methods.Format6(VB6Methods.Format6(LocLiquido, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
                    ' Counts the blank line and the totals line.
                    locQtVerba += 2
                    locQtVerba = locQtVerba
                    ' Pads with blank lines until the counter reaches 16, so the form always
                    ' advances to the same position before the footer. Example: a counter of 11
                    ' prints five blanks (11 through 15).
                    Do While locQtVerba <= 15
                        supImprimeLinha(" ", "")
                        locQtVerba += 1
                    Loop

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Each setup step runs only if the previous one succeeded: attribute 4 set to 2100, attribute
    ''' 8 set to 3050, then the report start with 76 and the control string. A failure at any step
    ''' exits without printing and without a message.
    ''' </summary>
    Private Sub ImpressaoTilibra()

        If Not supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 4, 2100) Then


        Else
            If Not supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 8, 3050) Then


            Else

                If Not supInicializaRelatorio(76, "<SR><1/6><NDL>", Nothing) Then


                Else

                    'Cabecalho
                    locCabecalho.Value = "DESCRIÇÃO (PROVENTOS) ---------------------- R         VALOR      DESCRIÇÃO (PROVENTOS) ---------------------- R         VALOR"

                    ' A cancel flag set during printing stops the loop, but the form feed and
                    ' finalisation below still run.
                    Do While Not SnpRelatorio.EOF

                        If glbRelatorioCancelado Then Exit Do

                        PreparaVariaveis()

                        ' A null dtAvisoPrevio gives a length of 0. Otherwise the length of its
                        ' string form is stored.
                        If IsNull(SnpRelatorio("dtAvisoPrevio").Value) Then
                            locLenDtAviso = 0
                        Else
                            locLenDtAviso = VB6Methods.Len6(SnpRelatorio("dtAvisoPrevio").Value)
                        End If

                        'VERBA 174 - FALTAS AO SERVIÇO COM DESCONTO
                        locSlrFixo = Busca174()

                        ' Busca174 is tried first. If it yields 0, BuscaSalario is called with -1
                        ' and then with 0 in the fourth argument, and locSlrFixo is re-checked
                        ' after each call. Only after both calls is the faixa salary used as a
                        ' fallback.
                        If locSlrFixo = 0 Then

                            BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, -1, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)
        
                            If locSlrFixo = 0 Then
                                BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, 0, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)
                            End If

                            If locSlrFixo = 0 Then
                                locSlrFixo = locSlrFaixa
                            End If
            
                        End If

                        'Pensao Alimenticia
                        locPcPensao = 0
                        ' These defaults are reset for every record so that values from the
                        ' previous employee do not carry over.
                        locobs.Value = " "

                        ' The scan starts at index 1, so element 0 of locEmissao is never
                        ' examined.
                        For LocX = 1 To VB6ArrayMethods.UBound6(locEmissao, 1)

                            If Trim(locEmissao(LocX).cdMatricula) <> "" Then


                                ' Drops the second-to-last character of cdMatricula, then compares
                                ' the result numerically with LoccdMatricula. Example: "12345"
                                ' gives "123" & "5", which is "1235". Blank entries are skipped
                                ' before this step.
                                Loccdpessoa = Mid(locEmissao(LocX).cdMatricula, 1, VB6Methods.Len6(locEmissao(LocX).cdMatricula) - 2) & _
                                            Mid(locEmissao(LocX).cdMatricula, VB6Methods.Len6(locEmissao(LocX).cdMatricula), 1)
                                If Loccdpessoa = Val(LoccdMatricula) And _
                                    locEmissao(LocX).Sqcontrato = CStr(locSqcontrato) Then
                                    ' An empty percentage leaves locPcPensao at 0, but the
                                    ' observation is always taken from a matching entry. When
                                    ' several entries match, the last one wins.
                                    If locEmissao(LocX).PcPensaoAlimenticia <> "" Then
                                        locPcPensao = locEmissao(LocX).PcPensaoAlimenticia
                                    End If
                                    locobs.Value = locEmissao(LocX).DsObservacao
                                End If

                            End If

                        Next LocX

                        ' These per-record steps run in a fixed order: type, interval, header,
                        ' items, footer, observation.
                        Letipo()

                        leIntervalo()

                        ImpressaoTilibraCabecalho()

                        ImpressaoTilibraVerbas()

                        ImpressaoTilibraRodape()

                        ImpressaoTilibraOBS()

                        SnpRelatorio.MoveNext()

                    Loop

                    ' A form-feed character ejects the last page after all records are processed,
                    ' before the report is finalised.
                    supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")

                    supFinalizaRelatorio(Nothing)

                End If

            End If

        End If

    End Sub

End Class
