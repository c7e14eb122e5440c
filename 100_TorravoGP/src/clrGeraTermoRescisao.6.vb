' Prints the body of a termination statement as a fixed-width text report: an earnings table, then
' a deductions table, then totals and the net amount, plus helpers for a page-continuation marker
' and an observation block. ImpressaoNormalVerbas fills the shared glbSnapShot recordset twice,
' packs up to three items per row and hands each row to LinhaVerbas. LinhaVerbas wraps the
' descriptions, aligns the amounts and sends every line to supImprimeLinha. The net amount is also
' stored in glfValorLiquido, and locQtLinhas, locobs and locInObs are class fields shared with
' other parts of the class.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraTermoRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Builds the earnings table and then the deductions table, summing each as it goes and
    ''' printing the gross, deduction and net totals. The earnings pass must finish before the
    ''' deductions query runs, because both read glbSnapShot.
    ''' </summary>
    Private Sub ImpressaoNormalVerbas()
        Dim locValorA As Object = Nothing
        Dim locValorB As Object = Nothing
        Dim locValorC As String = ""
        Dim locDesA As Object = Nothing
        Dim locDesB As Object = Nothing
        Dim locDesC As String = ""
        Dim locValor As Double
        Dim locProventos As Double = 0
        Dim locDescontos As Double = 0
        Dim locCol As Short
        Dim locMR As String = ""
        Dim lcDesHoras As String = ""
        Dim lcDesHFolga As String = ""
        Dim lcDesMulta As String = ""
        Dim lcDesGeral As String = ""
        Dim slinha As String
        ' The 130-underscore rules bracket the column header, so the table is 132 characters wide
        ' including the outer bars.
        slinha = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(slinha, "")
        slinha = "| Rubrica                   | Valor           | Rubrica               | Valor           | Rubrica               | Valor            | "
        supImprimeLinha(slinha, "")
        slinha = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(slinha, "")

        ' Earnings are every item whose code does not start with "1"; the deductions query later
        ' takes exactly the complementary set.
        glbSQL = "SELECT VH.* FROM VerbasHomologanet VH " _
          & " WHERE SUBSTRING(VH.CdVerbaHomologanet,1,1) <> """ & "1" & """ "
        ' If the query cannot be opened the sub returns at once, so no totals and no net amount
        ' are printed or stored.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        Do While Not glbSnapShot.EOF
            locValorA = ""
            locValorB = ""
            locValorC = ""
            locDesA = ""
            locDesB = ""
            locDesC = ""
            locCol = 1

            ' Fills columns 1 to 3 of one printed row. locCol moves forward only when an item is
            ' accepted, so skipped items leave no gaps, and 0 means the row is full. The recordset
            ' advances on every pass, accepted or not.
            Do While Not glbSnapShot.EOF And locCol <> 0
                If (locCol = 1) Then
                    ' Cleared before each lookup because its content is appended to the
                    ' description; otherwise text from an earlier item could leak in.
                    locMR = ""
                    locValor = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "P", locMR, False)
                    ' Zero amounts are skipped unless chkImprimeTudo is checked. Example: amounts
                    ' 10,00, 0,00 and 5,50 with the box unchecked give one row with 10,00 and 5,50
                    ' in columns 1 and 2.
                    If locValor <> 0 Or chkImprimeTudo.Value = 1 Then
                        locProventos = locProventos + locValor
                        locValorA = VB6Methods.Format6(locValor, "###,###,##0.00", 0, 0)
                        slinha = Mid(CStr(glbSnapShot("cdVerbaHomologanet").Value), 1, 2)
                        ' Codes starting with "50" whose description has a "/" are rebuilt from
                        ' pieces, with the rescission-date text and locMR inserted; other items
                        ' use the plain pattern of code, description, locMR and the DescAdicional
                        ' text.
                        If slinha = "50" Then
                            If InStr(CStr(glbSnapShot("DscVerbaHomologanet").Value), "/") > 0 Then
                                lcDesHoras = Mid(CStr(glbSnapShot("DscVerbaHomologanet").Value), 1, InStr(CStr(glbSnapShot("DscVerbaHomologanet").Value), "/") - 1)
                                lcDesHFolga = Mid(CStr(glbSnapShot("DscVerbaHomologanet").Value), VB6Methods.Len6(lcDesHoras), VB6Methods.Len6(CStr(glbSnapShot("DscVerbaHomologanet").Value)))
                                lcDesMulta = Mid(lcDesHFolga, 2, InStr(lcDesHFolga, "f") - 4)
                                lcDesGeral = Mid(lcDesHFolga, VB6Methods.Len6(lcDesMulta) + 3, VB6Methods.Len6(CStr(glbSnapShot("DscVerbaHomologanet").Value)))
                                ' When locMR is "0" a literal 0 is inserted; otherwise locMR is
                                ' formatted with the "##,##" mask.
                                locDesA = glbSnapShot("cdVerbaHomologanet").Value & " " & lcDesHoras & subBuscaDataRescisao(locMR) & lcDesMulta & " " & If(locMR = "0", 0, VB6Methods.Format6(locMR, "##,##", 0, 0)) & lcDesGeral
                            Else
                                locDesA = glbSnapShot("cdVerbaHomologanet").Value & " " & glbSnapShot("DscVerbaHomologanet").Value & locMR & DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                            End If
                        Else
                            locDesA = glbSnapShot("cdVerbaHomologanet").Value & " " & glbSnapShot("DscVerbaHomologanet").Value & locMR & DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                        End If
                        locCol = 2
                    End If
                ElseIf locCol = 2 Then
                    locMR = ""
                    locValor = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "P", locMR, False)
                    If locValor <> 0 Or chkImprimeTudo.Value = 1 Then
                        locProventos = locProventos + locValor
                        locValorB = VB6Methods.Format6(locValor, "###,###,##0.00", 0, 0)
                        locDesB = glbSnapShot("cdVerbaHomologanet").Value & " " & glbSnapShot("DscVerbaHomologanet").Value & locMR & DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                        locCol = 3
                    End If
                ElseIf locCol = 3 Then
                    locMR = ""
                    locValor = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "P", locMR, False)
                    If locValor <> 0 Or chkImprimeTudo.Value = 1 Then
                        locProventos = locProventos + locValor
                        locValorC = VB6Methods.Format6(locValor, "###,###,##0.00", 0, 0)
                        locDesC = glbSnapShot("cdVerbaHomologanet").Value & " " & glbSnapShot("DscVerbaHomologanet").Value & locMR & DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                        locCol = 0
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop
            ' A row is printed only if column 1 received an item. When the records run out
            ' mid-row, the partial row prints with blank columns B and C and the outer loop ends.
            If locDesA <> "" Then
                LinhaVerbas(locDesA, locValorA, locDesB, locValorB, locDesC, locValorC)
            End If
        Loop

        ' The total goes in column C of its own row. A zero total formats as "0,00" and
        ' LinhaVerbas then prints it blank.
        locValorC = VB6Methods.Format6(locProventos, "###,###,##0.00", 0, 0)
        LinhaVerbas("", "", " ", "", "TOTAL BRUTO ", locValorC)

        slinha = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(slinha, "")

        slinha = " D E D U Ç Õ E S"
        supImprimeLinha(slinha, "<N>")

        slinha = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(slinha, "")
        slinha = "| Desconto                  | Valor           | Desconto              | Valor           | Desconto              | Valor            | "
        supImprimeLinha(slinha, "")
        slinha = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(slinha, "")

        glbSQL = "SELECT VH.* FROM VerbasHomologanet VH " _
          & " WHERE SUBSTRING(VH.CdVerbaHomologanet,1,1) = """ & "1" & """ "
        ' Replaces the earnings recordset in glbSnapShot with the deduction items; failure here
        ' exits after the earnings total has already printed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        Do While Not glbSnapShot.EOF
            locValorA = ""
            locValorB = ""
            locValorC = ""
            locDesA = ""
            locDesB = ""
            locDesC = ""
            locCol = 1

            Do While Not glbSnapShot.EOF And locCol <> 0
                If (locCol = 1) Then
                    locMR = ""
                    ' Same row packing as the earnings pass, but the lookup uses "D" and sums into
                    ' locDescontos. The "50" description rebuild is not applied here.
                    locValor = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "D", locMR, False)
                    If locValor <> 0 Or chkImprimeTudo.Value = 1 Then
                        locDescontos = locDescontos + locValor
                        locValorA = VB6Methods.Format6(locValor, "###,###,##0.00", 0, 0)
                        locDesA = glbSnapShot("cdVerbaHomologanet").Value & " " & glbSnapShot("DscVerbaHomologanet").Value & locMR & DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                        locCol = 2
                    End If
                ElseIf locCol = 2 Then
                    locMR = ""
                    locValor = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "D", locMR, False)
                    If locValor <> 0 Or chkImprimeTudo.Value = 1 Then
                        locDescontos = locDescontos + locValor
                        locValorB = VB6Methods.Format6(locValor, "###,###,##0.00", 0, 0)
                        locDesB = glbSnapShot("cdVerbaHomologanet").Value & " " & glbSnapShot("DscVerbaHomologanet").Value & locMR & DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                        locCol = 3
                    End If
                ElseIf locCol = 3 Then
                    locMR = ""
                    locValor = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "D", locMR, False)
                    If locValor <> 0 Or chkImprimeTudo.Value = 1 Then
                        locDescontos = locDescontos + locValor
                        locValorC = VB6Methods.Format6(locValor, "###,###,##0.00", 0, 0)
                        locDesC = glbSnapShot("cdVerbaHomologanet").Value & " " & glbSnapShot("DscVerbaHomologanet").Value & locMR & DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                        locCol = 0
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop

            If locDesA <> "" Then
                LinhaVerbas(locDesA, locValorA, locDesB, locValorB, locDesC, locValorC)
            End If
        Loop

        locValorC = VB6Methods.Format6(locDescontos, "###,###,##0.00", 0, 0)
        LinhaVerbas("", " ", " ", "", "TOTAL DEDUÇÕES ", locValorC)

        ' Net is earnings minus deductions, for example 1.500,00 - 300,00 = 1.200,00. The
        ' formatted text, not the number, is what glfValorLiquido keeps.
        locValorC = VB6Methods.Format6(locProventos - locDescontos, "###,###,##0.00", 0, 0)
        glfValorLiquido = "0"
        glfValorLiquido = locValorC
        LinhaVerbas("", "", " ", "", "VALOR LÍQUIDO ", locValorC)
    End Sub

    ''' <summary>
    ''' Prints one table row. Each description is wrapped onto up to three printed lines and each
    ''' amount is right-aligned on the first line only, followed by a closing rule. The value
    ''' parameters are ByRef, so the caller's variables are changed when blanked.
    ''' </summary>
    Private Sub LinhaVerbas(ByVal parDesA As Object _
                          , ByRef parValA As Object _
                          , ByVal parDesB As Object _
                          , ByRef parValB As Object _
                          , ByVal parDesC As Object, ByRef parValC As String)
        Dim locDesA_1 As String
        Dim locDesA_2 As String
        Dim locDesA_3 As String
        Dim locDesB_1 As String
        Dim locDesB_2 As String
        Dim locDesB_3 As String
        Dim locDesC_1 As String
        Dim locDesC_2 As String
        Dim locDesC_3 As String
        Dim slinha As String

        ' Column A holds 25 characters per line and columns B and C hold 21. Example: a
        ' 60-character description in A splits into characters 1-25, 26-50 and 51-60.
        locDesA_1 = Mid(CStr(parDesA), 1, 25)
        If VB6Methods.Len6(parDesA) > 25 Then locDesA_2 = Mid(CStr(parDesA), 26, 25) Else locDesA_2 = ""
        If VB6Methods.Len6(parDesA) > 50 Then locDesA_3 = Mid(CStr(parDesA), 51, 25) Else locDesA_3 = ""
        locDesB_1 = Mid(CStr(parDesB), 1, 21)
        If VB6Methods.Len6(parDesB) > 21 Then locDesB_2 = Mid(CStr(parDesB), 22, 21) Else locDesB_2 = ""
        If VB6Methods.Len6(parDesB) > 42 Then locDesB_3 = Mid(CStr(parDesB), 43, 21) Else locDesB_3 = ""
        locDesC_1 = Mid(CStr(parDesC), 1, 21)
        If VB6Methods.Len6(parDesC) > 21 Then locDesC_2 = Mid(CStr(parDesC), 22, 21) Else locDesC_2 = ""
        If VB6Methods.Len6(parDesC) > 42 Then locDesC_3 = Mid(CStr(parDesC), 43, 21) Else locDesC_3 = ""

        ' The comparison uses the comma-decimal form that the "###,###,##0.00" mask yields for
        ' zero, so zero amounts, including zero totals, print as empty cells.
        If Trim(CStr(parValA)) = "0,00" Then parValA = ""
        If Trim(CStr(parValB)) = "0,00" Then parValB = ""
        If Trim(parValC) = "0,00" Then parValC = ""

        ' The widths add up to a 130-character line: 2 + 25 + 3 + 15 + 3 + 21 + 3 + 15 + 3 + 21 +
        ' 3 + 16 + 3. Space needs non-negative counts, so an amount must not be wider than its 15-
        ' or 16-character field.
        slinha = "| " & locDesA_1 & Space(25 - VB6Methods.Len6(locDesA_1)) & " | " & Space(15 - VB6Methods.Len6(parValA)) & parValA & " | " _
                      & locDesB_1 & Space(21 - VB6Methods.Len6(locDesB_1)) & " | " & Space(15 - VB6Methods.Len6(parValB)) & parValB & " | " _
                      & locDesC_1 & Space(21 - VB6Methods.Len6(locDesC_1)) & " | " & Space(16 - VB6Methods.Len6(parValC)) & parValC & " | "
        supImprimeLinha(slinha, " ")
        ' The second line is always printed, even when every description fits on one line, so each
        ' row takes at least two lines plus the rule.
        slinha = "| " & locDesA_2 & Space(25 - VB6Methods.Len6(locDesA_2)) & " | " & Space(15) & " | " _
                      & locDesB_2 & Space(21 - VB6Methods.Len6(locDesB_2)) & " | " & Space(15) & " | " _
                      & locDesC_2 & Space(21 - VB6Methods.Len6(locDesC_2)) & " | " & Space(16) & " | "
        supImprimeLinha(slinha, " ")
        ' A third line is printed only when at least one description ran past 50 (A) or 42 (B, C)
        ' characters.
        If VB6Methods.Len6(Trim(locDesA_3 & locDesB_3 & locDesC_3)) > 0 Then
            slinha = "| " & locDesA_3 & Space(25 - VB6Methods.Len6(locDesA_3)) & " | " & Space(15) & " | " _
                          & locDesB_3 & Space(21 - VB6Methods.Len6(locDesB_3)) & " | " & Space(15) & " | " _
                          & locDesC_3 & Space(21 - VB6Methods.Len6(locDesC_3)) & " | " & Space(16) & " | "
            supImprimeLinha(slinha, " ")
        End If

        slinha = "|" & VB6Methods.String6(130, "_") & "|"
        supImprimeLinha(slinha, "")
    End Sub

    ''' <summary>
    ''' Ends a page with a right-aligned "- continua -" marker (119 spaces plus 12 characters), a
    ''' blank line and a form feed (Chr(12)), then adds one to the shared locQtLinhas counter.
    ''' </summary>
    Private Sub ImpressaoNormalContinua()
        Dim SLinha As String
        SLinha = VB6Methods.String6(119, " ") & "- continua -"
        supImprimeLinha(SLinha, "")
        SLinha = ""
        supImprimeLinha(SLinha, "")
        SLinha = Chr(12)
        supImprimeLinha(SLinha, "")
        locQtLinhas += 1
    End Sub

    ''' <summary>
    ''' Prints the observation text held in locobs in two 75-character slices, characters 1-75 and
    ''' 76-150; anything beyond 150 characters is not printed. It then prints a 132-character rule
    ''' and a blank line.
    ''' </summary>
    Private Sub ImpressaoNormalOBS()
        Dim slinha As String
        glbSQL = VB6Methods.Format6(SnpRelatorio("nrCPF").Value, _
        "000\.000\.000\-00", 0, 0)
        slinha = "OBSERVAÇÃO: " & Mid(locobs.Value, 1, 75)
        supImprimeLinha(slinha, "")
        ' The 12 spaces match the width of the "OBSERVAÇÃO: " label, so the second slice lines up
        ' under the first.
        slinha = "            " & Mid(locobs.Value, 76, 75)
        supImprimeLinha(slinha, "")
        slinha = VB6Methods.String6(132, "_")
        supImprimeLinha(slinha, "<CR>")
        slinha = Space(132)
        supImprimeLinha(slinha, "")
        ' Clears locobs and sets locInObs to -1, the value VB uses for True; both are class state
        ' read by other code.
        locobs.Value = ""
        locInObs = -1
    End Sub

End Class
