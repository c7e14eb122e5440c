' Prints a grouped report from the recordset snpRelatorio. Each row prints two detail lines, and
' each row's values are added both to per-entity fields (loc...) and to grand-total fields
' (loctot..., LocVlGeralOutras). When cdEntidade changes, the previous entity's two-line subtotal
' is printed and the per-entity fields are zeroed. After the loop it prints the last subtotal,
' then the grand total, then ends the report. All state lives in fields of the partial class, so
' the rows must arrive ordered by entity. The grand-total fields other than loctotTxExp must
' already be zero on entry.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrImprimeEntidadeExterna
    Inherits SUControlador

    ''' <summary>
    ''' Reads snpRelatorio from its current position to EOF, so the caller must open it and leave it
    ''' on the first row. Group breaks compare only against the previous row, so an entity code that
    ''' reappears later starts a second group with its own subtotal.
    ''' </summary>
    Private Sub imprimeNivel1()
        ' Only this grand total is reset here. The other loctot fields and LocVlGeralOutras keep
        ' whatever they held when the method was entered.
        loctotTxExp = 0

        ' The loop stops at EOF or when glbRelatorioCancelado is set. Either way, execution falls
        ' through to print the last subtotal and the grand total from what was accumulated so far.
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While

            ' A nonzero glbSaltouPagina reprints the column headings before the next row. The
            ' Space counts and "@" widths used below place the values under these headings.
            If glbSaltouPagina <> 0 Then
                supImprimeLinha(" Cód. Nome                        Dt. Pagto Seq. Filial Local  RAT     ISS       PIS       IRPJ      COFINS         CSLL   Taxa Exp.", "")
                supImprimeLinha("", "")
                supImprimeLinha(Space(65) + "BASE INSS      INSS         IR    INSS EMP.     Líquido  Out.Entid.", "")
                supImprimeLinha("", "")
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
                supImprimeLinha("", "")
            End If

            locLinha = ""

            ' A group break happens when the row's entity differs from LocCdMat.
            If LocCdMat <> snpRelatorio!cdEntidade.Value Then
                ' Skips the subtotal before any entity has been seen, which depends on entity
                ' codes being positive and LocCdMat starting at zero or less.
                If LocCdMat > 0 Then
                    ' The 48 spaces plus the 13-character "TOTAL......  " come to 61 columns. This
                    ' matches the 34 + 26 characters of the row's date/sequence/branch/location
                    ' block plus its Space(1), so the RAT subtotal sits under the row's RAT value.
                    locLinha = Space(48) + "TOTAL......  " + VB6Methods.Format6(VB6Methods.Format6(locvlRAT, "###,##0.00", 0, 0), "@@@@@", 0, 0) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlISS, "###,##0.00", 0, 0), "@@@@@@@@", 0, 0) + Space(4) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlPIS, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(5) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlIRPJ, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(6) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlCofins, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(7) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlCSLL, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(4) +
                               VB6Methods.Format6(VB6Methods.Format6(locTxExp, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0)

                    supImprimeLinha(locLinha, "")
                    supImprimeLinha("", "")

                    ' Space(62) plus a 12-wide field matches the row's second line. The IRRF field
                    ' here is 11 wide, matching the row's Space(1) plus a 10-wide field.
                    locLinha = Space(62) + VB6Methods.Format6(VB6Methods.Format6(locvlBase, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlDesc, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) +
                               VB6Methods.Format6(VB6Methods.Format6(LocvlIRRF, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlINSS, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlLiq, "###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0) + Space(6) +
                               VB6Methods.Format6(VB6Methods.Format6(locvlOutras, "###,##0.00", 0, 0), "@@@@@@", 0, 0)

                    supImprimeLinha(locLinha, "")
                    supImprimeLinha("", "")
                End If
                ' Takes the new entity as the current key. The per-entity fields are zeroed only
                ' after the previous subtotal has been printed from them.
                LocCdMat = CInt(snpRelatorio!cdEntidade.Value)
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

                ' Builds the entity code right-aligned in 5 characters, a space, the name cut or
                ' padded to 26 characters, and 2 spaces. That makes 34 characters, the same width
                ' as the Space(34) used for a continuing entity.
                locLinha = VB6Methods.Format6(snpRelatorio!cdEntidade.Value, "@@@@@", 0, 0) + " " +
                           Mid(snpRelatorio!NmEntidade.Value, 1, 26) +
                           Space(26 - VB6Methods.Len6(Mid(snpRelatorio!NmEntidade.Value, 1, 26))) + Space(2)

                ' With the 5+1+26+2 layout the line is already 34 characters long, so this padding
                ' applies only when the pieces come out shorter.
                If VB6Methods.Len6(locLinha) < 33 Then locLinha += Space(33 - VB6Methods.Len6(locLinha))

            Else
                ' Later rows of the same entity leave the code and name columns blank, so only the
                ' first row of a group shows them.
                locLinha = Space(34)
            End If

            ' The date, a 2-wide sequence number, a two-digit branch and a three-digit location
            ' complete the fixed columns before the amounts.
            locLinha += VB6Methods.Format6(snpRelatorio!dtPagamento.Value, "dd/mm/yyyy", 0, 0) +
                        Space(3) +
                        VB6Methods.Format6(snpRelatorio!sqPagamento.Value, "@@", 0, 0) + Space(4) +
                        VB6Methods.Format6(snpRelatorio!cdFilialPagamento.Value, "00", 0, 0) + Space(2) +
                        VB6Methods.Format6(snpRelatorio!cdlocal.Value, "000", 0, 0)

            ' Net value printed as Líquido. It is gross minus ISS, advance, IRRF, contribution
            ' deduction, expense fee and other entities. For example, 1000 − (50 + 100 + 15 + 110
            ' + 5 + 20) gives 700. PIS, IRPJ, COFINS, CSLL, RAT and employer INSS are not
            ' subtracted.
            locvlwk = CDbl(snpRelatorio!vlBruto.Value) -
                      (CDbl(snpRelatorio!vlISS.Value) +
                       CDbl(snpRelatorio!vlAdiantamento.Value) +
                       CDbl(snpRelatorio!vlIRRF.Value) +
                       CDbl(snpRelatorio!vlDescontoContribuicao.Value) +
                       CDbl(snpRelatorio!VlTxExpediente.Value) + snpRelatorio!vlOutrasentidades.Value)

            ' First detail line: RAT, ISS, PIS, IRPJ, COFINS, CSLL and expense fee. Each is
            ' formatted with thousands separators, then right-aligned in the same widths and gaps
            ' as the subtotal line.
            locLinha += Space(1) +
                        VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlDescRat.Value, "##,##0.00", 0, 0), "@@@@@", 0, 0) +
                        VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlISS.Value, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0) + Space(4) +
                        VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlPIS.Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(5) +
                        VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlIRPJ.Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(6) +
                        VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlCofins.Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(7) +
                        VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlCsll.Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(4) +
                        VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!VlTxExpediente.Value, "##,#0.00", 0, 0), "@@@@@@@@", 0, 0)

            supImprimeLinha(locLinha, "")
            supImprimeLinha("", "")

            ' Second detail line: INSS base, contribution deduction, IRRF, employer INSS cut to 2
            ' decimals, the computed net, and other entities.
            locLinha = Space(62) + VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlBrutoINSS.Value, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) +
                       VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlDescontoContribuicao.Value, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) +
                       Space(1) + VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vlIRRF.Value, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) +
                       VB6Methods.Format6(VB6Methods.Format6(TruncaDecimal(snpRelatorio!vlINSSEmpresa.Value, 2), "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) +
                       VB6Methods.Format6(VB6Methods.Format6(locvlwk, "###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0) +
                       VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!vloutrasentidades.Value, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)

            supImprimeLinha(locLinha, "")
            supImprimeLinha("", "")

            locLinha = Space(30)
            ' Per-entity sums for the subtotal lines. Most values go through TrataNulo with "V"
            ' before being added.
            locvlBase += TrataNulo(snpRelatorio!vlBrutoINSS.Value, "V")
            LocvlIRRF += snpRelatorio!vlIRRF.Value
            locvlDesc += snpRelatorio!vlDescontoContribuicao.Value
            ' Adds the same TruncaDecimal(…, 2) figure that the row line prints, so the subtotal
            ' is the sum of the printed values.
            locvlINSS += TruncaDecimal(snpRelatorio!vlINSSEmpresa.Value, 2)
            locvlRAT += TrataNulo(snpRelatorio!vlDescRat.Value, "V")
            locvlISS += TrataNulo(snpRelatorio!vlISS.Value, "V")
            locvlPIS += TrataNulo(snpRelatorio!vlPIS.Value, "V")
            locvlIRPJ += TrataNulo(snpRelatorio!vlIRPJ.Value, "V")
            locvlCofins += TrataNulo(snpRelatorio!vlCofins.Value, "V")
            locvlCSLL += TrataNulo(snpRelatorio!vlCsll.Value, "V")
            locTxExp += TrataNulo(snpRelatorio!VlTxExpediente.Value, "V")
            ' The net column has no source field, so it is summed from locvlwk as computed for
            ' each row.
            locvlLiq += locvlwk
            locvlOutras += TrataNulo(snpRelatorio!vloutrasentidades.Value, "V")

            ' Grand totals collect the same per-row values across every entity and are never reset
            ' inside the loop.
            loctotRAT += TrataNulo(snpRelatorio!vlDescRat.Value, "V")
            loctotISS += TrataNulo(snpRelatorio!vlISS.Value, "V")
            loctotPIS += TrataNulo(snpRelatorio!vlPIS.Value, "V")
            loctotIRPJ += TrataNulo(snpRelatorio!vlIRPJ.Value, "V")
            loctotCofins += TrataNulo(snpRelatorio!vlCofins.Value, "V")
            loctotCSLL += TrataNulo(snpRelatorio!vlCsll.Value, "V")

            loctotVlBase += TrataNulo(snpRelatorio!vlBrutoINSS.Value, "V")
            LoctotVlIRRF += TrataNulo(snpRelatorio!vlIRRF.Value, "V")
            loctotDesc += TrataNulo(snpRelatorio!vlDescontoContribuicao.Value, "V")
            loctotINSS += TrataNulo(TruncaDecimal(snpRelatorio!vlINSSEmpresa.Value, 2), "V")
            loctotLiq += locvlwk
            LocVlGeralOutras += TrataNulo(snpRelatorio!vloutrasentidades.Value, "V")
            loctotTxExp += TrataNulo(snpRelatorio!VlTxExpediente.Value, "V")

            ' Advancing last means that a row processed after a page-break check is never read
            ' twice.
            snpRelatorio.MoveNext()
        End While

        'Imprime o ultimo
        locLinha = Space(48) + "TOTAL......  " + VB6Methods.Format6(VB6Methods.Format6(locvlRAT, "###,##0.00", 0, 0), "@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlISS, "###,##0.00", 0, 0), "@@@@@@@@", 0, 0) + Space(4) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlPIS, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(5) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlIRPJ, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(6) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlCofins, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(7) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlCSLL, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(4) +
                   VB6Methods.Format6(VB6Methods.Format6(locTxExp, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0)

        supImprimeLinha(locLinha, "")
        supImprimeLinha("", "")

        locLinha = Space(62) + VB6Methods.Format6(VB6Methods.Format6(locvlBase, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlDesc, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(LocvlIRRF, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlINSS, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlLiq, "###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0) + Space(6) +
                   VB6Methods.Format6(VB6Methods.Format6(locvlOutras, "###,##0.00", 0, 0), "@@@@@@", 0, 0)

        supImprimeLinha(locLinha, "")
        supImprimeLinha("", "")

        'Imprime o Total Geral
        supImprimeLinha("", "")
        supImprimeLinha("", "")

        ' Space(39) plus the 20-character label plus Space(2) comes to 61 columns, matching the
        ' subtotal's RAT column.
        locLinha = Space(39) + "TOTAL GERAL........ " + Space(2) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotRAT, "###,##0.00", 0, 0), "@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotISS, "###,##0.00", 0, 0), "@@@@@@@@", 0, 0) + Space(4) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotPIS, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(5) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotIRPJ, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(6) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotCofins, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(7) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotCSLL, "###,##0.00", 0, 0), "@@@@@@", 0, 0) + Space(4) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotTxExp, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0)

        supImprimeLinha(locLinha, "")
        supImprimeLinha("", "")

        ' Space(63) plus an 11-wide field ends at column 74, as the 62 + 12 layout does in the
        ' subtotal and detail lines.
        locLinha = Space(63) + VB6Methods.Format6(VB6Methods.Format6(loctotVlBase, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotDesc, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(LoctotVlIRRF, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) +
                   VB6Methods.Format6(VB6Methods.Format6(loctotINSS, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) + " " +
                   VB6Methods.Format6(VB6Methods.Format6(loctotLiq, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) + " " +
                   VB6Methods.Format6(VB6Methods.Format6(LocVlGeralOutras, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)

        supImprimeLinha(locLinha, "")

        ' Closes the report after the grand total. It is also reached when the loop ended through
        ' cancellation.
        supFinalizaRelatorio(Nothing)
    End Sub

End Class
