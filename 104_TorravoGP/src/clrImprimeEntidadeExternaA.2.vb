' Prints a fixed-width report from the recordset snpRelatorio, grouped by consecutive values of
' the cdEntidade field. Each row prints two lines: a tax line (RAT, ISS, PIS, IRPJ, COFINS, CSLL,
' fee) and a line with gross, contribution discount, IRRF, company INSS, computed net and
' other-entities values. Each value is added both to per-entity accumulators (glfvl*, glfTxExp)
' and to grand-total accumulators (glftot*, glfVlGeralOutras). When the entity code changes, the
' previous entity's two-line subtotal is printed and its accumulators are zeroed before the new
' entity's header. After the loop, the last entity's subtotal and the grand total are printed and
' the report is finalized, so the recordset must already be open and positioned on its first row.
Option Strict Off
Option Explicit On
Partial Public Class clrImprimeEntidadeExternaA
	Inherits SULibrary.SUControlador
	
	Private Sub imprimeNivel1()
    ' Of the grand-total accumulators, only the fee total is zeroed here; the other glftot* sums
    ' and glfVlGeralOutras keep whatever value they hold on entry, so they must be zeroed before
    ' this method is called.
    glftotTxExp = 0
    While Not (snpRelatorio.EOF)
      ' Checked before each row, so a cancel stops the loop before the current row is printed or
      ' summed. The closing subtotal and grand total below still print for the rows already
      ' processed.
      If SULibrary.modSUPRINT.glbRelatorioCancelado = True Then
        Exit While
      End If
      'Se saltou página imprime cabeç.p1
      If SULibrary.modSUPRINT.glbSaltouPagina Then
        ' Headings are printed only when the print module reports a page break, so the column
        ' titles repeat at the top of each new page. The spacing in these two title strings must
        ' match the column widths used in the detail lines below.
        SULibrary.modSUPRINT.supImprimeLinha(" Cód. Nome                        Dt. Pagto Seq. Filial Local  RAT     ISS       PIS       IRPJ      COFINS         CSLL   Taxa Exp.", "")
        SULibrary.modSUPRINT.supImprimeLinha("", "")
        SULibrary.modSUPRINT.supImprimeLinha(Space(65) & "BASE INSS      INSS         IR    INSS EMP.     Líquido  Out.Entid.", "")
        SULibrary.modSUPRINT.supImprimeLinha("", "")
        SULibrary.modSUPRINT.supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
        SULibrary.modSUPRINT.supImprimeLinha("", "")
      End If
      glfLinha = ""
      'Se trocou de entidade
      If glfCdMat <> snpRelatorio.campos("cdEntidade").Value Then
        ' glfCdMat is zero or less before the first group, so no subtotal is printed ahead of the
        ' first entity.
        If glfCdMat > 0 Then
          'Imprime o total da matricula anterior
          glfLinha = Space(48) & "TOTAL......  " & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlRAT, "###,##0.00", 0, 0), "@@@@@", 0, 0) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlISS, "###,##0.00", 0, 0), "@@@@@@@@", 0, 0) & _
          Space(4) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlPIS, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
          Space(5) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlIRPJ, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
          Space(6) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlCofins, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
          Space(7) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlCSLL, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
          Space(4) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfTxExp, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0)
          SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
          SULibrary.modSUPRINT.supImprimeLinha("", "")
          ' The subtotal's second line starts at column 62 like the detail line at 106, so the
          ' gross, IRRF, INSS, net and other-entities totals line up under their detail values.
          glfLinha = Space(62) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlBase, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlDesc, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlIRRF, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlINSS, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlLiq, "###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0) & _
          Space(6) & _
          VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlOutras, "###,##0.00", 0, 0), "@@@@@@", 0, 0)
          SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
          SULibrary.modSUPRINT.supImprimeLinha("", "")
        End If
        'imprime próxima matricula
        glfCdMat = snpRelatorio.campos("cdEntidade").Value
        ' All per-entity accumulators are zeroed here, after the previous subtotal has been
        ' printed. Reordering these steps would print zeros or carry one entity's values into the
        ' next.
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
        glfLinha = VBLibrary.VB6Methods.Format6(snpRelatorio.campos("cdEntidade").Value, "@@@@@", 0, 0) & " " & _
        Mid(snpRelatorio.campos("NmEntidade").Value, 1, 26) & _
        Space(26 - VBLibrary.VB6Methods.Len6(Mid(snpRelatorio.campos("NmEntidade").Value, 1, 26))) & _
        Space(2)
        ' Pads the prefix to at least 33 characters when the pieces above come out shorter.
        If VBLibrary.VB6Methods.Len6(glfLinha) < 33 Then
          glfLinha = glfLinha & Space(33 - VBLibrary.VB6Methods.Len6(glfLinha))
        End If
      Else
        ' Later rows of the same entity start with 34 blanks instead of the code and name, so the
        ' date column stays aligned under the group's first row.
        glfLinha = Space(34)
      End If
      ' Branch and location are zero-padded to 2 and 3 digits, and the sequence is padded to a
      ' 2-character field.
      glfLinha = glfLinha & _
      VBLibrary.VB6Methods.Format6(snpRelatorio.campos("DtPagamento").Value, "dd/mm/yyyy", 0, 0) & _
      Space(3) & _
      VBLibrary.VB6Methods.Format6(snpRelatorio.campos("sqPagamento").Value, "@@", 0, 0) & _
      Space(4) & _
      VBLibrary.VB6Methods.Format6(snpRelatorio.campos("cdFilialPagamento").Value, "00", 0, 0) & _
      Space(2) & _
      VBLibrary.VB6Methods.Format6(snpRelatorio.campos("cdlocal").Value, "000", 0, 0)
      ' The net value is the gross amount minus ISS, advance, IRRF, contribution discount and
      ' expediente fee. For example, 1000 - (50 + 100 + 15 + 110 + 5) = 720.
      glfvlwk = CDbl(snpRelatorio.campos("vlBruto").Value) - (CDbl(snpRelatorio.campos("vlISS").Value) + CDbl(snpRelatorio.campos("vlAdiantamento").Value) + CDbl(snpRelatorio.campos("vlIRRF").Value) + CDbl(snpRelatorio.campos("vlDescontoContribuicao").Value) + CDbl(snpRelatorio.campos("VlTxExpediente").Value))
      ' Each value is formatted twice: first as a number with thousands separators and two
      ' decimals, then padded on the left by the "@" pattern to a field as wide as its "@" count.
      ' The same widths are repeated on every subtotal and total line to keep the columns aligned.
      glfLinha = glfLinha & _
      Space(1) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlDescRat").Value, "##,##0.00", 0, 0), "@@@@@", 0, 0) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlISS").Value, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0) & _
      Space(4) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlPIS").Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) & _
      Space(5) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlIRPJ").Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) & _
      Space(6) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlCofins").Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) & _
      Space(7) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlCsll").Value, "##,##0.00", 0, 0), "@@@@@@", 0, 0) & _
      Space(4) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("VlTxExpediente").Value, "##,#0.00", 0, 0), "@@@@@@@@", 0, 0)

      SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
      SULibrary.modSUPRINT.supImprimeLinha("", "")
      ' Second detail line: gross, contribution discount, IRRF, company INSS, the net value
      ' computed above, and other entities, under the second heading row.
      glfLinha = Space(62) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlBruto").Value, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlDescontoContribuicao").Value, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & _
      Space(1) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlIRRF").Value, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlINSSEmpresa").Value, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlwk, "###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0) & _
      VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vloutrasentidades").Value, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)
      SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
      SULibrary.modSUPRINT.supImprimeLinha("", "")
      glfLinha = Space(30)
      ' Per-entity sums. IRRF and contribution discount are added to the field value directly,
      ' while the other fields go through modComum.TrataNulo first.
      glfvlBase = glfvlBase + modComum.TrataNulo(snpRelatorio.campos("vlBruto").Value, "V")
      glfvlIRRF = glfvlIRRF + snpRelatorio.campos("vlIRRF").Value
      glfvlDesc = glfvlDesc + snpRelatorio.campos("vlDescontoContribuicao").Value
      ' The company INSS value is rounded to two decimals by formatting it as "0.00", and the
      ' resulting string is converted back to a number when it is added, which Option Strict Off
      ' allows.
      glfvlINSS = glfvlINSS + VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlINSSEmpresa").Value, "0.00", 0, 0)
      glfvlRAT = glfvlRAT + modComum.TrataNulo(snpRelatorio.campos("vlDescRat").Value, "V")
      glfvlISS = glfvlISS + modComum.TrataNulo(snpRelatorio.campos("vlISS").Value, "V")
      glfvlPIS = glfvlPIS + modComum.TrataNulo(snpRelatorio.campos("vlPIS").Value, "V")
      glfvlIRPJ = glfvlIRPJ + modComum.TrataNulo(snpRelatorio.campos("vlIRPJ").Value, "V")
      glfvlCofins = glfvlCofins + modComum.TrataNulo(snpRelatorio.campos("vlCofins").Value, "V")
      glfvlCSLL = glfvlCSLL + modComum.TrataNulo(snpRelatorio.campos("vlCsll").Value, "V")
      glfTxExp = glfTxExp + modComum.TrataNulo(snpRelatorio.campos("VlTxExpediente").Value, "V")
      ' The net sum is built from the computed glfvlwk, not from a recordset field.
      glfvlLiq = glfvlLiq + glfvlwk
      glfvlOutras = glfvlOutras + modComum.TrataNulo(snpRelatorio.campos("vloutrasentidades").Value, "V")

      ' Grand totals take the same values as the per-entity sums but are never reset inside the
      ' loop, so they cover every row processed.
      glftotRAT = glftotRAT + modComum.TrataNulo(snpRelatorio.campos("vlDescRat").Value, "V")
      glftotISS = glftotISS + modComum.TrataNulo(snpRelatorio.campos("vlISS").Value, "V")
      glftotPIS = glftotPIS + modComum.TrataNulo(snpRelatorio.campos("vlPIS").Value, "V")
      glftotIRPJ = glftotIRPJ + modComum.TrataNulo(snpRelatorio.campos("vlIRPJ").Value, "V")
      glftotCofins = glftotCofins + modComum.TrataNulo(snpRelatorio.campos("vlCofins").Value, "V")
      glftotCSLL = glftotCSLL + modComum.TrataNulo(snpRelatorio.campos("vlCsll").Value, "V")
      glftotVlBase = glftotVlBase + modComum.TrataNulo(snpRelatorio.campos("vlBruto").Value, "V")
      glftotVlIRRF = glftotVlIRRF + modComum.TrataNulo(snpRelatorio.campos("vlIRRF").Value, "V")
      glftotDesc = glftotDesc + modComum.TrataNulo(snpRelatorio.campos("vlDescontoContribuicao").Value, "V")
      ' Like the per-entity INSS sum, the value is rounded to two decimals before it is added, so
      ' the grand total matches the sum of the printed subtotals.
      glftotINSS = glftotINSS + modComum.TrataNulo(VBLibrary.VB6Methods.Format6(snpRelatorio.campos("vlINSSEmpresa").Value, "0.00", 0, 0), "V")
      glftotLiq = glftotLiq + glfvlwk
      glfVlGeralOutras = glfVlGeralOutras + modComum.TrataNulo(snpRelatorio.campos("vloutrasentidades").Value, "V")
      glftotTxExp = glftotTxExp + modComum.TrataNulo(snpRelatorio.campos("VlTxExpediente").Value, "V")
      ' Moves to the next row. The loop ends when EOF is reached or the report is cancelled.
      snpRelatorio.MoveNext()
    End While
    'Imprime linha de total para a última matricula
    glfLinha = Space(48) & "TOTAL......  " & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlRAT, "###,##0.00", 0, 0), "@@@@@", 0, 0) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlISS, "###,##0.00", 0, 0), "@@@@@@@@", 0, 0) & _
    Space(4) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlPIS, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(5) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlIRPJ, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(6) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlCofins, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(7) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlCSLL, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(4) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfTxExp, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0)

    SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
    SULibrary.modSUPRINT.supImprimeLinha("", "")
    glfLinha = Space(62) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlBase, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlDesc, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlIRRF, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlINSS, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlLiq, "###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0) & _
           Space(6) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfvlOutras, "###,##0.00", 0, 0), "@@@@@@", 0, 0)
    SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
    SULibrary.modSUPRINT.supImprimeLinha("", "")
    ' Blank lines set the grand total apart from the last entity's subtotal.
    SULibrary.modSUPRINT.supImprimeLinha("", "")
    SULibrary.modSUPRINT.supImprimeLinha("", "")
    'imprime total geral
    glfLinha = Space(39) & "TOTAL GERAL........ " & _
    Space(2) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotRAT, "###,##0.00", 0, 0), "@@@@@", 0, 0) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotISS, "###,##0.00", 0, 0), "@@@@@@@@", 0, 0) & _
    Space(4) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotPIS, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(5) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotIRPJ, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(6) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotCofins, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(7) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotCSLL, "###,##0.00", 0, 0), "@@@@@@", 0, 0) & _
    Space(4) & _
    VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotTxExp, "##,##0.00", 0, 0), "@@@@@@@@", 0, 0)
    SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
    SULibrary.modSUPRINT.supImprimeLinha("", "")
    ' Starting at column 63 with an 11-character gross field ends at 74, the same column as 62 +
    ' 12 on the subtotal lines. The added single spaces keep the net column ending at 120 as well.
    glfLinha = Space(63) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotVlBase, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotDesc, "##,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotVlIRRF, "###,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0) & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotINSS, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
           " " & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glftotLiq, "###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & _
           " " & _
           VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(glfVlGeralOutras, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
    SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
    ' Ends the report after the grand total. This is the last print call the method makes.
    SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
  End Sub
	
	
End Class
