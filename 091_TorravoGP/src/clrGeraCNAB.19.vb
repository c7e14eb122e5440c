' Prints a fixed reference table of payer occurrence codes, continuing section 5.4 of the layout
' notes, as part of the CNAB generator class. Layout4 builds each row as a literal text line in
' ls_linha and passes it to supImprimeLinha with an empty second argument. Cabecalho() is called
' before each of its two blocks, so the table reaches the output in two parts. No data is read or
' computed: every code, label and column hint is hard-coded, so changing the table means editing
' the literals in order.
Imports SULibrary.modSUPRINT
Imports GP.Comum
Imports SULibrary.modSuglib
Imports VBLibrary.modVBUtils
Imports SULibrary
Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Emits the occurrence-code table in two blocks, each opened by Cabecalho(), and returns
    ''' nothing. The rows are printed strictly in the order written, so the position of a line in
    ''' the method is its position in the output; moving a call moves the row.
    ''' </summary>
    Private Sub Layout4()
        ' One buffer is reused for every row: each assignment overwrites it just before the
        ' matching supImprimeLinha call. Adding a row without its own assignment would reprint the
        ' previous line.
        Dim ls_linha As String

        ' Cabecalho() runs before any table text, so the header comes first and the section title
        ' follows on the next printed line.
        Cabecalho()
        ' The title marks this block as a continuation of section 5.4. Together with the blank
        ' line and top rule after it, it gives each block its own lead-in.
        ls_linha = "  5.4 -   NOTAS / INFORMAÇÕES COMPLEMENTARES (cont.)                                                                        "
        supImprimeLinha(ls_linha, "")
        ' Blank spacer row, padded with spaces rather than left empty, like the other rows.
        ls_linha = "                                                                                                                            "
        supImprimeLinha(ls_linha, "")
        ' Top rule of the table. The bars sit at fixed character positions, so any edited row must
        ' keep each cell the same width or the vertical bars after it will shift.
        ls_linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(ls_linha, "")
        ' Column header: field (44) in the left column, then meaning, four-digit code, and what
        ' the date, value and complement fields hold for that code.
        ls_linha = "| (44) - OCORRÊNCIAS DO SACADO|  SIGNIFICADO                                       |CÓDIGO| DATA | VALOR |COMPLEMENTO|      "
        supImprimeLinha(ls_linha, "")
        ' The left column holds a running note that continues down the following rows while the
        ' right-hand cells list codes.
        ls_linha = "| OBS :                       |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' Each code row reads: the meaning, the four-digit code, then the filler for the other
        ' fields. For 0101 the date is "branco", the value "zeros" and the complement "brancos",
        ' so only the code itself carries information.
        ls_linha = "| SOMENTE SERÃO INFORMADAS PA-|  Sacado alega que não recebeu a mercadoria         | 0101 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ' The note says these occurrences apply only with movement code 29, and this separator row
        ' carries that part of it.
        ls_linha = "| O CÓDIGO DE MOVIMENTO 29.   |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que a mercadoria chegou atrasada     | 0102 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ' The note goes on to say the complement field may be used according to each bank's own
        ' structure.
        ls_linha = "| -O CAMPO COMPLEMENTO PODERÁ |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "| SER UTILIZADO DE ACORDO COM |  Sacado alega que a mercadoria chegou avariada     | 0103 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "| A ESTRUTURA DE CADA BANCO   |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' Descriptions too long for one cell wrap onto the next row, whose code, date, value and
        ' complement cells are left blank. Here 0104 spans this row and the "pedido" row below it.
        ls_linha = "|                             |  Sacado alega que a mercadoria  não  confere com o | 0104 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  pedido                                            |      |      |       |           |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que a mercadoria chegou incompleta   | 0105 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' 0106 wraps the same way, with "cedente" on the following row.
        ls_linha = "|                             |  Sacado alega que a mercadoria está à disposição do| 0106 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  cedente                                           |      |      |       |           |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' Codes 0101 to 0109 form the merchandise group, numbered in sequence within the 01
        ' prefix.
        ls_linha = "|                             |  Sacado alega que devolveu a mercadoria            | 0107 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' 0108 wraps across a full-width border row, so its text continues in the "com a Nota
        ' Fiscal" row after that border.
        ls_linha = "|                             |  Sacado alega que a mercadoria  está em  desacordo | 0108 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  com a Nota Fiscal                                 |      |      |       |           |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' Last code of the 01 group. The next rows start the 02 group, about the invoice, order
        ' and duplicate.
        ls_linha = "|                             |  Sacado alega que nada deve ou comprou             | 0109 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que não recebeu a fatura             | 0201 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que o pedido de compra foi cancelado | 0202 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que a duplicata foi cancelada        | 0203 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' 0204 wraps onto the "fiscal, fatura" row, and 0205 follows directly after it with no
        ' separator row between them.
        ls_linha = "|                             |  Sacado alega não ter recebido a  mercadoria, nota | 0204 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  fiscal, fatura                                    |      |      |       |           |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que a duplicata/fatura está incorreta| 0205 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que o valor está incorreto           | 0206 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que o faturamento é indevido         | 0207 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que não localizou o pedido de compra | 0208 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' The 03 group is the only one whose DATA cell reads "DATA" instead of "branco". For codes
        ' 0301 to 0306 the occurrence carries a date, while value and complement stay zeros and
        ' blanks.
        ls_linha = "|                             |  Sacado alega que o vencimento correto é:          | 0301 | DATA | zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado solicita a prorrogação de vencimento para: | 0302 | DATA | zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado aceita se vencimento prorrogado para:      | 0303 | DATA | zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que pagará o título em:              | 0304 | DATA | zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' 0305 (already paid to the cedente) and 0306 (will pay the cedente) differ only in tense,
        ' yet each keeps its own code.
        ls_linha = "|                             |  Sacado pagou o título diretamente ao cedente em:  | 0305 | DATA | zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado pagará o título diretamente ao cedente em: | 0306 | DATA | zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' The 04 group covers address problems. It begins here and runs into the second block, up
        ' to 0409.
        ls_linha = "|                             |  Sacado não foi localizado, confirmar endereço     | 0401 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado mudou-se, transferiu de domicílio          | 0402 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado não recebe no endereço indicado            | 0403 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado desconhecido no local                      | 0404 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado reside fora do perímetro                   | 0405 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado com endereço incompleto                    | 0406 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ' Closing rule of the first block, drawn with the same pattern as the top rule so the
        ' block ends as a closed box before the next Cabecalho() call.
        ls_linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(ls_linha, "")

        ' The second block starts with another Cabecalho() call and then repeats the title, spacer
        ' and top rule, so it is laid out like the first.
        Cabecalho()
        ls_linha = "  5.4 -   NOTAS / INFORMAÇÕES COMPLEMENTARES (cont.)                                                                        "
        supImprimeLinha(ls_linha, "")
        ls_linha = "                                                                                                                            "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(ls_linha, "")
        ' Continues the 04 group from 0406 in the first block. Both 0407 and 0408 wrap onto a
        ' second row.
        ls_linha = "|                             |  Não foi localizado o número constante no endereço | 0407 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  do título                                         |      |      |       |           |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Endereço não localizado/não consta  nos guias  da | 0408 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  cidade                                            |      |      |       |           |      "
        supImprimeLinha(ls_linha, "")
        ' A full-width border plus a repeat of the column header splits the second block before
        ' 0409. These rows begin with "*" and end with "|", unlike the first block's borders.
        ls_linha = "*--------------------------------------------------------------------------------------------------------------------|      "
        supImprimeLinha(ls_linha, "")
        ' Same header text as the first block, so the column meanings stay in view next to the
        ' rows that use the VALOR and complement cells.
        ls_linha = "| (44) - OCORRÊNCIAS DO SACADO|  SIGNIFICADO                                       |CÓDIGO| DATA | VALOR |COMPLEMENTO|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "*--------------------------------------------------------------------------------------------------------------------|      "
        supImprimeLinha(ls_linha, "")
        ' 0409 is the only code whose complement cell is used: it holds the new address ("novo
        ' ender.") instead of blanks.
        ls_linha = "|                             |  Endereço do sacado alterado para:                 | 0409 |branco| zeros |novo ender.|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' 0501 and 0502 are the only codes whose VALOR cell reads "VALOR", meaning the occurrence
        ' carries an amount (the discount or rebate). The other 05 codes, 0503 to 0505 on interest
        ' and fees, keep zeros there.
        ls_linha = "|                             |  Sacado alega que tem desconto ou abatimento de:   | 0501 |branco| VALOR |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado solicita desconto ou abatimento de:        | 0502 |branco| VALOR |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado solicita dispensa dos juros de mora        | 0503 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado se recusa a pagar juros                    | 0504 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado se recusa a pagar comissão de permanência  | 0505 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' The 06 group covers the payer's legal or situational status (concordata, bankruptcy,
        ' negotiations, travel), and all of its codes use blank date, zero value and blank
        ' complement.
        ls_linha = "|                             |  Sacado está em regime de concordata               | 0601 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado está em regime de falência                 | 0602 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado alega que mantém entendimentos com sacador | 0603 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |  Sacado está em entendimentos com o cedente        | 0604 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")
        ls_linha = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        supImprimeLinha(ls_linha, "")
        ' 0605 is the last row written. No separator or closing rule follows it in this method, so
        ' anything printed next comes straight after this row.
        ls_linha = "|                             |  Sacado está viajando                              | 0605 |branco| zeros |  brancos  |      "
        supImprimeLinha(ls_linha, "")

    End Sub


End Class
