' Prints a fixed-width payment report grouped by the cdEntidade field, with two lines per payment
' row of snpRelatorio. When the entity code changes, it prints the previous entity's subtotal and
' starts a new group. At the end it prints the last group's subtotal and a grand total. Per-entity
' sums live in the glfvl* fields and grand sums in the glftot* fields; both are shared class
' state. Option Strict Off allows the late-bound field values and formatted strings to be added to
' numeric totals without explicit casts.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Partial Public Class clrImprimeEntidadeExternaA
    Inherits SULibrary.SUControlador
    
    'por matricula
    
    Private Sub imprimeNivel1_Produtor()

        Try
           
            ' Only the grand expense-fee total is zeroed here. The other glftot* totals are not,
            ' so they add onto whatever values they already hold when this method runs.
            glftotTxExp = 0
            ' The grouping is a control break on cdEntidade, so rows must arrive grouped by
            ' entity. If the same code shows up in two separate runs, it gets two groups and two
            ' subtotals.
            While Not snpRelatorio.EOF

                'verifica se foi solicitado o cancelamento do relatorio
                If glbRelatorioCancelado Then Exit While

                ' The column header is printed whenever glbSaltouPagina is set. That includes the
                ' first pass if the flag is already set on entry.
                If glbSaltouPagina Then
                    supImprimeLinha(" Cód. Nome                  Data Pagamento Sequencia  Filial  Local RAT     ISS       PIS       IRPJ      COFINS    CSLL   Taxa Exp.", "")
                    supImprimeLinha("", "")
                    supImprimeLinha(Space(65) & "     BASE INSS      INSS         IR   INSS EMP. Líquido  Out.Entid.", "")
                    supImprimeLinha("", "")
                    supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
                    supImprimeLinha("", "")
                End If

                glfLinha = ""

                If glfCdMat <> snpRelatorio("cdEntidade").Value Then
                
                    ' Skipped while glfCdMat is zero or negative, so no empty subtotal is printed
                    ' before the first group when the code starts at zero.
                    If glfCdMat > 0 Then
                        glfLinha = Space(49) & "TOTAL.......  " & Format6(Format6(glfvlRAT, "###,##0.00"), "@@@@@@@") & Format6(Format6(glfvlISS, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(glfvlPIS, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(glfvlIRPJ, "###,##0.00"), "@@@@@@@@@@@") & Space(6) & Format6(Format6(glfvlCofins, "###,##0.00"), "@@@@@@") & Space(4) & Format6(Format6(glfvlCSLL, "###,##0.00"), "@@@@@") & Space(3) & Format6(Format6(glfTxExp, "##,##0.00"), "@@@@@@@@")
                        supImprimeLinha(glfLinha, "")
                        supImprimeLinha("", "")
                        glfLinha = Space(66) & Format6(Format6(glfvlBase, "###,##0.00"), "@@@@@@@@@@@@@") & Format6(Format6(glfvlDesc, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(glfvlIRRF, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(glfvlINSS, "###,##0.00"), "@@@@@@@@@@@@") & Format6(Format6(glfvlLiq, "###,##0.00"), "@@@@@@@@@") & Space(2) & Format6(Format6(glfvlOutras, "###,##0.00"), "@@@@@@@@@")
                        supImprimeLinha(glfLinha, "")
                        supImprimeLinha("", "")
                    End If

                    ' Every per-entity accumulator is cleared here, after the old group's subtotal
                    ' is printed and before the current row is added. This keeps each subtotal
                    ' limited to one entity.
                    glfCdMat = snpRelatorio("cdEntidade").Value
                    glfContador = 0
                    glfvlBase = 0
                    glfvlIRRF = 0
                    glfvlDesc = 0
                    glfvlINSS = 0
                    glfvlLiq = 0
                    glfvlRAT = 0
                    glfvlISS = 0
                    glfvlPIS = 0
                    glfvlIRPJ = 0
                    glfvlCofins = 0
                    glfvlCSLL = 0
                    glfvlOutras = 0
                    glfTxExp = 0
                    ' With a four-character code, the prefix is 4 + 1 + 24 + 2 = 31 characters.
                    ' That matches the 31 spaces used on the entity's later rows, so the date
                    ' column lines up. Names longer than 24 characters are cut.
                    glfLinha = Format6(snpRelatorio("cdEntidade").Value, "@@@@") & " " & Mid(snpRelatorio("NmEntidade").Value, 1, 24) & Space(24 - Len6(Mid(snpRelatorio("NmEntidade").Value, 1, 24))) & Space(2)
                    ' Padding is applied only when the prefix is shorter than 30 characters.
                    If Len6(glfLinha) < 30 Then glfLinha = glfLinha & Space(30 - Len6(glfLinha))

                Else
                    glfLinha = Space(31)
                End If

                glfLinha = glfLinha & Format6(snpRelatorio("DtPagamento").Value, "dd/mm/yyyy") & Space(6) & Format6(snpRelatorio("sqPagamento").Value, "@@") & Space(6) & Format6(snpRelatorio("cdFilialPagamento").Value, "00") & Space(2) & Format6(snpRelatorio("cdlocal").Value, "00000")
            
                ' Net value is gross minus ISS, advance, IRRF, contribution discount and expense
                ' fee. RAT, PIS, IRPJ, COFINS and CSLL are not deducted. Example: 1000 - (50 + 100
                ' + 15 + 110 + 5) = 720.
                glfvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) + CDbl(snpRelatorio("vlAdiantamento").Value) + CDbl(snpRelatorio("vlIRRF").Value) + CDbl(snpRelatorio("vlDescontoContribuicao").Value) + CDbl(snpRelatorio("VlTxExpediente").Value))

                ' The first detail line holds the withholding columns. The @ patterns right-align
                ' each formatted value into a fixed width to match the header.
                glfLinha = glfLinha & Format6(Format6(snpRelatorio("vlDescRat").Value, "##,##0.00"), "@@@@@@") & Format6(Format6(snpRelatorio("vlISS").Value, "##,##0.00"), "@@@@@@@@@") & Space(4) & Format6(Format6(snpRelatorio("vlPIS").Value, "##,##0.00"), "@@@@@@") & Space(5) & Format6(Format6(snpRelatorio("vlIRPJ").Value, "##,##0.00"), "@@@@@@") & Space(6) & Format6(Format6(snpRelatorio("vlCofins").Value, "##,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(snpRelatorio("vlCsll").Value, "##,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(snpRelatorio("VlTxExpediente").Value, "##,#0.00"), "@@@@@@@@")
                supImprimeLinha(glfLinha, "")
                supImprimeLinha("", "")

                ' The second detail line holds gross, INSS discount, IRRF, company INSS, the net
                ' value from glfvlwk, and other entities.
                glfLinha = Space(69) & Format6(Format6(snpRelatorio("vlBruto").Value, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(snpRelatorio("vlDescontoContribuicao").Value, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(snpRelatorio("vlIRRF").Value, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00"), "###,##0.00"), "@@@@@@@@@@@@") & Format6(Format6(glfvlwk, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(snpRelatorio("vloutrasentidades").Value, "###,##0.00"), "@@@@@@@@@@@")
                supImprimeLinha(glfLinha, "")
                supImprimeLinha("", "")

                glfLinha = Space(30)
                ' Each amount is added twice: once to the entity's glfvl* subtotal and once to the
                ' matching glftot* grand total further down.
                glfvlBase = glfvlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                glfvlIRRF = glfvlIRRF + snpRelatorio("vlIRRF").Value
                glfvlDesc = glfvlDesc + snpRelatorio("vlDescontoContribuicao").Value
                ' Company INSS is first formatted with two decimals. The resulting string is then
                ' converted back to a number by the addition, so the sums use the rounded value.
                glfvlINSS = glfvlINSS + Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00")
                glfvlRAT = glfvlRAT + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                glfvlISS = glfvlISS + TrataNulo(snpRelatorio("vlISS").Value, "V")
                glfvlPIS = glfvlPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                glfvlIRPJ = glfvlIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                glfvlCofins = glfvlCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                glfvlCSLL = glfvlCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")
                glfTxExp = glfTxExp + TrataNulo(snpRelatorio("VlTxExpediente").Value, "V")

                ' The net subtotal is built from glfvlwk rather than a field, so it always agrees
                ' with the net values printed on the detail lines.
                glfvlLiq = glfvlLiq + glfvlwk
                glfvlOutras = glfvlOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")
                glftotRAT = glftotRAT + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                glftotISS = glftotISS + TrataNulo(snpRelatorio("vlISS").Value, "V")
                glftotPIS = glftotPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                glftotIRPJ = glftotIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                glftotCofins = glftotCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                glftotCSLL = glftotCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")

                glftotVlBase = glftotVlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                glftotVlIRRF = glftotVlIRRF + TrataNulo(snpRelatorio("vlIRRF").Value, "V")
                glftotDesc = glftotDesc + TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
                glftotINSS = glftotINSS + TrataNulo(Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00"), "V")
                glftotLiq = glftotLiq + glfvlwk
                glfVlGeralOutras = glfVlGeralOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")
                glftotTxExp = glftotTxExp + TrataNulo(snpRelatorio("VlTxExpediente").Value, "V")
                ' Advancing last means every row is printed and added before the next entity
                ' comparison.
                snpRelatorio.MoveNext()
            End While

            ' Prints the last group's subtotal, which the loop never reaches because no later code
            ' change triggers it. With no rows, it shows whatever the accumulators held on entry.
            glfLinha = Space(50) & "TOTAL.......  " & Format6(Format6(glfvlRAT, "###,##0.00"), "@@@@@@") & Format6(Format6(glfvlISS, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(glfvlPIS, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(glfvlIRPJ, "###,##0.00"), "@@@@@@@@@@@") & Space(6) & Format6(Format6(glfvlCofins, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(glfvlCSLL, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(glfTxExp, "##,##0.00"), "@@@@@@@@")
            supImprimeLinha(glfLinha, "")
            supImprimeLinha("", "")
            glfLinha = Space(66) & Format6(Format6(glfvlBase, "###,##0.00"), "@@@@@@@@@@@@@") & Format6(Format6(glfvlDesc, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(glfvlIRRF, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(glfvlINSS, "###,##0.00"), "@@@@@@@@@@@@") & Format6(Format6(glfvlLiq, "###,##0.00"), "@@@@@@@@@") & Space(5) & Format6(Format6(glfvlOutras, "###,##0.00"), "@@@@@@")
            supImprimeLinha(glfLinha, "")
            supImprimeLinha("", "")

            supImprimeLinha("", "")
            ' The grand total adds in every row seen, across all groups, in the same column layout
            ' as the subtotals.
            glfLinha = Space(43) & "TOTAL GERAL........ " & Format6(Format6(glftotRAT, "###,##0.00"), "@@@@@@@") & Format6(Format6(glftotISS, "###,##0.00"), "@@@@@@@@@") & Format6(Format6(glftotPIS, "###,##0.00"), "@@@@@@@@@@") & Format6(Format6(glftotIRPJ, "###,##0.00"), "@@@@@@@@@@@") & Space(6) & Format6(Format6(glftotCofins, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(glftotCSLL, "###,##0.00"), "@@@@@@") & Space(3) & Format6(Format6(glftotTxExp, "##,##0.00"), "@@@@@@@@")
            supImprimeLinha(glfLinha, "")
            supImprimeLinha("", "")
            glfLinha = Space(66) & Format6(Format6(glftotVlBase, "###,##0.00"), "@@@@@@@@@@@@@") & Format6(Format6(glftotDesc, "##,##0.00"), "@@@@@@@@@@") & Format6(Format6(glftotVlIRRF, "###,##0.00"), "@@@@@@@@@@@") & Format6(Format6(glftotINSS, "###,##0.00"), "@@@@@@@@@@@@") & " " & Format6(Format6(glftotLiq, "###,##0.00"), "@@@@@@@@") & Format6(Format6(glfVlGeralOutras, "###,##0.00"), "@@@@@@@@@@")
            supImprimeLinha(glfLinha, "")

        Catch ex As Exception
            ' Any exception goes to supTrataErro, and the report stops at the line where it
            ' failed, without totals.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
