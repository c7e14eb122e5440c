' Builds a fixed two-column table that pairs each row number of an annex layout with the text
' identifying that row, either a dotted code or a literal caption. The single function creates a
' container with the numeric field nrLinha and the string field dsLinha, fills it row by row in
' ascending order, and returns it. It reads no input and uses only a local container, so every
' call produces the same table independently of the rest of the class. Revenue rows use numbers 2
' to 81 and expense rows use 83 to 107, while numbers 1, 82 and 88 are never assigned.
Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Carrega entidades do anexo com seus índices
    ''' </summary>
    Private Function funCarregarIndicesAnexo01_RREO_2018() As SULibrary.clsContainer
        Dim objContainer As SULibrary.clsContainer

        ' A new container is created on each call, so each caller receives its own copy of the
        ' table.
        objContainer = New SULibrary.clsContainer()
        ' nrLinha holds the annex row number; every value written below is a whole number from 2
        ' to 107, set through AsInteger although the field is declared with the number type.
        objContainer.AddField("nrLinha", SULibrary.enuContainerDataType.DATATYPE_NUMBER)
        ' dsLinha holds one of four kinds of text: a three-segment code such as "1.1.0", a
        ' seven-segment code such as "2.1.1.1.00.2.1", a two-segment code such as "3.1", or a
        ' literal caption for heading and total rows.
        objContainer.AddField("dsLinha", SULibrary.enuContainerDataType.DATATYPE_STRING)
        ' This Insert runs straight after the fields are defined and before any value is set, and
        ' every row pair below is then followed by its own Insert, so a new row must be added as
        ' the nrLinha assignment, the dsLinha assignment and then Insert.
        objContainer.Insert()

        'Receitas
        objContainer.FieldByName("nrLinha").AsInteger = 2       'RECEITAS (EXCETO INTRAORÇAMENTÁRIAS) (I)
        ' Heading rows store their caption text verbatim in dsLinha rather than a code.
        objContainer.FieldByName("dsLinha").AsString = "RECEITAS (EXCETO INTRAORÇAMENTÁRIAS) (I)"
        objContainer.Insert()

        ' Rows 3 to 42 carry the forty revenue codes that start with 1, and each code ending in
        ' ".0" comes right before its children; for example "1.1.0" at row 4 is followed by
        ' "1.1.1" to "1.1.3" at rows 5 to 7.
        objContainer.FieldByName("nrLinha").AsInteger = 3
        objContainer.FieldByName("dsLinha").AsString = "1.0.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 4
        objContainer.FieldByName("dsLinha").AsString = "1.1.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 5
        objContainer.FieldByName("dsLinha").AsString = "1.1.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 6
        objContainer.FieldByName("dsLinha").AsString = "1.1.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 7

        ' The blank line splits row 7's number from its code, but both still belong to one row
        ' because the next Insert comes after both assignments.
        objContainer.FieldByName("dsLinha").AsString = "1.1.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 8
        objContainer.FieldByName("dsLinha").AsString = "1.2.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 9
        objContainer.FieldByName("dsLinha").AsString = "1.2.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 10
        objContainer.FieldByName("dsLinha").AsString = "1.2.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 11
        objContainer.FieldByName("dsLinha").AsString = "1.2.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 12
        objContainer.FieldByName("dsLinha").AsString = "1.2.4"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 13
        objContainer.FieldByName("dsLinha").AsString = "1.3.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 14
        objContainer.FieldByName("dsLinha").AsString = "1.3.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 15
        objContainer.FieldByName("dsLinha").AsString = "1.3.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 16
        objContainer.FieldByName("dsLinha").AsString = "1.3.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 17
        objContainer.FieldByName("dsLinha").AsString = "1.3.4"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 18
        objContainer.FieldByName("dsLinha").AsString = "1.3.5"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 19
        objContainer.FieldByName("dsLinha").AsString = "1.3.6"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 20
        ' The code jumps from "1.3.6" at row 19 to "1.3.9" at row 20, so "1.3.7" and "1.3.8" have
        ' no row and the row numbers stay contiguous even where the codes skip.
        objContainer.FieldByName("dsLinha").AsString = "1.3.9"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 21
        objContainer.FieldByName("dsLinha").AsString = "1.4.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 22
        objContainer.FieldByName("dsLinha").AsString = "1.5.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 23
        objContainer.FieldByName("dsLinha").AsString = "1.6.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 24
        objContainer.FieldByName("dsLinha").AsString = "1.6.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 25
        objContainer.FieldByName("dsLinha").AsString = "1.6.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 26
        objContainer.FieldByName("dsLinha").AsString = "1.6.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 27
        objContainer.FieldByName("dsLinha").AsString = "1.6.4"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 28
        ' "1.6.9" directly follows "1.6.4" at row 27, so no row is assigned to "1.6.5" through
        ' "1.6.8".
        objContainer.FieldByName("dsLinha").AsString = "1.6.9"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 29
        objContainer.FieldByName("dsLinha").AsString = "1.7.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 30
        objContainer.FieldByName("dsLinha").AsString = "1.7.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 31
        objContainer.FieldByName("dsLinha").AsString = "1.7.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 32
        objContainer.FieldByName("dsLinha").AsString = "1.7.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 33
        objContainer.FieldByName("dsLinha").AsString = "1.7.4"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 34
        objContainer.FieldByName("dsLinha").AsString = "1.7.5"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 35
        objContainer.FieldByName("dsLinha").AsString = "1.7.6"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 36
        objContainer.FieldByName("dsLinha").AsString = "1.7.7"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 37
        objContainer.FieldByName("dsLinha").AsString = "1.7.8"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 38
        ' "1.9.0" at row 38 directly follows "1.7.8", so no code beginning with "1.8" appears in
        ' the table.
        objContainer.FieldByName("dsLinha").AsString = "1.9.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 39
        objContainer.FieldByName("dsLinha").AsString = "1.9.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 40
        objContainer.FieldByName("dsLinha").AsString = "1.9.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 41
        objContainer.FieldByName("dsLinha").AsString = "1.9.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 42
        objContainer.FieldByName("dsLinha").AsString = "1.9.9"
        objContainer.Insert()

        ' Rows 43 to 65 hold the twenty-three revenue codes that start with 2, ordered in the same
        ' way, with each ".0" code before its children.
        objContainer.FieldByName("nrLinha").AsInteger = 43
        objContainer.FieldByName("dsLinha").AsString = "2.0.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 44
        objContainer.FieldByName("dsLinha").AsString = "2.1.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 45
        objContainer.FieldByName("dsLinha").AsString = "2.1.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 46
        objContainer.FieldByName("dsLinha").AsString = "2.1.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 47
        objContainer.FieldByName("dsLinha").AsString = "2.2.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 48
        objContainer.FieldByName("dsLinha").AsString = "2.2.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 49
        objContainer.FieldByName("dsLinha").AsString = "2.2.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 50
        objContainer.FieldByName("dsLinha").AsString = "2.2.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 51
        objContainer.FieldByName("dsLinha").AsString = "2.3.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 52
        objContainer.FieldByName("dsLinha").AsString = "2.4.0"
        objContainer.Insert()

        objContainer.FieldByName("nrLinha").AsInteger = 53
        objContainer.FieldByName("dsLinha").AsString = "2.4.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 54
        objContainer.FieldByName("dsLinha").AsString = "2.4.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 55
        objContainer.FieldByName("dsLinha").AsString = "2.4.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 56
        objContainer.FieldByName("dsLinha").AsString = "2.4.4"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 57
        objContainer.FieldByName("dsLinha").AsString = "2.4.5"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 58
        objContainer.FieldByName("dsLinha").AsString = "2.4.6"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 59
        objContainer.FieldByName("dsLinha").AsString = "2.4.7"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 60
        objContainer.FieldByName("dsLinha").AsString = "2.4.8"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 61
        objContainer.FieldByName("dsLinha").AsString = "2.9.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 62
        objContainer.FieldByName("dsLinha").AsString = "2.9.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 63
        ' "2.9.3" follows "2.9.1" directly, so "2.9.2" has no row.
        objContainer.FieldByName("dsLinha").AsString = "2.9.3"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 64
        objContainer.FieldByName("dsLinha").AsString = "2.9.4"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 65
        objContainer.FieldByName("dsLinha").AsString = "2.9.9"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 66      'RECEITAS (INTRAORÇAMENTÁRIAS) (II)
        objContainer.FieldByName("dsLinha").AsString = "RECEITAS (INTRAORÇAMENTÁRIAS) (II)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 67      'Subtotal das Receitas (III) = (I + II)
        objContainer.FieldByName("dsLinha").AsString = "SUBTOTAL DAS RECEITAS (III) = (I + II)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 68      'Operações de Crédito / Refinanciamento (IV)
        objContainer.FieldByName("dsLinha").AsString = "OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO (IV)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 69      'Operações de Crédito - Mercado Interno
        ' The captions at rows 69 and 72 each precede two rows whose codes have seven
        ' dot-separated segments, unlike the three-segment revenue codes in rows 3 to 65.
        objContainer.FieldByName("dsLinha").AsString = "Operações de Crédito - Mercado Interno"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 70
        objContainer.FieldByName("dsLinha").AsString = "2.1.1.1.00.2.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 71
        objContainer.FieldByName("dsLinha").AsString = "2.1.1.8.01.6.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 72      'Operações de Crédito - Mercado Externo
        objContainer.FieldByName("dsLinha").AsString = "Operações de Crédito - Mercado Externo"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 73
        objContainer.FieldByName("dsLinha").AsString = "2.1.2.1.00.2.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 74
        objContainer.FieldByName("dsLinha").AsString = "2.1.2.8.01.6.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 75      'Subtotal Com Refinanciamento (V) = (III + IV)
        ' Rows 75 to 77 close the chain named in the captions: V at row 75 combines rows 67 and
        ' 68, and VII at row 77 combines row 75 with the deficit at row 76.
        objContainer.FieldByName("dsLinha").AsString = "SUBTOTAL COM REFINANCIAMENTO (V) = (III + IV)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 76      'Déficit (VI)
        objContainer.FieldByName("dsLinha").AsString = "DÉFICIT (VI)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 77      'Total (VII) = (V + VI)
        objContainer.FieldByName("dsLinha").AsString = "TOTAL (VII) = (V + VI)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 78      'SALDOS DE EXERCÍCIOS ANTERIORES
        objContainer.FieldByName("dsLinha").AsString = "SALDOS DE EXERCÍCIOS ANTERIORES"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 79      '9.9.9
        ' Row 79 uses the three-segment code form even though it sits under the previous-year
        ' balances caption at row 78 rather than among rows 3 to 65.
        objContainer.FieldByName("dsLinha").AsString = "9.9.9"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 80      'Superávit Financeiro Utilizado para Créditos Adicionais
        ' Rows 80 and 81 keep mixed-case captions, unlike the upper-case headings, and row 81 is
        ' the last revenue row.
        objContainer.FieldByName("dsLinha").AsString = "Superávit Financeiro Utilizado para Créditos Adicionais"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 81      'Reabertura de Créditos Adicionais
        objContainer.FieldByName("dsLinha").AsString = "Reabertura de Créditos Adicionais"
        objContainer.Insert()


        'Despesas
        objContainer.FieldByName("nrLinha").AsInteger = 83      'DESPESAS (EXCETO INTRAORÇAMENTÁRIAS) (VIII)
        ' Row 82 is never assigned, so the expense block starts at 83 with a one-number gap after
        ' the revenue block.
        objContainer.FieldByName("dsLinha").AsString = "DESPESAS (EXCETO INTRAORÇAMENTÁRIAS) (VIII)"
        objContainer.Insert()

        objContainer.FieldByName("nrLinha").AsInteger = 84
        ' Expense rows use two-segment codes: rows 84 to 87 carry group 3, from "3.0" down to
        ' "3.3".
        objContainer.FieldByName("dsLinha").AsString = "3.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 85
        objContainer.FieldByName("dsLinha").AsString = "3.1"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 86
        objContainer.FieldByName("dsLinha").AsString = "3.2"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 87
        objContainer.FieldByName("dsLinha").AsString = "3.3"
        objContainer.Insert()

        'Marreta para Sicom
        objContainer.FieldByName("nrLinha").AsInteger = 89
        ' Row 89 repeats the "3.3" already stored at row 87, and row 88 is skipped, so two rows in
        ' the table carry that text and no row has the number 88.
        objContainer.FieldByName("dsLinha").AsString = "3.3"
        objContainer.Insert()

        objContainer.FieldByName("nrLinha").AsInteger = 90
        ' Rows 90 to 93 carry group 4, where "4.0" is followed by "4.4", "4.5" and "4.6", so "4.1"
        ' to "4.3" have no row.
        objContainer.FieldByName("dsLinha").AsString = "4.0"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 91
        objContainer.FieldByName("dsLinha").AsString = "4.4"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 92
        objContainer.FieldByName("dsLinha").AsString = "4.5"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 93
        objContainer.FieldByName("dsLinha").AsString = "4.6"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 94      'RESERVA DE CONTINGÊNCIA
        ' Row 94 is a caption inside the expense block, placed after the last group 4 code and
        ' before the intra-budget total.
        objContainer.FieldByName("dsLinha").AsString = "RESERVA DE CONTINGÊNCIA"
        objContainer.Insert()

        objContainer.FieldByName("nrLinha").AsInteger = 95      'DESPESAS (INTRAORÇAMENTÁRIAS) (IX)
        objContainer.FieldByName("dsLinha").AsString = "DESPESAS (INTRAORÇAMENTÁRIAS) (IX)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 96      'SUBTOTAL DAS DESPESAS (X) = (VIII + IX)
        objContainer.FieldByName("dsLinha").AsString = "SUBTOTAL DAS DESPESAS (X) = (VIII + IX)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 97      'AMORTIZAÇÃO DA DÍV. / REFINANCIAMENTO (XI)
        objContainer.FieldByName("dsLinha").AsString = "AMORTIZAÇÃO DA DÍV. / REFINANCIAMENTO (XI)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 98      'Amortização da Dívida Interna
        ' Rows 97 to 103 nest two levels of captions: row 97 heads the block, rows 98 and 101 head
        ' the internal and external parts, and each part has two detail captions.
        objContainer.FieldByName("dsLinha").AsString = "Amortização da Dívida Interna"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 99      'Dívida Mobiliária Interna
        objContainer.FieldByName("dsLinha").AsString = "Dívida Mobiliária Interna"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 100     'Outras Dívidas Internas
        objContainer.FieldByName("dsLinha").AsString = "Outras Dívidas Internas"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 101      'Amortização da Dívida Externa
        objContainer.FieldByName("dsLinha").AsString = "Amortização da Dívida Externa"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 102      'Dívida Mobiliária Externa
        objContainer.FieldByName("dsLinha").AsString = "Dívida Mobiliária Externa"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 103      'Outras Dívidas Externas
        objContainer.FieldByName("dsLinha").AsString = "Outras Dívidas Externas"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 104      'SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)
        ' Per its caption, XII at row 104 combines X at row 96 with XI at row 97.
        objContainer.FieldByName("dsLinha").AsString = "SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 105      'SUPERÁVIT (XIII)
        objContainer.FieldByName("dsLinha").AsString = "SUPERÁVIT (XIII)"
        objContainer.Insert()
        objContainer.FieldByName("nrLinha").AsInteger = 106      'TOTAL (XIV) = (XII + XIII)
        objContainer.FieldByName("dsLinha").AsString = "TOTAL (XIV) = (XII + XIII)"
        objContainer.Insert()

        objContainer.FieldByName("nrLinha").AsInteger = 107     'RESERVA DO RPPS
        ' Row 107 is the final row and sits after the TOTAL (XIV) row, outside the chain of
        ' numbered totals.
        objContainer.FieldByName("dsLinha").AsString = "RESERVA DO RPPS"
        objContainer.Insert()

        ' The rows come back in the order they were inserted, which is ascending nrLinha; the
        ' Insert just above is the last call made on the container before it is returned.
        Return objContainer
    End Function

End Class
