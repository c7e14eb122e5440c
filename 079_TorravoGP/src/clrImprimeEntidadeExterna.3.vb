' Prints a report of payments to external entities, grouped by entity code, by walking the
' recordset snpRelatorio from its current position to EOF. Each payment prints as two lines, and a
' subtotal block is printed whenever the entity code changes. A grand total follows at the end.
' The per-entity accumulators (locvl*, LocvlIRRF, locTxExp) and the grand-total accumulators
' (loctot*, LoctotVlIRRF, LocVlGeralOutras) are fields shared with the rest of the partial class.
' Only loctotTxExp is zeroed here, so the caller must set the other totals and LocCdMat before the
' call.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT

Partial Public Class clrImprimeEntidadeExterna
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Relies on glbRelatorioCancelado and glbSaltouPagina being set outside this method, and on
    ''' the recordset already being open.
    ''' </summary>
    Private Sub imprimeNivel1_Produtor()
        Try

            ' Of the grand totals, only the expedient fee total is cleared here; every other
            ' loctot* total keeps the value it had on entry.
            loctotTxExp = 0
            While snpRelatorio.EOF = False
                ' The cancel flag is checked once per record. Leaving the loop this way still
                ' prints the subtotal and grand total of what was accumulated so far.
                If glbRelatorioCancelado = True Then Exit While
                ' The three-line column header is printed again on each record for which this flag
                ' is true, so the columns stay labelled across pages.
                If glbSaltouPagina Then
                    supImprimeLinha(" Cód. Nome                  Data Pagamento Sequencia  Filial  Local RAT     ISS       PIS       IRPJ      COFINS    CSLL   Taxa Exp.")
                    supImprimeLinha("")
                    supImprimeLinha(Space(65) & "     BASE INSS      INSS         IR   INSS EMP. Líquido  Out.Entid.")
                    supImprimeLinha("")
                    supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------")
                    supImprimeLinha("")
                End If
                locLinha = ""
                ' This is a control break on cdEntidade. The records must arrive sorted by entity,
                ' or one entity gets several subtotal blocks.
                If LocCdMat <> snpRelatorio("cdEntidade").Value Then
                    ' A positive LocCdMat means an earlier entity has totals waiting to be
                    ' printed. On the first record it must not be positive, so no empty subtotal
                    ' is printed.
                    If LocCdMat > 0 Then
                        locLinha = Space(49) & "TOTAL.......  " & Format6(Format6(locvlRAT, "###,##0.00"), "@@@@@@@") & Format6(Format6(locvlISS, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(locvlPIS, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(locvlIRPJ, "###,##0.00"), "@@@@@@@@@@@") & Space(6) & Format6(Format6(locvlCofins, "###,##0.00"), "@@@@@@") & Space(4) & Format6(Format6(locvlCSLL, "###,##0.00"), "@@@@@") & Space(3) & Format6(Format6(locTxExp, "##,##0.00"), "@@@@@@@@")
                        supImprimeLinha(locLinha)
                        supImprimeLinha("")
                        locLinha = Space(66) & Format6(Format6(locvlBase, "###,##0.00"), "@@@@@@@@@@@@@") & Format6(Format6(locvlDesc, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(LocvlIRRF, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(locvlINSS, "###,##0.00"), "@@@@@@@@@@@@") & Format6(Format6(locvlLiq, "###,##0.00"), "@@@@@@@@@") & Space(2) & Format6(Format6(locvlOutras, "###,##0.00"), "@@@@@@@@@")
                        supImprimeLinha(locLinha)
                        supImprimeLinha("")
                    End If
                    ' Remembers the new entity and zeroes its accumulators, so the next subtotal
                    ' covers only this entity's records.
                    LocCdMat = snpRelatorio("cdEntidade").Value
                    locContador = 0
                    locvlBase = 0
                    LocvlIRRF = 0
                    locvlDesc = 0
                    locvlINSS = 0
                    locvlLiq = 0
                    locvlRAT = 0
                    locvlISS = 0
                    locvlPIS = 0
                    locvlIRPJ = 0
                    locvlCofins = 0
                    locvlCSLL = 0
                    locvlOutras = 0
                    locTxExp = 0
                    ' The code is right-aligned in 4 columns, then the name is cut and padded to
                    ' exactly 24 characters plus 2 spaces. For code 12 this gives "  12 " followed
                    ' by 26 characters, 31 in all.
                    locLinha = Format6(snpRelatorio("cdEntidade").Value, "@@@@") & " " & Mid(snpRelatorio("NmEntidade").Value, 1, 24) & Space(24 - Len6(Mid(snpRelatorio("NmEntidade").Value, 1, 24))) & Space(2)
                    If Len6(locLinha) < 30 Then
                        locLinha += Space(30 - Len6(locLinha))
                    End If
                Else
                    ' Later rows of the same entity leave the code and name area blank, 31 spaces
                    ' wide like the first row.
                    locLinha = Space(31)
                End If
                locLinha += Format6(snpRelatorio("dtPagamento").Value, "dd/mm/yyyy") & Space(6) & Format6(snpRelatorio("sqPagamento").Value, "@@") & Space(6) & Format6(snpRelatorio("cdFilialPagamento").Value, "00") & Space(2) & Format6(snpRelatorio("cdlocal").Value, "00000")
                ' The net value is gross minus ISS, advance, IRRF, contribution discount,
                ' expedient fee and other entities. Company INSS is not subtracted. For example,
                ' 1000 − (50+0+15+110+5+20) = 800.
                locvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) + CDbl(snpRelatorio("vlAdiantamento").Value) + CDbl(snpRelatorio("vlIRRF").Value) + CDbl(snpRelatorio("vlDescontoContribuicao").Value) + CDbl(snpRelatorio("VlTxExpediente").Value) + +snpRelatorio("vlOutrasentidades").Value)
                locLinha = locLinha & Format6(Format6(snpRelatorio("vlDescRat").Value, "##,##0.00"), "@@@@@@") & Format6(Format6(snpRelatorio("vlISS").Value, "##,##0.00"), "@@@@@@@@@") & Space(4) & Format6(Format6(snpRelatorio("vlPIS").Value, "##,##0.00"), "@@@@@@") & Space(5) & Format6(Format6(snpRelatorio("vlIRPJ").Value, "##,##0.00"), "@@@@@@") & Space(6) & Format6(Format6(snpRelatorio("vlCofins").Value, "##,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(snpRelatorio("vlCsll").Value, "##,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(snpRelatorio("VlTxExpediente").Value, "##,#0.00"), "@@@@@@@@")
                supImprimeLinha(locLinha)
                supImprimeLinha("")
                ' The second line holds gross, contribution discount, IRRF, company INSS (first
                ' formatted to two decimals), the net value from above and other entities.
                locLinha = Space(69) & Format6(Format6(snpRelatorio("vlBruto").Value, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(snpRelatorio("vlDescontoContribuicao").Value, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(snpRelatorio("vlIRRF").Value, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00"), "###,##0.00"), "@@@@@@@@@@@@") & Format6(Format6(locvlwk, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(snpRelatorio("vloutrasentidades").Value, "###,##0.00"), "@@@@@@@@@@@")
                supImprimeLinha(locLinha)
                supImprimeLinha("")
                locLinha = Space(30)
                ' Per-entity sums; most values pass through TrataNulo with "V" before they are
                ' added.
                locvlBase += modComum.TrataNulo(snpRelatorio("vlBruto").Value, "V")
                LocvlIRRF += snpRelatorio("vlIRRF").Value
                locvlDesc += snpRelatorio("vlDescontoContribuicao").Value
                ' Company INSS is added after formatting to "0.00", so the subtotal sums the
                ' two-decimal values, as printed, rather than the raw ones.
                locvlINSS += Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00")
                locvlRAT += modComum.TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                locvlISS += modComum.TrataNulo(snpRelatorio("vlISS").Value, "V")
                locvlPIS += modComum.TrataNulo(snpRelatorio("vlPIS").Value, "V")
                locvlIRPJ += modComum.TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                locvlCofins += modComum.TrataNulo(snpRelatorio("vlCofins").Value, "V")
                locvlCSLL += modComum.TrataNulo(snpRelatorio("vlCsll").Value, "V")
                locTxExp += modComum.TrataNulo(snpRelatorio("VlTxExpediente").Value, "V")
                ' The net value is summed as computed above, not read from the recordset.
                locvlLiq += locvlwk
                locvlOutras += modComum.TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")


                ' Grand totals take the same values as the subtotals but are never reset at an
                ' entity break, so they cover every record read.
                loctotRAT += modComum.TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                loctotISS += modComum.TrataNulo(snpRelatorio("vlISS").Value, "V")
                loctotPIS += modComum.TrataNulo(snpRelatorio("vlPIS").Value, "V")
                loctotIRPJ += modComum.TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                loctotCofins += modComum.TrataNulo(snpRelatorio("vlCofins").Value, "V")
                loctotCSLL += modComum.TrataNulo(snpRelatorio("vlCsll").Value, "V")

                loctotVlBase += modComum.TrataNulo(snpRelatorio("vlBruto").Value, "V")
                LoctotVlIRRF += modComum.TrataNulo(snpRelatorio("vlIRRF").Value, "V")
                loctotDesc += modComum.TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
                loctotINSS += modComum.TrataNulo(Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00"), "V")
                loctotLiq += locvlwk
                LocVlGeralOutras += modComum.TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")
                loctotTxExp += modComum.TrataNulo(snpRelatorio("VlTxExpediente").Value, "V")
                ' Advancing here is what ends the loop at EOF; without it the same record would be
                ' printed forever.
                snpRelatorio.MoveNext()
            End While
            ' The last entity never meets a code change, so its subtotal is printed here. On an
            ' empty recordset this still prints, with whatever the accumulators held on entry.
            locLinha = Space(50) & "TOTAL.......  " & Format6(Format6(locvlRAT, "###,##0.00"), "@@@@@@") & Format6(Format6(locvlISS, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(locvlPIS, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(locvlIRPJ, "###,##0.00"), "@@@@@@@@@@@") & Space(6) & Format6(Format6(locvlCofins, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(locvlCSLL, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(locTxExp, "##,##0.00"), "@@@@@@@@")
            supImprimeLinha(locLinha)
            supImprimeLinha("")
            locLinha = Space(66) & Format6(Format6(locvlBase, "###,##0.00"), "@@@@@@@@@@@@@") & Format6(Format6(locvlDesc, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(LocvlIRRF, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(locvlINSS, "###,##0.00"), "@@@@@@@@@@@@") & Format6(Format6(locvlLiq, "###,##0.00"), "@@@@@@@@@") & Space(5) & Format6(Format6(locvlOutras, "###,##0.00"), "@@@@@@")
            supImprimeLinha(locLinha)
            supImprimeLinha("")
            supImprimeLinha("")
            ' The grand total block uses the same two-line layout as the subtotals but reads the
            ' loctot* accumulators.
            locLinha = Space(43) & "TOTAL GERAL........ " & Format6(Format6(loctotRAT, "###,##0.00"), "@@@@@@@") & Format6(Format6(loctotISS, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(loctotPIS, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(loctotIRPJ, "###,##0.00"), "@@@@@@@@@@@") & Space(6) & Format6(Format6(loctotCofins, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(loctotCSLL, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(loctotTxExp, "##,##0.00"), "@@@@@@@@")
            supImprimeLinha(locLinha)
            supImprimeLinha("")
            locLinha = Space(66) & Format6(Format6(loctotVlBase, "###,##0.00"), "@@@@@@@@@@@@@") & Format6(Format6(loctotDesc, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(LoctotVlIRRF, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(loctotINSS, "###,##0.00"), "@@@@@@@@@@@@") & " " & Format6(Format6(loctotLiq, "###,##0.00"), "@@@@@@@@") & Format6(Format6(LocVlGeralOutras, "###,##0.00"), "@@@@@@@@@@")
            supImprimeLinha(locLinha)
        Catch Ex As Exception
            ' Any exception goes to supTrataErro through Err, and lines already printed stay in
            ' the report.
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    
End Class
