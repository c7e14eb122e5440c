' Renders the rows of a debt report table and routes each cell to one of two places. When
' glfGeracaoRelatorio is True a cell is written to the spreadsheet; otherwise it goes into one of
' two record containers, chosen by glfQuadroXLS. funImprimirGrupo walks tabEstrutura and emits
' headings, descriptions and stored per-period amounts. subImprimeValoresLinha instead computes
' each amount from lists of lines to add and subtract, via funRetornaValor. Several pieces of
' state are shared across calls. locLinhaXLS is the current row and advances once per finished
' row. locParentesesAberto/Fechado are set by funRetornaNumero and must be cleared after each
' cell. glfImprimeSemestral picks two period columns (last column 7) or three (last column 8).
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Structures
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class clsSICONFI_RGF_ANEXO02

    ''' <summary>
    ''' The two lists differ only in their second entry, which is one higher from 2022 on, matching
    ''' the shift applied by RetornaNumeroLinha.
    ''' </summary>
    Private Const LINHA_DEDUCAO As String = "41,44"
    Private Const LINHA_DEDUCAO_2022 As String = "41,45"

    ''' <summary>
    ''' Shifts a line number by one for exercises from 2022, e.g. 44 stays 44 in 2021 but becomes 45
    ''' in 2022.
    ''' </summary>
    Private Function RetornaNumeroLinha(ByVal parnrLinha As Short) As Short
        If glbExercicio >= 2022 Then
            Return parnrLinha + 1
        Else
            Return parnrLinha
        End If
    End Function
    ''' <summary>
    ''' Returns the comma-separated list of deduction lines for the current glbExercicio, "41,45"
    ''' from 2022 and "41,44" before.
    ''' </summary>
    Private Function RetornaNrLinhaDeducao() As String
        If glbExercicio >= 2022 Then
            Return LINHA_DEDUCAO_2022
        Else
            Return LINHA_DEDUCAO
        End If
    End Function

    ''' <summary>
    ''' Writes one computed row: the title in parColunaTitulo, merged through column 4, then one
    ''' formatted amount per period column. The amounts come from funRetornaValor over the lines in
    ''' parLinhaSomar minus those in parLinhaSubtrair. Always advances one row and borders it, even
    ''' when no amounts are printed.
    ''' </summary>
    Private Sub subImprimeValoresLinha(ByVal parTitulo As String,
                                       ByVal parColunaTitulo As Short,
                                       ByVal parLinhaSomar As String,
                                       ByVal parLinhaSubtrair As String,
                                       Optional ByVal parinTipoValor As enuValorPositivoNegativo = enuValorPositivoNegativo.Positivo,
                                       Optional ByVal parCorFundo As enuIndiceCores = enuIndiceCores.Branco)

        subXLSImprimeCelula(parTitulo, locLinhaXLS, parColunaTitulo, "E", locFonteXLS, parCorFundo:=parCorFundo)
        subXLSAgrupaCelulas(locLinhaXLS, parColunaTitulo, locLinhaXLS, 4, 0, False)

        ' With both line lists empty only the title is written, giving a label-only row.
        If parLinhaSomar <> "" Or parLinhaSubtrair <> "" Then
            Dim vlCalculo As Decimal

            ' Each cell follows the same steps. The value goes through funArredondarPerc with 2,
            ' then funRetornaNumero possibly sets the parentheses and drops the sign. It is then
            ' scaled by glfLocMilhares, formatted with locMascara, and wrapped in whatever
            ' parentheses are pending.
            glfVlCalculo = funArredondarPerc(funRetornaValor(1, parLinhaSomar, parLinhaSubtrair, parinTipoValor, Nothing), 2)
            vlCalculo = funRetornaNumero(glfVlCalculo) / glfLocMilhares
            subXLSImprimeCelula(locParentesesAberto & Format6(vlCalculo, locMascara.Value, 0, 0) & locParentesesFechado, locLinhaXLS, 5,
                                "D", locFonteXLS, parCorFundo:=parCorFundo, parFormato:=locMascaraXLS)
            ' The parentheses are module state, so they must be cleared after every cell;
            ' otherwise a positive value in the next column would also print inside parentheses.
            Call subLimpaVariavelParenteses()

            ' Semestral layout: period indexes 1, 2 and 3 go to columns 5, 6 and 7.
            If glfImprimeSemestral Then
                glfVlCalculo = funArredondarPerc(funRetornaValor(2, parLinhaSomar, parLinhaSubtrair, parinTipoValor, Nothing), 2)
                vlCalculo = funRetornaNumero(glfVlCalculo) / glfLocMilhares
                subXLSImprimeCelula(locParentesesAberto & Format6(vlCalculo, locMascara.Value, 0, 0) & locParentesesFechado, locLinhaXLS, 6,
                                    "D", locFonteXLS, parCorFundo:=parCorFundo, parFormato:=locMascaraXLS)
                Call subLimpaVariavelParenteses()

                glfVlCalculo = funArredondarPerc(funRetornaValor(3, parLinhaSomar, parLinhaSubtrair, parinTipoValor, Nothing), 2)
                vlCalculo = funRetornaNumero(glfVlCalculo) / glfLocMilhares
                subXLSImprimeCelula(locParentesesAberto & Format6(vlCalculo, locMascara.Value, 0, 0) & locParentesesFechado, locLinhaXLS, 7,
                                    "D", locFonteXLS, parCorFundo:=parCorFundo, parFormato:=locMascaraXLS)
                Call subLimpaVariavelParenteses()
            Else
                ' Quadrimestral layout: column 5 got index 1 above, and SegundoQuadrimestre,
                ' TerceiroQuadrimestre and index 4 fill columns 6, 7 and 8.
                glfVlCalculo = funArredondarPerc(funRetornaValor(SegundoQuadrimestre, parLinhaSomar, parLinhaSubtrair, parinTipoValor, Nothing), 2)
                vlCalculo = funRetornaNumero(glfVlCalculo) / glfLocMilhares
                subXLSImprimeCelula(locParentesesAberto & Format6(vlCalculo, locMascara.Value, 0, 0) & locParentesesFechado, locLinhaXLS, 6,
                                    "D", locFonteXLS, parCorFundo:=parCorFundo, parFormato:=locMascaraXLS)
                Call subLimpaVariavelParenteses()

                glfVlCalculo = funArredondarPerc(funRetornaValor(TerceiroQuadrimestre, parLinhaSomar, parLinhaSubtrair, parinTipoValor, Nothing), 2)
                vlCalculo = funRetornaNumero(glfVlCalculo) / glfLocMilhares
                subXLSImprimeCelula(locParentesesAberto & Format6(vlCalculo, locMascara.Value, 0, 0) & locParentesesFechado, locLinhaXLS, 7,
                                    "D", locFonteXLS, parCorFundo:=parCorFundo, parFormato:=locMascaraXLS)
                Call subLimpaVariavelParenteses()

                glfVlCalculo = funArredondarPerc(funRetornaValor(4, parLinhaSomar, parLinhaSubtrair, parinTipoValor, Nothing), 2)
                vlCalculo = funRetornaNumero(glfVlCalculo) / glfLocMilhares
                subXLSImprimeCelula(locParentesesAberto & Format6(vlCalculo, locMascara.Value, 0, 0) & locParentesesFechado, locLinhaXLS, 8,
                                    "D", locFonteXLS, parCorFundo:=parCorFundo, parFormato:=locMascaraXLS)
                Call subLimpaVariavelParenteses()
            End If
        End If
        subXLSPulaLinha(1, locLinhaXLS)
        ' After the skip, locLinhaXLS - 1 is the row just written; only the value area from column
        ' 4 to the last period column is bordered.
        supXLSPoeBordas(locLinhaXLS - 1, 4, locLinhaXLS - 1, If(glfImprimeSemestral, 7, 8))
    End Sub
    ''' <summary>
    ''' From 2018, a negative value is shown in parentheses: for -1500 the pending "(" and ")" are
    ''' set and 1500 is returned. Before 2018, -1500 is returned unchanged and no parentheses are
    ''' set. The caller must clear the parentheses after using them.
    ''' </summary>
    Private Function funRetornaNumero(ByVal parValor As Decimal) As Decimal
        If glbExercicio >= 2018 And parValor < 0 Then
            locParentesesAberto = "("
            locParentesesFechado = ")"

            parValor = parValor * (-1)
        End If

        Return parValor
    End Function
    Private Sub subLimpaVariavelParenteses()
        locParentesesAberto = ""
        locParentesesFechado = ""
    End Sub
    ''' <summary>
    ''' Single entry point for cell output. In spreadsheet mode the call goes to supXLSImprimeCelula
    ''' with all formatting and without paridRegistro. In container mode all formatting is dropped
    ''' and only content, position and paridRegistro are kept.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object,
                                    ByVal parLinha As Integer,
                                    ByVal parColuna As Short,
                                    Optional ByVal parAlinhamento As String = "",
                                    Optional ByVal parTamFonte As Short = 0,
                                    Optional ByVal parEstiloFonte As XL_ESTILO = XL_ESTILO.ESTILO_NORMAL,
                                    Optional ByVal parNomeFonte As String = "",
                                    Optional parCorFonte As enuIndiceCores = enuIndiceCores.Automatica,
                                    Optional parCorFundo As enuIndiceCores = enuIndiceCores.Automatica,
                                    Optional ByVal parAlinhaVertical As String = "",
                                    Optional ByVal parFormato As XL_FORMATO = XL_FORMATO.Generico,
                                    Optional ByVal parFormatoPersonalizado As String = "",
                                    Optional ByVal parRetornoAutomatico As Boolean = False,
                                    Optional ByVal parRecuo As Short = 0,
                                    Optional ByVal paridRegistro As String = "")

        If glfGeracaoRelatorio = True Then
            Call supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte,
                                     parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado,
                                     parRetornoAutomatico, parRecuo)
        Else
            Call subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna, paridRegistro)
        End If
    End Sub

    ''' <summary>
    ''' Converts spreadsheet-style cell calls into records. Text cells (columns 1 to 4) each start a
    ''' new record, and value cells (columns 5 and up) fill fields of the record inserted most
    ''' recently. So a row's column-1 cell must be sent before its values.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short,
                                   ByRef parConteudo As Object,
                                   ByVal parLinha As Integer,
                                   ByVal parColuna As Short,
                                   ByVal paridRegistro As String)

        ' Column 1 marks a new report line: glfContadorLinha is bumped for every quadro, even one
        ' not handled below. The text then has "/", "¹", "%" and "- <120,00>" removed, in that
        ' order, and finally " - <108,00>" replaced by ")".
        If parColuna = 1 Then
            glfContadorLinha += 1
            parConteudo = Replace(Replace(Replace(Replace(Replace(parConteudo, "/", ""), "¹", ""), "%", ""), "- <120,00>", ""), " - <108,00>", ")")
        End If

        ' Any glfQuadroXLS other than 1 or 2 stores nothing, though the column-1 counter above
        ' still advances.
        Select Case parQuadroXML
            Case 1 'Dívida Consolidada Liquida

                ' Columns 1 to 4 always insert, so a title printed in column 2 to 4 also opens a
                ' record; only column 1 sets the line counter in field 2.
                If parColuna <= 4 Then
                    Call glfclsDividaConsolidada.Insert()
                    glfclsDividaConsolidada.FieldByName("dsLinha").AsString = parConteudo
                    If parColuna = 1 Then
                        glfclsDividaConsolidada(2).AsInteger = glfContadorLinha
                    End If

                    ' The id field sits right after the last value field: the semestral layout
                    ' fills fields up to 5 and stores the id in 6, the quadrimestral layout fills
                    ' up to 6 and stores it in 7.
                    If parColuna = 1 Then
                        If glfImprimeSemestral Then
                            glfclsDividaConsolidada(6).AsString = paridRegistro
                        Else
                            glfclsDividaConsolidada(7).AsString = paridRegistro
                        End If
                    End If
                Else
                    ' A value in column c is stored in field c - 2, e.g. column 5 goes to field 3
                    ' and column 8 to field 6. Content that IsNumeric6 rejects is stored as 0.
                    If Not IsNumeric6(parConteudo) Then
                        glfclsDividaConsolidada(parColuna - 2).AsCurrency = 0
                    Else
                        glfclsDividaConsolidada(parColuna - 2).AsCurrency = CType(parConteudo, Decimal)
                    End If
                End If
            ' Same record layout and rules as quadro 1, applied to the second container.
            Case 2
                If parColuna <= 4 Then
                    Call glfClsDetalhamentoDividaContratual.Insert()
                    glfClsDetalhamentoDividaContratual.FieldByName("dsLinha").AsString = parConteudo
                    If parColuna = 1 Then
                        glfClsDetalhamentoDividaContratual(2).AsInteger = glfContadorLinha
                    End If

                    If parColuna = 1 Then
                        If glfImprimeSemestral Then
                            glfClsDetalhamentoDividaContratual(6).AsString = paridRegistro
                        Else
                            glfClsDetalhamentoDividaContratual(7).AsString = paridRegistro
                        End If
                    End If
                Else
                    If Not IsNumeric6(parConteudo) Then
                        glfClsDetalhamentoDividaContratual(parColuna - 2).AsCurrency = 0
                    Else
                        glfClsDetalhamentoDividaContratual(parColuna - 2).AsCurrency = CType(parConteudo, Decimal)
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Prints every tabEstrutura entry of parGrupo in table order. Returns False if a "no movement"
    ''' notice was printed in place of the group's remaining rows, True otherwise.
    ''' </summary>
    Public Function funImprimirGrupo(ByVal parGrupo As String, Optional parImprimirLegendas As Boolean = False) As Boolean
        Dim ParImpContinua As Boolean

        ParImpContinua = True

        For i As Short = 1 To UBound6(tabEstrutura, 1)
            ' An entry with cdNivelSuperior = 0 is a group heading: bold, gray, and carrying the
            ' entry's idRegistro into the container.
            If tabEstrutura(i).cdGrupo = parGrupo And tabEstrutura(i).cdNivelSuperior = 0 Then
                subXLSImprimeCelula(tabEstrutura(i).dsNivel, locLinhaXLS, 1, "C", locFonteXLS, parEstiloFonte:=XL_ESTILO.NEGRITO, parCorFundo:=enuIndiceCores.Cinza15, parAlinhaVertical:="C", paridRegistro:=tabEstrutura(i).idRegistro)
                supXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, If(glfImprimeSemestral, 7, 8), BordaExterna:=(XL_BORDAEXTERNA.BORDA_CONTORNO_GROSSA), parCorExternaTop:=enuIndiceCores.Preto)
                ' With legends the heading text spans three rows, one per legend line, so columns
                ' 1 to 4 are merged over locLinhaXLS to locLinhaXLS + 2.
                supXLSAgrupaCelulas(locLinhaXLS, 1, If(parImprimirLegendas, locLinhaXLS + 2, locLinhaXLS), 4)

                ' The legend uses three stacked rows: "SALDO DO / EXERCÍCIO / ANTERIOR" in column
                ' 5, and in the period columns the exercise year merged on top, then "Até o Nº",
                ' then "Quadrimestre" or "Semestre".
                If parImprimirLegendas Then
                    supXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, If(glfImprimeSemestral, 7, 8))
                    subXLSImprimeCelula("SALDO DO", locLinhaXLS, 5, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    subXLSImprimeCelula("SALDO DO EXERCÍCIO DE " & Year(glbDtMovimento), locLinhaXLS, 6, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    subXLSPulaLinha(1, locLinhaXLS)

                    subXLSImprimeCelula("EXERCÍCIO", locLinhaXLS, 5, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    subXLSImprimeCelula("Até o 1º", locLinhaXLS, 6, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    subXLSImprimeCelula("Até o 2º", locLinhaXLS, 7, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    If Not glfImprimeSemestral Then
                        subXLSImprimeCelula("Até o 3º", locLinhaXLS, 8, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    End If
                    subXLSPulaLinha(1, locLinhaXLS)

                    subXLSImprimeCelula("ANTERIOR", locLinhaXLS, 5, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    If Not glfImprimeSemestral Then
                        subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 6, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                        subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 7, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                        subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 8, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    Else
                        subXLSImprimeCelula("Semestre", locLinhaXLS, 6, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                        subXLSImprimeCelula("Semestre", locLinhaXLS, 7, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    End If
                Else
                    ' Without legends the value columns are still painted gray so the heading row
                    ' spans the full width.
                    subXLSImprimeCelula("", locLinhaXLS, 5, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    If Not glfImprimeSemestral Then
                        subXLSImprimeCelula("", locLinhaXLS, 6, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                        subXLSImprimeCelula("", locLinhaXLS, 7, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                        subXLSImprimeCelula("", locLinhaXLS, 8, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    Else
                        subXLSImprimeCelula("", locLinhaXLS, 6, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                        subXLSImprimeCelula("", locLinhaXLS, 7, "C", locFonteXLS, parCorFundo:=enuIndiceCores.Cinza15)
                    End If
                End If
                subXLSPulaLinha(1, locLinhaXLS)

                ' The heading outline covers three rows with legends and one without, matching the
                ' rows advanced in each branch.
                If parImprimirLegendas Then
                    supXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 7, 8), BordaExterna:=(XL_BORDAEXTERNA.BORDA_CONTORNO_ESPESSA), parCorInternaTop:=enuIndiceCores.Preto, parCorExternaTop:=enuIndiceCores.Preto)
                Else
                    supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 7, 8), BordaExterna:=(XL_BORDAEXTERNA.BORDA_CONTORNO_ESPESSA), parCorInternaTop:=enuIndiceCores.Preto, parCorExternaTop:=enuIndiceCores.Preto)
                End If

                'Até o exercício de 2014, esta nota não será publicada quando for publicado por RPPS
                If glbExercicio >= 2015 OrElse Not (glbTipoInstituicao = 1 And Not InInt(Val(glfCdUG), glfUGRPPS)) OrElse
                  Not (tabEstrutura(glfNivel_DividaConsolidada).Valores(PrimeiroQuadrimestre) = 0 And
                       tabEstrutura(glfNivel_DividaConsolidada).Valores(SegundoQuadrimestre) = 0 And
                       tabEstrutura(glfNivel_DividaConsolidada).Valores(TerceiroQuadrimestre) = 0 And
                       tabEstrutura(glfNivel_DividaConsolidada).SaldoAnterior = 0) Then Continue For

                ' Reached only if glbExercicio is before 2015, glbTipoInstituicao is 1,
                ' InInt(Val(glfCdUG), glfUGRPPS) is False, and the four consolidated-debt values
                ' in tabEstrutura(glfNivel_DividaConsolidada) are all zero; otherwise the loop
                ' continues with the next entry.
                subXLSImprimeCelula("Não houve movimentação no período selecionado.", locLinhaXLS, 1, "C", 8)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8))
                subXLSPulaLinha(1, locLinhaXLS)

                ' Returning here skips all remaining entries and the closing border at the end of
                ' the method.
                ParImpContinua = False
                Return ParImpContinua

            End If
            ' An entry with cdNivelSuperior above 0 is a detail row; lgFundoCinza picks its
            ' background color.
            If tabEstrutura(i).cdGrupo = parGrupo And tabEstrutura(i).cdNivelSuperior > 0 Then
                subXLSImprimeCelula(tabEstrutura(i).dsNivel, locLinhaXLS, 1, "E", locFonteXLS, parCorFundo:=If(tabEstrutura(i).lgFundoCinza, enuIndiceCores.Cinza15, enuIndiceCores.Branco), parAlinhaVertical:="", paridRegistro:=tabEstrutura(i).idRegistro)

                ' A description-only row is merged across the whole table width and carries no
                ' amounts, so in container mode it creates a record with no value fields.
                If Not tabEstrutura(i).lgApenasDescricao Then
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
                    ' Stored values are written as numbers, scaled by glfLocMilhares, and are not
                    ' passed through funRetornaNumero, so negatives get no parentheses here.
                    subXLSImprimeCelula(tabEstrutura(i).SaldoAnterior / glfLocMilhares, locLinhaXLS, 5, "D", locFonteXLS,
                                        parCorFundo:=If(tabEstrutura(i).lgFundoCinza, enuIndiceCores.Cinza15, enuIndiceCores.Branco), parFormato:=locMascaraXLS)

                    If Not glfImprimeSemestral Then
                        subXLSImprimeCelula(tabEstrutura(i).Valores(PrimeiroQuadrimestre) / glfLocMilhares, locLinhaXLS, 6, "D", locFonteXLS,
                                        parCorFundo:=If(tabEstrutura(i).lgFundoCinza, enuIndiceCores.Cinza15, enuIndiceCores.Branco), parFormato:=locMascaraXLS)
                        subXLSImprimeCelula(tabEstrutura(i).Valores(SegundoQuadrimestre) / glfLocMilhares, locLinhaXLS, 7, "D", locFonteXLS,
                                        parCorFundo:=If(tabEstrutura(i).lgFundoCinza, enuIndiceCores.Cinza15, enuIndiceCores.Branco), parFormato:=locMascaraXLS)
                        subXLSImprimeCelula(tabEstrutura(i).Valores(TerceiroQuadrimestre) / glfLocMilhares, locLinhaXLS, 8, "D", locFonteXLS,
                                        parCorFundo:=If(tabEstrutura(i).lgFundoCinza, enuIndiceCores.Cinza15, enuIndiceCores.Branco), parFormato:=locMascaraXLS)
                    Else
                        ' The semestral layout reads Valores by plain indexes 1 and 2 instead of
                        ' the named quadrimester constants.
                        subXLSImprimeCelula(tabEstrutura(i).Valores(1) / glfLocMilhares, locLinhaXLS, 6, "D", locFonteXLS,
                                        parCorFundo:=If(tabEstrutura(i).lgFundoCinza, enuIndiceCores.Cinza15, enuIndiceCores.Branco), parFormato:=locMascaraXLS)
                        subXLSImprimeCelula(tabEstrutura(i).Valores(2) / glfLocMilhares, locLinhaXLS, 7, "D", locFonteXLS,
                                        parCorFundo:=If(tabEstrutura(i).lgFundoCinza, enuIndiceCores.Cinza15, enuIndiceCores.Branco), parFormato:=locMascaraXLS)
                    End If

                    subXLSPulaLinha(1, locLinhaXLS)

                    supXLSPoeBordas(locLinhaXLS - 1, 4, locLinhaXLS - 1, If(glfImprimeSemestral, 7, 8))
                Else
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8))
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                ' lgUsaBorda adds a thick outline around the full width of the row just written.
                If tabEstrutura(i).lgUsaBorda Then
                    supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 7, 8), BordaExterna:=(XL_BORDAEXTERNA.BORDA_CONTORNO_ESPESSA), parCorInternaTop:=enuIndiceCores.Preto, parCorExternaTop:=enuIndiceCores.Preto)
                End If
            End If

        Next
        ' Borders the row after the last one written, the next empty row, across the full table
        ' width.
        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8))

        Return ParImpContinua
    End Function

    ''' <summary>
    ''' Writes the footer text from ObterInformacoesRodape as one wrapped row across the table
    ''' width. The merge is applied before writing and again with centering. The merges go straight
    ''' to the sheet in both output modes.
    ''' </summary>
    Private Sub ImprimeFonte()
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8))
        subXLSImprimeCelula(modImpressaoRelatorios.ObterInformacoesRodape(), locLinhaXLS, 1, "F", 10, parRetornoAutomatico:=True)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), parCentralizarMesclagem:=True)
        subXLSPulaLinha(1, locLinhaXLS)
    End Sub
End Class
