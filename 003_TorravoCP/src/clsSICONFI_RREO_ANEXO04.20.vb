' Writes the expenditure block of a worksheet report and the result row under it, one row at a
' time, through the shared subXLS* helpers at the shared row cursor glfLinhaXLS. It first prints a
' three-row column header, then label rows whose cells come from funRetornaValorCalculado on
' cDadosDespesa, each called with a field name and a comma-separated code list, divided by
' glfValor and formatted with glfMascaraXLS. The month in glfDtMesFinal decides the table width:
' at 12 two extra columns (12 and 13) are printed and every border reaches column 13, otherwise
' the table ends at column 11. The last row subtracts the expenditure total from figures read from
' cDadosReceita. The method reads glfLinhaXLS, glfValor, glfFonteXLS, glfMascaraXLS, glfDtMesFinal
' and glbDtMovimento, overwrites glfVlCalculo, and leaves glfLinhaXLS two rows below the result
' row.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary.clsContainer
Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms

Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Imprime uma seção: Despesa
    ''' </summary>
    ''' <param name="cDadosReceita">Container Dados Receita</param>
    ''' <param name="cDadosDespesa">Container Dados Despesa</param>
    Private Sub sub2017_PP_ImprimeQuadroDespesa(ByVal cDadosReceita As SULibrary.clsContainer, 
                                                ByVal cDadosDespesa As SULibrary.clsContainer)
        ' Holds the right-most column of the table and is used as the end column of every border
        ' range below, so the borders always match the number of printed columns.
        Dim shtColuna As Short

        ' Only month 12 adds the two extra columns 12 and 13, so the border width becomes 13. For
        ' any other month the table stops at column 11. Every later "If glfDtMesFinal = 12" block
        ' must stay in step with this choice, or cells would be printed outside the bordered area.
        If glfDtMesFinal = 12 Then
            shtColuna = 13
        Else
            shtColuna = 11
        End If


        ' The section title sits on the first header row and is merged down over the three header
        ' rows and across columns 1 to 5. This merged block is why the header occupies exactly
        ' three rows.
        subXLSImprimeCelula("DESPESAS PREVIDENCIÁRIAS - RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 15, "C")
        ' The merge spans from glfLinhaXLS to glfLinhaXLS + 2 while the cursor is still on the
        ' first header row. The two subXLSPulaLinha calls further down must therefore run before
        ' any data row is written.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 5)

        ' Columns 6 and 7 both get the same first-row caption. The second header row then tells
        ' them apart as initial and updated.
        subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 15)
        subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 15)
        subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 8, "C", glfFonteXLS, 0, "", 0, 15)
        ' Each two-column caption is merged over a current-year column and a previous-year column.
        ' The year row below fills in which is which.
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
        subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 9, 8)
        subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", 0, 15)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
        subXLSPoeBordas(glfLinhaXLS, 10, glfLinhaXLS, 11, 8)
        ' The third caption and its merge over columns 12 to 13 exist only in the wide, month 12
        ' layout.
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula("INSCRITAS EM RESTOS A", glfLinhaXLS, 12, "C", glfFonteXLS, 0, "", 0, 15)
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
        End If

        ' Moves the cursor to the second header row. Every later write on this row uses the new
        ' glfLinhaXLS.
        subXLSPulaLinha(1, glfLinhaXLS)
        ' Second header row: sub-captions for each value column. Columns 8 to 11 all read the same
        ' period caption, and the year row below distinguishes them.
        subXLSImprimeCelula("INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 15, "")
        subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 15, "")
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", glfFonteXLS, 0, "", 0, 15, "")
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", 0, 15, "")
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", 0, 15, "")
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 11, "C", glfFonteXLS, 0, "", 0, 15, "")
        ' Finishes the two-line caption of columns 12 to 13, with the same merge and border
        ' applied on this row as well.
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula("PAGAR NÃO PROCESSADOS", glfLinhaXLS, 12, "C", glfFonteXLS, 0, "", 0, 15, "")
            subXLSPoeBordas(glfLinhaXLS, 12, glfLinhaXLS, 13, 8)
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
        End If

        ' Third header row: columns 6 and 7 get a blank text. The value columns get years taken
        ' from glbDtMovimento.
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula(" ", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 15)
        subXLSImprimeCelula(" ", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 15)
        ' Years alternate between current and previous. For a movement date in 2017, columns 8 and
        ' 10 show 2017 and columns 9 and 11 show 2016. The value rows use the same pairing of
        ' "Atual" and "Anterior" fields.
        subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 8, "C", glfFonteXLS, 0, "", 0, 15)
        subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", 0, 15)
        subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", 0, 15)
        subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 11, "C", glfFonteXLS, 0, "", 0, 15)
        ' With the same 2017 date, column 12 reads "Em 2017" and column 13 reads "Em 2016". The
        ' year is converted with CStr before the text is joined.
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula("Em " & CStr(Year(glbDtMovimento)), glfLinhaXLS, 12, "C", glfFonteXLS, 0, "", 0, 15)
            subXLSImprimeCelula("Em " & CStr(Year(glbDtMovimento) - 1), glfLinhaXLS, 13, "C", glfFonteXLS, 0, "", 0, 15)
        End If
        ' After this skip the cursor is on the first data row, three rows below the row where the
        ' header started.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Borders the whole header block. It starts at glfLinhaXLS - 3 because the cursor has
        ' advanced past all three header rows, and it ends at shtColuna so the frame matches the
        ' month-dependent width.
        subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, shtColuna, 12, -4138, 0, 1, -4138)

        ' Group row IV. Its label is merged over columns 1 to 5, while child rows start at column
        ' 2 or 3 to show nesting.
        subXLSImprimeCelula("ADMINISTRAÇÃO (IV)", glfLinhaXLS, 1, "E", glfFonteXLS, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' Each group row passes a code list that is the union of its child rows' lists. Here
        ' "65,66" covers the "65" row and the "66" row below. If codes are added to a child row,
        ' the parent list must be updated by hand.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "65,66")
        ' Each value is divided by glfValor before printing, so every cell in this method shares
        ' one scale. The same divisor is used for the result row.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "65,66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "65,66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "65,66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "65,66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "65,66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        ' The columns 12 to 13 values are only fetched in the wide layout. In the narrow layout
        ' glfVlCalculo keeps the column 11 value instead.
        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "65,66")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "65,66")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        ' The pattern used after each data row: first advance the cursor, then border the row just
        ' written at glfLinhaXLS - 1, from column 5 to shtColuna. Swapping the two calls would
        ' border the empty row below.
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'despesas correntes
        subXLSImprimeCelula("Despesas Correntes", glfLinhaXLS, 2, "E", glfFonteXLS)
        ' The child-row label spans columns 2 to 5. Column 5 is also the start of the value
        ' borders, so the label cell and the first value border meet there.
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        ' Same seven or eight fields as the group row, restricted to code "65". The row below does
        ' the same for "66".
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "65")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "65")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "65")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "65")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "65")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "65")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "65")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "65")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If


        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'despesas de capital
        subXLSImprimeCelula("Despesas de Capital", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        ' Second child of group IV. Together with the "65" row it covers the whole "65,66" list of
        ' the group row.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "66")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "66")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "66")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'previdencia
        subXLSImprimeCelula("PREVIDÊNCIA (V)", glfLinhaXLS, 1, "E", glfFonteXLS)
        ' Group row V. It sits at column 1 like group IV, and its list "69,70,71,77" is the union
        ' of the "69,70,71" row and the "77" row further down.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "69,70,71,77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "69,70,71,77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If


        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'beneficios - civil
        subXLSImprimeCelula("Benefícios - Civil", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        ' A sub-group row, indented to column 2. Its list "69,70,71" combines the three column-3
        ' rows that follow it.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "69,70,71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "69,70,71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "69,70,71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "69,70,71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "69,70,71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "69,70,71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "69,70,71")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "69,70,71")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If


        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'aposentadorias
        subXLSImprimeCelula("Aposentadorias", glfLinhaXLS, 3, "E", glfFonteXLS)
        ' Leaf rows are indented to column 3 and merged to column 5. Each one uses a single code
        ' from the parent list: "69" here, then "70" and "71".
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        ' Single-code row. The seven or eight fields it fetches are the same as in the group rows,
        ' so its values line up column for column with its parent.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "69")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "69")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "69")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "69")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "69")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "69")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "69")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "69")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'pensoes
        subXLSImprimeCelula("Pensões", glfLinhaXLS, 3, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "70")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "70")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "70")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "70")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "70")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "70")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "70")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "70")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'outros beneficios previdenciarios
        subXLSImprimeCelula("Outros Benefícios Previdenciários", glfLinhaXLS, 3, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "71")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "71")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "71")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'beneficios - militar
        subXLSImprimeCelula("Benefícios - Militar", glfLinhaXLS, 2, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        ' This row and the next three rows print no data from cDadosDespesa. glfVlCalculo is set
        ' to zero once here, and all four rows reuse it. Any calculation placed between here and
        ' the "77" row would change what those rows print.
        glfVlCalculo = 0
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'reformas
        subXLSImprimeCelula("Reformas", glfLinhaXLS, 3, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        ' Reuses the zero from the row above; glfVlCalculo is not reset here.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'pensoes
        subXLSImprimeCelula("Pensões", glfLinhaXLS, 3, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        ' Still the zero set before the first row of this four-row block. This second "Pensões"
        ' label belongs to the column-2 row above, not to the earlier civil group.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'outros beneficios previdenciarios
        subXLSImprimeCelula("Outros Benefícios Previdenciários", glfLinhaXLS, 3, "E", glfFonteXLS)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        ' Last row that relies on the shared zero. Right after it, glfVlCalculo is overwritten by
        ' the "77" lookups.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'outras despesas previdenciarias
        subXLSImprimeCelula("Outras Despesas Previdenciárias", glfLinhaXLS, 2, "E", glfFonteXLS)

        ' Code "77" row. It is the second part of group V's list, next to "69,70,71".
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'Compensação Previdenciária do RPPS para o RGPS
        subXLSImprimeCelula("Compensação Previdenciária do RPPS para o RGPS", glfLinhaXLS, 3, "E", glfFonteXLS)

        ' This row is indented one level deeper and passes the same list "77" as the row above, so
        ' both rows print identical figures for every column.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, shtColuna, 0, 0, 0, 1, -4138)

        'demais despesas previdenciarias
        subXLSImprimeCelula("Demais Despesas Previdenciárias", glfLinhaXLS, 3, "E", glfFonteXLS)

        ' The reset is required because glfVlCalculo still holds the last "77" lookup: the column
        ' 13 value in month 12, or the column 11 value otherwise. Without it, that figure would be
        ' printed in every column of this row.
        glfVlCalculo = 0
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)

        ' The zeros go into columns 12 to 13 only in the wide layout, like every other row.
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS)
        End If

        ' Unlike the earlier rows, this last data row is bordered before the cursor moves, so
        ' glfLinhaXLS still points at it. The extra border call closes the row across columns 1 to
        ' shtColuna before the total row.
        subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, shtColuna, 0, 0, 0, 1, -4138)
        ' Borders the full row from column 1 to shtColuna, not just from column 5, which closes
        ' off the detail block above the total.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, shtColuna, 8, -4138)
        subXLSPulaLinha(1, glfLinhaXLS)

        'TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS
        subXLSImprimeCelula("TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (VI)=(IV+V)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 15)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' The list "65,66,69,70,71,77" is exactly group IV's list plus group V's list, which
        ' matches the "(IV+V)" in the label. A code added to either group must be added here too.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        ' Like every other row, the columns 12 to 13 totals exist only in the wide layout.
        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "65,66,69,70,71,77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "65,66,69,70,71,77")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)
        End If

        ' The total row is bordered while the cursor is still on it, first across the full width
        ' and then from column 5. No skip comes between them.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, shtColuna, 8, -4138)
        subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, shtColuna, 0, 0, 0, 1, -4138)

        ' Skips two rows, leaving one empty row between the total and the result row.
        subXLSPulaLinha(2, glfLinhaXLS)

        'RESULTADO PREVIDENCIÁRIO
        subXLSImprimeCelula("RESULTADO PREVIDENCIÁRIO (VII)=(III-VI)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 15)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' Result row VII: a code list read from cDadosReceita minus the same expenditure list used
        ' in the total row. For example, a receipt figure of 1000 and an expenditure figure of 800
        ' give 200, which is then divided by glfValor. The result is negative when expenditure is
        ' larger.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53") -
                       funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "65,66,69,70,71,77")

        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        ' Column 7 pairs the updated receipt forecast with the updated appropriation, just as
        ' column 6 pairs the two initial values.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53") -
                       funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)


        ' Columns 8 and 10 use the same receipt field, vlReceitaArrecadadaLiquidaTotal. Only the
        ' expenditure field differs between them, so the two cells differ by the gap between the
        ' committed and liquidated current-year amounts.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53") -
                       funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        ' Previous-year columns 9 and 11 both take vlRealizadoAnterior from cDadosReceita. They
        ' subtract the previous-year committed and liquidated expenditure.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53") -
                       funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)


        ' Same receipt lookup as column 8, repeated here. It is run again because glfVlCalculo was
        ' overwritten in between.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53") -
                       funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        ' Same receipt lookup as column 9, this time paired with the previous-year liquidated
        ' expenditure.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53") -
                       funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "65,66,69,70,71,77")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)

        ' In the wide layout, columns 12 to 13 of the result row get a single space instead of a
        ' value, so the row still has its formatting across all columns. No result is calculated
        ' for those columns.
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(" ", glfLinhaXLS, 12, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)
            subXLSImprimeCelula(" ", glfLinhaXLS, 13, "D", glfFonteXLS, 0, "", 0, 15, "", glfMascaraXLS)
        End If


        ' Borders the result row while the cursor is still on it, across the full width and then
        ' from column 5, using the same shtColuna width as the rest of the table.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, shtColuna, 12, -4138)
        subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, shtColuna, 0, 0, 0, 1, -4138)
        ' Leaves the cursor two rows below the result row, so the caller's next section starts
        ' after one blank row.
        subXLSPulaLinha(2, glfLinhaXLS)
    End Sub
End Class
