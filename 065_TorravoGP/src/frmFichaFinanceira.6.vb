' Prints a 132-column report of the verbas held in FichaFinanceira. Impressao first sorts each
' verba of VerbasGrid into four lists by its category and rectification flag. It then prints the
' lists through the sup* report routines: proventos and descontos side by side, then vantagens,
' then formadoras, and finally a totals line. supInicializaRelatorio must succeed before any line
' is printed, and supFinalizaRelatorio closes the report. Printing relies on shared state that is
' not local to this method: locLinha, locImpRegContrato, the totals fields, and the globals
' glbSaltouPagina, glbLinhasRestantes and glbSQL.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial.ServicoEnvio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports GP.Honorarios
Imports GP.Dominio.DataModels
Imports GP.Dominio.Interfaces
Imports GARMETIX.GP.AcessoDados
Imports GP.Dominio.entidades

Partial Public Class frmFichaFinanceira
    Inherits frmBase

    ''' <summary>
    ''' The employee block is printed at the top and again after every page break that the print
    ''' routines report through glbSaltouPagina.
    ''' </summary>
    Private Sub Impressao()
        ' When the form holds unsaved edits, the user must confirm first. Answering No aborts
        ' before anything is printed. Answering Yes reloads the records with
        ' CarregarFichasFinanceiras, so the report shows the stored data and the pending edits are
        ' dropped.
        If glfEstaAlterando Then
            If supFMsgBox("Existem alterações que não foram gravadas e serão perdidas." & vbCrLf & "Deseja continuar?", vbYesNo + vbQuestion, 6) = vbNo Then
                Exit Sub
            End If
            CarregarFichasFinanceiras()
        End If

        Dim locContador As Short
        ' Each list is filled from index 1, and slot 0 stays empty after the ReDim below. UBound6
        ' therefore equals the number of entries, and an empty list gives the printing loops zero
        ' passes. locTexto feeds the left column of the first section, locTextoV its right column,
        ' locTextoAv the vantagens section and locTextoF the formadoras section.
        Dim locTexto(), locTextoV(), locTextoF(), locTextoAv() As typQualquer

        Dim locCdVerba13 As Short, locCdVerbaDecTer As Short, locCdVerbaDecTerAd As Short, locCdVerbaDecTerExc As Short

        ' Four codes are resolved through funVerbaPersonalizada. Any category F verba whose code
        ' matches one of them is left out of the formadoras list.
        locCdVerbaDecTer = funVerbaPersonalizada("P", 155, "V")
        locCdVerbaDecTerAd = funVerbaPersonalizada("P", 156, "V")
        locCdVerbaDecTerExc = funVerbaPersonalizada("P", 157, "V")
        locCdVerba13 = funVerbaPersonalizada("P", 13, "V")

        Dim Impresso As Short

        ' Nothing is printed unless the report opens. The header carries the company name, the
        ' calculation type code and description, the sequence and the month/year of mskDtFicha.
        ' Type 9 with sequence 2 is labelled as a simulated monthly payroll instead of using its
        ' stored description.
        If supInicializaRelatorio(123, "<@" & glbNomeEmpresa & "@>" &
                          "<@Tipo de Cálculo = " & FichaFinanceira.TipoCalculo.CdTipoCalculo & "-" & If(FichaFinanceira.TipoCalculo.CdTipoCalculo = 9 And FichaFinanceira.SequenciaCalculo = 2, "Folha Mensal (Simulada)", FichaFinanceira.TipoCalculo.DsTipoCalculo) & "   Sequência = " & FichaFinanceira.SequenciaCalculo & "@>" &
                          "<@" & Format6(mskDtFicha.FormattedText, "mm/yyyy") & "@>") Then

            ' The hourglass is set only once the report has opened, but the cursor is reset at the
            ' end in every case.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ReDim locTextoV(0)
            ReDim locTexto(0), locTextoAv(0), locTextoF(0)

            ' Verbas with a code of 0 or less are ignored. Category P goes to the left column
            ' unless flagged D, and category D goes to the right column unless flagged C. Category
            ' V goes to the right column when flagged D and to the vantagens list otherwise.
            ' Example: a P verba flagged D is printed beside the descontos, and a D verba flagged
            ' C beside the proventos.
            For Each item In FichaFinanceira.VerbasGrid
                If item.cdVerba > 0 Then
                    If item.tpCategoria = "P" Then
                        If item.inRetificacao = "D" Then
                            ReDim Preserve locTextoV(UBound6(locTextoV) + 1)
                            locTextoV(UBound6(locTextoV)).campo1 = Format6(item.cdVerba, "0000")
                            ' A B flag leaves the RET column blank; any other flag is printed as
                            ' it is.
                            If item.inRetificacao <> "B" Then locTextoV(UBound6(locTextoV)).campo2 = item.inRetificacao
                            locTextoV(UBound6(locTextoV)).campo3 = Strings.Left(item.dsAbreviada, 30)
                            ' A numeric complement is printed with two decimals and thousands
                            ' separators. Anything else, such as text, is copied unchanged.
                            If IsNumeric6(item.vlComplemento) Then
                                locTextoV(UBound6(locTextoV)).campo4 = Format6(funFormataValor(item.vlComplemento, 2), "#,##0.00")
                            Else
                                locTextoV(UBound6(locTextoV)).campo4 = item.vlComplemento
                            End If
                            locTextoV(UBound6(locTextoV)).campo5 = Format6(funFormataValor(item.vlMensal, 2), "###,###,##0.00")
                        Else
                            ReDim Preserve locTexto(UBound6(locTexto) + 1)
                            locTexto(UBound6(locTexto)).campo1 = Format6(item.cdVerba, "0000")
                            If item.inRetificacao <> "B" Then locTexto(UBound6(locTexto)).campo2 = item.inRetificacao
                            locTexto(UBound6(locTexto)).campo3 = Strings.Left(item.dsAbreviada, 30)
                            If IsNumeric6(item.vlComplemento) Then
                                locTexto(UBound6(locTexto)).campo4 = Format6(funFormataValor(item.vlComplemento, 2), "#,##0.00")
                            Else
                                locTexto(UBound6(locTexto)).campo4 = item.vlComplemento
                            End If
                            locTexto(UBound6(locTexto)).campo5 = Format6(funFormataValor(item.vlMensal, 2), "###,###,##0.00")
                        End If
                    End If

                    If item.tpCategoria = "D" Then
                        If item.inRetificacao = "C" Then
                            ReDim Preserve locTexto(UBound6(locTexto) + 1)
                            locTexto(UBound6(locTexto)).campo1 = Format6(item.cdVerba, "0000")
                            If item.inRetificacao <> "B" Then locTexto(UBound6(locTexto)).campo2 = item.inRetificacao
                            locTexto(UBound6(locTexto)).campo3 = Strings.Left(item.dsAbreviada, 30)
                            If IsNumeric6(item.vlComplemento) Then
                                locTexto(UBound6(locTexto)).campo4 = Format6(funFormataValor(item.vlComplemento, 2), "#,##0.00")
                            Else
                                locTexto(UBound6(locTexto)).campo4 = item.vlComplemento
                            End If
                            locTexto(UBound6(locTexto)).campo5 = Format6(funFormataValor(item.vlMensal, 2), "###,###,##0.00")
                        Else
                            ReDim Preserve locTextoV(UBound6(locTextoV) + 1)
                            locTextoV(UBound6(locTextoV)).campo1 = Format6(item.cdVerba, "0000")
                            If item.inRetificacao <> "B" Then locTextoV(UBound6(locTextoV)).campo2 = item.inRetificacao
                            locTextoV(UBound6(locTextoV)).campo3 = Strings.Left(item.dsAbreviada, 30)
                            If IsNumeric6(item.vlComplemento) Then
                                locTextoV(UBound6(locTextoV)).campo4 = Format6(funFormataValor(item.vlComplemento, 2), "#,##0.00")
                            Else
                                locTextoV(UBound6(locTextoV)).campo4 = item.vlComplemento
                            End If
                            locTextoV(UBound6(locTextoV)).campo5 = Format6(funFormataValor(item.vlMensal, 2), "###,###,##0.00")
                        End If
                    End If

                    If item.tpCategoria = "V" Then
                        If item.inRetificacao = "D" Then
                            ReDim Preserve locTextoV(UBound6(locTextoV) + 1)
                            ' Category V codes are padded to three digits, while the other
                            ' categories use four.
                            locTextoV(UBound6(locTextoV)).campo1 = Format6(item.cdVerba, "000")
                            If item.inRetificacao <> "B" Then locTextoV(UBound6(locTextoV)).campo2 = item.inRetificacao
                            locTextoV(UBound6(locTextoV)).campo3 = Strings.Left(item.dsAbreviada, 30)
                            If IsNumeric6(item.vlComplemento) Then
                                locTextoV(UBound6(locTextoV)).campo4 = Format6(funFormataValor(item.vlComplemento, 2), "#,##0.00")
                            Else
                                locTextoV(UBound6(locTextoV)).campo4 = item.vlComplemento
                            End If
                            locTextoV(UBound6(locTextoV)).campo5 = Format6(funFormataValor(item.vlMensal, 2), "###,###,##0.00")
                        Else
                            ReDim Preserve locTextoAv(UBound6(locTextoAv) + 1)
                            locTextoAv(UBound6(locTextoAv)).campo1 = Format6(item.cdVerba, "000")
                            If item.inRetificacao <> "B" Then locTextoAv(UBound6(locTextoAv)).campo2 = item.inRetificacao
                            locTextoAv(UBound6(locTextoAv)).campo3 = Strings.Left(item.dsAbreviada, 30)
                            If IsNumeric6(item.vlComplemento) Then
                                locTextoAv(UBound6(locTextoAv)).campo4 = Format6(funFormataValor(item.vlComplemento, 2), "#,##0.00")
                            Else
                                locTextoAv(UBound6(locTextoAv)).campo4 = item.vlComplemento
                            End If
                            locTextoAv(UBound6(locTextoAv)).campo5 = Format6(funFormataValor(item.vlMensal, 2), "###,###,##0.00")
                        End If
                    End If

                    If item.tpCategoria = "F" Then
                        ' Continue For skips the rest of the body, so a matching verba never
                        ' reaches locTextoF.
                        If Val(item.cdVerba) = locCdVerbaDecTer Or Val(item.cdVerba) = locCdVerbaDecTerAd Or Val(item.cdVerba) = locCdVerbaDecTerExc Or Val(item.cdVerba) = locCdVerba13 Then Continue For
                        ReDim Preserve locTextoF(UBound6(locTextoF) + 1)
                        locTextoF(UBound6(locTextoF)).campo1 = Format6(item.cdVerba, "0000")
                        If item.inRetificacao <> "B" Then locTextoF(UBound6(locTextoF)).campo2 = item.inRetificacao
                        locTextoF(UBound6(locTextoF)).campo3 = Strings.Left(item.dsAbreviada, 30)
                        If IsNumeric6(item.vlComplemento) Then
                            locTextoF(UBound6(locTextoF)).campo4 = Format6(funFormataValor(item.vlComplemento, 2), "#,##0.00")
                        Else
                            locTextoF(UBound6(locTextoF)).campo4 = item.vlComplemento
                        End If
                        locTextoF(UBound6(locTextoF)).campo5 = Format6(funFormataValor(item.vlMensal, 2), "###,###,##0.00")
                    End If

                End If
            Next

            ' locImpRegContrato chooses which of the two employee-block layouts is printed, here
            ' and after every page break.
            If locImpRegContrato Then
                ImprimeDadosEmpregadoRegCont()
            Else
                ImprimeDadosEmpregado()
            End If

            ' glbSQL holds the number of the section being printed (1, 2, then 3) and is cleared
            ' before the totals. Because it is global, every routine called in between can read
            ' it.
            glbSQL = "1"

            ' Each line is built in a 132-character buffer. The left half starts at column 1 and
            ' the right half at column 68, each 65 characters wide. supMontaLinha places each
            ' field at a given width and starting column.
            locLinha = Space(132)
            supMontaLinha(locLinha, String6(24, "_") & "P R O V E N T O S" & String6(24, "_"), 65, "E", 1)
            supMontaLinha(locLinha, String6(24, "_") & "D E S C O N T O S" & String6(24, "_"), 65, "E", 68)
            supImprimeLinha(locLinha, "<N>")
            locLinha = Space(132)
            supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 1)
            supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 68)
            supImprimeLinha(locLinha, "")

            ' Proventos and descontos are printed side by side, and the loop runs to the longer of
            ' the two lists. When one side runs out, its half of the line stays blank. Example: 5
            ' left entries and 3 right entries give 5 lines, the last 2 with only the left half
            ' filled.
            For locContador = 1 To IIf(UBound6(locTexto) > UBound6(locTextoV), UBound6(locTexto), UBound6(locTextoV))
                locLinha = Space(132)
                If locContador <= UBound6(locTexto) Then
                    supMontaLinha(locLinha, locTexto(locContador).campo1, 4, "D", 1)
                    supMontaLinha(locLinha, locTexto(locContador).campo2, 1, "E", 7)
                    supMontaLinha(locLinha, locTexto(locContador).campo3, 30, "E", 11)
                    supMontaLinha(locLinha, locTexto(locContador).campo4, 8, "D", 44)
                    supMontaLinha(locLinha, funFormataValor(locTexto(locContador).campo5, 2), 14, "D", 52)
                End If
                If locContador <= UBound6(locTextoV) Then
                    supMontaLinha(locLinha, locTextoV(locContador).campo1, 4, "D", 68)
                    supMontaLinha(locLinha, locTextoV(locContador).campo2, 1, "E", 74)
                    supMontaLinha(locLinha, locTextoV(locContador).campo3, 30, "E", 78)
                    supMontaLinha(locLinha, locTextoV(locContador).campo4, 8, "D", 111)
                    supMontaLinha(locLinha, funFormataValor(locTextoV(locContador).campo5, 2), 14, "D", 119)
                End If
                supImprimeLinha(locLinha, "")
                ' glbSaltouPagina signals that the last line started a new page, so the employee
                ' block is repeated at the top of it.
                If glbSaltouPagina Then
                    If locImpRegContrato Then
                        ImprimeDadosEmpregadoRegCont()
                    Else
                        ImprimeDadosEmpregado()
                    End If
                End If
            Next

            Dim locCodImpressao As String = ""
            ' An empty line separates the first section from the vantagens heading.
            supImprimeLinha(locCodImpressao, "")

            glbSQL = "2"
            locCodImpressao = String6(57, "_") & "V A N T A G E N S" & String6(58, "_")
            supImprimeLinha(locCodImpressao, "<N>")
            locLinha = Space(132)

            If glbSaltouPagina Then
                If locImpRegContrato Then
                    ImprimeDadosEmpregadoRegCont()
                Else
                    ImprimeDadosEmpregado()
                End If
            End If

            ' Two vantagens are printed per line. The counter is advanced inside the body and
            ' again by Next, so the loop steps by two. Example: 5 entries print as (1,2), (3,4),
            ' and 5 with an empty right half.
            For locContador = 1 To UBound6(locTextoAv)
                locLinha = Space(132)
                If locContador <= UBound6(locTextoAv) Then
                    supMontaLinha(locLinha, locTextoAv(locContador).campo1, 4, "D", 1)
                    supMontaLinha(locLinha, locTextoAv(locContador).campo2, 1, "E", 6)
                    supMontaLinha(locLinha, locTextoAv(locContador).campo3, 30, "E", 10)
                    supMontaLinha(locLinha, locTextoAv(locContador).campo4, 8, "D", 42)
                    supMontaLinha(locLinha, funFormataValor(locTextoAv(locContador).campo5, 2), 14, "D", 52)
                End If
                ' This moves to the second entry of the pair; the following check leaves the right
                ' half blank when the list has run out.
                locContador += 1
                If locContador <= UBound6(locTextoAv) Then
                    supMontaLinha(locLinha, locTextoAv(locContador).campo1, 4, "D", 68)
                    supMontaLinha(locLinha, locTextoAv(locContador).campo2, 1, "E", 73)
                    supMontaLinha(locLinha, locTextoAv(locContador).campo3, 30, "E", 77)
                    supMontaLinha(locLinha, locTextoAv(locContador).campo4, 8, "D", 109)
                    supMontaLinha(locLinha, funFormataValor(locTextoAv(locContador).campo5, 2), 14, "D", 119)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    If locImpRegContrato Then
                        ImprimeDadosEmpregadoRegCont()
                    Else
                        ImprimeDadosEmpregado()
                    End If
                End If

            Next

            locCodImpressao = ""
            supImprimeLinha(locCodImpressao, "")

            ' The page-break check here catches a break caused by the blank line just printed,
            ' before the formadoras begin.
            glbSQL = "3"
            If glbSaltouPagina Then
                If locImpRegContrato Then
                    ImprimeDadosEmpregadoRegCont()
                Else
                    ImprimeDadosEmpregado()
                End If
            End If

            ' Formadoras use the same two-per-line pairing as the vantagens. The FORMADORAS
            ' heading is printed only when at least one entry exists, on the first pass of the
            ' loop. Impresso starts at 0 and is then set to -1 (True), so the heading appears
            ' once.
            For locContador = 1 To UBound6(locTextoF)
                If Not Impresso Then
                    locCodImpressao = String6(56, "_") & "F O R M A D O R A S" & String6(57, "_")
                    supImprimeLinha(locCodImpressao, "<N>")
                    locLinha = Space(132)
                    locCodImpressao = ""
                    supImprimeLinha(locCodImpressao, "")
                    Impresso = -1
                End If
                locLinha = Space(132)
                If locContador <= UBound6(locTextoF) Then
                    supMontaLinha(locLinha, locTextoF(locContador).campo1, 4, "D", 1)
                    supMontaLinha(locLinha, locTextoF(locContador).campo2, 1, "E", 7)
                    supMontaLinha(locLinha, locTextoF(locContador).campo3, 30, "E", 11)
                    supMontaLinha(locLinha, locTextoF(locContador).campo4, 8, "D", 44)
                    supMontaLinha(locLinha, funFormataValor(locTextoF(locContador).campo5, 2), 14, "D", 52)
                End If
                locContador += 1
                If locContador <= UBound6(locTextoF) Then
                    supMontaLinha(locLinha, locTextoF(locContador).campo1, 4, "D", 68)
                    supMontaLinha(locLinha, locTextoF(locContador).campo2, 1, "E", 74)
                    supMontaLinha(locLinha, locTextoF(locContador).campo3, 30, "E", 78)
                    supMontaLinha(locLinha, locTextoF(locContador).campo4, 8, "D", 111)
                    supMontaLinha(locLinha, funFormataValor(locTextoF(locContador).campo5, 2), 14, "D", 119)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    If locImpRegContrato Then
                        ImprimeDadosEmpregadoRegCont()
                    Else
                        ImprimeDadosEmpregado()
                    End If
                End If
            Next
            ' A dashed rule across the full 132 columns closes the last section before the totals.
            locCodImpressao = String6(132, "-")
            supImprimeLinha(locCodImpressao, "")

            glbSQL = ""

            ' With fewer than 3 lines left on the page, a form feed (character code 12) is sent
            ' and the page-break flag is set by hand. The totals line and its closing rules then
            ' start a fresh page under a repeated employee block.
            If glbLinhasRestantes < 3 Then
                locCodImpressao = Chr6(CShort(12))
                supImprimeLinha(locCodImpressao, "")
                glbSaltouPagina = -1
            End If

            locLinha = Space(132)
            If glbSaltouPagina Then
                If locImpRegContrato Then
                    ImprimeDadosEmpregadoRegCont()
                Else
                    ImprimeDadosEmpregado()
                End If
            End If

            ' The four totals come from the form fields LocProventos, LocVantagens, LocDescontos
            ' and LocLiquido, which are not computed here. They must already hold the record's
            ' totals when Impressao runs.
            supMontaLinha(locLinha, "TOTAL PROVENTOS:", 16, "E", 1)
            supMontaLinha(locLinha, Format6(funFormataValor(LocProventos, 2), "###,###,##0.00"), 14, "D", 18)
            supMontaLinha(locLinha, "TOTAL VANTAGENS:", 16, "E", 34)
            supMontaLinha(locLinha, Format6(funFormataValor(LocVantagens, 2), "###,###,##0.00"), 14, "D", 55)
            supMontaLinha(locLinha, "TOTAL DESCONTOS:", 16, "E", 71)
            supMontaLinha(locLinha, Format6(funFormataValor(LocDescontos, 2), "###,###,##0.00"), 14, "D", 89)
            supMontaLinha(locLinha, "LÍQUIDO:", 8, "E", 105)
            supMontaLinha(locLinha, Format6(funFormataValor(LocLiquido, 2), "###,###,##0.00"), 14, "D", 116)
            supImprimeLinha(locLinha, "")
            locCodImpressao = String6(132, "_")
            supImprimeLinha(locCodImpressao, "")
            locCodImpressao = ""
            supImprimeLinha(locCodImpressao, "")
            ' This closes the report opened by supInicializaRelatorio; it is reached only when
            ' that call succeeded.
            supFinalizaRelatorio()
        End If

        On Error Resume Next
        On Error GoTo 0
        ' The cursor is restored on every path that reaches this point, including when the report
        ' did not open and the hourglass was never set.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
