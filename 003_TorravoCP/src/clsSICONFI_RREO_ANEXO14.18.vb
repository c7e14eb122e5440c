' Declares the column layouts of the in-memory containers used by several RREO annexes, and fills
' the six Anexo 14 sets one spreadsheet cell at a time. Some builders (Anexos 6, 7, 10 and 13)
' clear and re-declare containers that already exist. Others (Anexos 9 and 11, the RCL divergence
' container and the Anexo 14 sets) assign a new container to the field, so earlier rows are
' discarded. subInsereContainer is called once per cell. A cell in a column below 4 starts a new
' row with its description and record id, and later cells in columns 4 and up write amounts into
' that row. Each set has a flag that is raised when its first row is started.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao.RREO
Imports SULibrary
Imports SULibrary.enuContainerDataType
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO14

    'INÍCIO RREO ANEXO 6


    'INÍCIO RREO ANEXO 7

    'INÍCIO RREO ANEXO 9


    'INÍCIO RREO ANEXO 10

    'INÍCIO RREO ANEXO 11

    'INÍCIO RREO ANEXO 13

    Private Sub subInicializaContainerDivergenciaRCL()
        ' Assigning a new container drops any earlier divergence rows. DeleteFields then clears
        ' its field list before two text tags (TipoDado, TipoAnexo) and four currency amounts are
        ' declared.
        clsDivergenciasRCL = New clsContainer

        clsDivergenciasRCL.DeleteFields()
        clsDivergenciasRCL.AddField("TipoDado", enuContainerDataType.Tipo_String)
        clsDivergenciasRCL.AddField("TipoAnexo", enuContainerDataType.Tipo_String)
        clsDivergenciasRCL.AddField("Valor1", enuContainerDataType.Tipo_Currency)
        clsDivergenciasRCL.AddField("Valor2", enuContainerDataType.Tipo_Currency)
        clsDivergenciasRCL.AddField("Valor3", enuContainerDataType.Tipo_Currency)
        clsDivergenciasRCL.AddField("Valor4", enuContainerDataType.Tipo_Currency)


    End Sub

    ''' <summary>
    ''' Works in place on the three Anexo 6 containers, unlike the Anexo 9 and 11 builders. The
    ''' fields must already hold container instances, or With will hit Nothing.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo06()
        'Monta o container de receitas primárias
        With clsAnexo06RREO_ReceitasPrimarias
            ' Cleared before the columns are declared; chave and nrLinha are the long-typed key
            ' columns that precede the amounts.
            .DeleteAll()
            .AddField("chave", enuContainerDataType.Tipo_long)
            .AddField("nrLinha", enuContainerDataType.Tipo_long)
            .AddField("vlPrevisaoAtualizada", Tipo_Currency)
            .AddField("vlReceitaRealizadaAteBimestreAnoCorrente", Tipo_Currency)
            .AddField("vlReceitaRealizadaAteBimestreAnoAnterior", Tipo_Currency)
        End With
        'Monta o container de despesas primárias
        With clsAnexo06RREO_DespesasPrimarias
            .DeleteAll()
            .AddField("chave", enuContainerDataType.Tipo_long)
            .AddField("nrLinha", enuContainerDataType.Tipo_long)
            ' The seven expense columns are declared as Tipo_long, while the revenue and target
            ' containers use Tipo_Currency for their amounts.
            .AddField("vlDotacaoAtualizada", Tipo_long)
            .AddField("vlDespesaEmpenhadaAteBimestreAnoCorrente", Tipo_long)
            .AddField("vlDespesaEmpenhadaAteBimestreAnoAnterior", Tipo_long)
            .AddField("vlDespesaLiquidadaAteBimestreAnoCorrente", Tipo_long)
            .AddField("vlDespesaLiquidadaAteBimestreAnoAnterior", Tipo_long)
            .AddField("vlDespesaInscritaRestosAPagarNaoProcessadoAnoCorrente", Tipo_long)
            .AddField("vlDespesaInscritaRestosAPagarNaoProcessadoAnoAnterior", Tipo_long)
        End With
        'Monta o container de metas fiscais
        With clsAnexo06RREO_MetasFiscais
            .DeleteAll()
            .AddField("chave", enuContainerDataType.Tipo_long)
            .AddField("nrLinha", enuContainerDataType.Tipo_long)
            .AddField("vlCorrente", Tipo_Currency)
        End With
    End Sub

    ''' <summary>
    ''' Gives the budget-body and intra-budget containers the same layout in the same order: a long
    ''' chave followed by twelve currency columns. These cover processed and non-processed restos a
    ''' pagar plus a total. Both containers are cleared in place, so they must exist beforehand.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo07()
        With clsAnexo07RREO_OrgaoOrcamentario
            .DeleteAll()
            .AddField("chave", Tipo_long)
            .AddField("vlRestosAPagarInscritosEmExerciciosAnteriores", Tipo_Currency)
            .AddField("vlRestosAPagarInscritosAnoAnterior", Tipo_Currency)
            .AddField("vlRestosAPagarPagos", Tipo_Currency)
            .AddField("vlRestosAPagarCancelados", Tipo_Currency)
            .AddField("vlRestosAPagarSaldo", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosInscritosEmExerciciosAnteriores", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosInscritosAnoAnterior", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosLiquidados", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosPagos", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosCancelados", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosSaldo", Tipo_Currency)
            .AddField("vlSaldoTotal", Tipo_Currency)
        End With

        With clsAnexo07RREO_OrgaoIntra
            .DeleteAll()
            .AddField("chave", Tipo_long)
            .AddField("vlRestosAPagarInscritosEmExerciciosAnteriores", Tipo_Currency)
            .AddField("vlRestosAPagarInscritosAnoAnterior", Tipo_Currency)
            .AddField("vlRestosAPagarPagos", Tipo_Currency)
            .AddField("vlRestosAPagarCancelados", Tipo_Currency)
            .AddField("vlRestosAPagarSaldo", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosInscritosEmExerciciosAnteriores", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosInscritosAnoAnterior", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosLiquidados", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosPagos", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosCancelados", Tipo_Currency)
            .AddField("vlRestosAPagarNaoProcessadosSaldo", Tipo_Currency)
            .AddField("vlSaldoTotal", Tipo_Currency)
        End With
    End Sub

    ''' <summary>
    ''' Creates new revenue and expense containers on each call instead of clearing existing ones,
    ''' so no DeleteAll precedes the fields. Both layouts start with the dsLinha description and end
    ''' with idRegistro as a string.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo09()

        clsReceitasAnexo09 = New clsContainer
        With clsReceitasAnexo09
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("PrevisaoAtualizada", enuContainerDataType.Tipo_Currency)
            .AddField("ReceitaRealizada", enuContainerDataType.Tipo_Currency)
            .AddField("SaldoNaoRealizado", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With


        clsDespesasAnexo09 = New clsContainer
        With clsDespesasAnexo09
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("DotacaoAtualizada", enuContainerDataType.Tipo_Currency)
            .AddField("DespesasEmpenhadas", enuContainerDataType.Tipo_Currency)
            .AddField("DespesasLiquidadas", enuContainerDataType.Tipo_Currency)
            .AddField("DespesasRestos", enuContainerDataType.Tipo_Currency)
            .AddField("SaldoNaoExecutado", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With
    End Sub

    ''' <summary>
    ''' In-place builder for the actuarial projection: two key columns, four currency amounts, and
    ''' idTipoPlano as a long in the last position.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo10()
        'Monta o container de Projeção Atuarial
        With clsRREOAnexo10_ProjecaoAtuarial
            .DeleteAll()
            .AddField("chave", enuContainerDataType.Tipo_long)
            .AddField("nrLinha", enuContainerDataType.Tipo_long)
            .AddField("vlReceitasPrevidenciarias", Tipo_Currency)
            .AddField("vlDespesasPrevidenciarias", Tipo_Currency)
            .AddField("vlResultadoPrevidenciario", Tipo_Currency)
            .AddField("vlSaldoFinanceiroExercicio", Tipo_Currency)
            .AddField("idTipoPlano", enuContainerDataType.Tipo_long)
        End With
    End Sub

    ''' <summary>
    ''' Builds three new Anexo 11 containers (revenues, expenses and balances), each opening with
    ''' dsLinha and closing with idRegistro. The balances layout names its two comparison columns
    ''' after the fixed years 2015 and 2016 rather than deriving them from a reporting year.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo11()
        clsReceitasAnexo11 = New clsContainer
        With clsReceitasAnexo11
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("PrevisaoAtualizada", enuContainerDataType.Tipo_Currency)
            .AddField("ReceitasRealizadas", enuContainerDataType.Tipo_Currency)
            .AddField("SaldoRealizar", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

        clsDespesasAnexo11 = New clsContainer
        With clsDespesasAnexo11
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("DotacaoAtualizada", enuContainerDataType.Tipo_Currency)
            .AddField("DespesasEmpenhadas", enuContainerDataType.Tipo_Currency)
            .AddField("DespesasLiquidadas", enuContainerDataType.Tipo_Currency)
            .AddField("DespesasPagas", enuContainerDataType.Tipo_Currency)
            ' Column lookups by name must use DespesasIncritas exactly as spelled here.
            .AddField("DespesasIncritas", enuContainerDataType.Tipo_Currency)
            .AddField("PagamentoRestos", enuContainerDataType.Tipo_Currency)
            .AddField("SaldoAPagar", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

        clsSaldosAnexo11 = New clsContainer
        With clsSaldosAnexo11
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("Valor2015", enuContainerDataType.Tipo_Currency)
            .AddField("Valor2016", enuContainerDataType.Tipo_Currency)
            .AddField("SaldoAtual", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With
    End Sub

    ''' <summary>
    ''' In-place builder for PPP expenses: after the key columns come the previous year, the current
    ''' year and vlExercicio1 to vlExercicio9, which makes eleven currency columns.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo13()
        'Monta o container referente as despesas com PPP
        With clsAnexo13RREO_TotalDespesasPPP
            .DeleteAll()
            .AddField("chave", enuContainerDataType.Tipo_long)
            .AddField("nrLinha", enuContainerDataType.Tipo_long)
            .AddField("vlExercicioAnterior", Tipo_Currency)
            .AddField("vlExercicioCorrente", Tipo_Currency)
            .AddField("vlExercicio1", Tipo_Currency)
            .AddField("vlExercicio2", Tipo_Currency)
            .AddField("vlExercicio3", Tipo_Currency)
            .AddField("vlExercicio4", Tipo_Currency)
            .AddField("vlExercicio5", Tipo_Currency)
            .AddField("vlExercicio6", Tipo_Currency)
            .AddField("vlExercicio7", Tipo_Currency)
            .AddField("vlExercicio8", Tipo_Currency)
            .AddField("vlExercicio9", Tipo_Currency)

        End With
    End Sub

    ''' <summary>
    ''' Creates the six Anexo 14 set layouts, each opening with dsLinha and closing with idRegistro.
    ''' The number of amount columns between them sets the 1-based position of idRegistro. That
    ''' position is 3 for set 1, 5 for sets 2 and 3, 6 for sets 4 and 5, and 4 for set 6, which
    ''' matches the indexes subInsereContainer writes the record id to.
    ''' </summary>
    Private Sub subMontaConjuntoContainers()

        clsAnexo14Conjunto1 = New clsContainer
        With clsAnexo14Conjunto1
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("VlValor", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

        clsAnexo14Conjunto2 = New clsContainer
        With clsAnexo14Conjunto2
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("vlAteBimestre", enuContainerDataType.Tipo_Currency)
            .AddField("MinAplicarNoExercicio", enuContainerDataType.Tipo_Currency)
            .AddField("AplicadoAteBimestre", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

        clsAnexo14Conjunto3 = New clsContainer
        With clsAnexo14Conjunto3
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("MetaLDO", enuContainerDataType.Tipo_Currency)
            .AddField("ResultadoAteBimestre", enuContainerDataType.Tipo_Currency)
            .AddField("PercMeta", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

        clsAnexo14Conjunto4 = New clsContainer
        With clsAnexo14Conjunto4
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("Inscricao", enuContainerDataType.Tipo_Currency)
            .AddField("CanceladoAteBimestre", enuContainerDataType.Tipo_Currency)
            .AddField("PagamentoAteBimestre", enuContainerDataType.Tipo_Currency)
            .AddField("SaldoPagar", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

        clsAnexo14Conjunto5 = New clsContainer
        With clsAnexo14Conjunto5
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("Exercicio", enuContainerDataType.Tipo_Currency)
            .AddField("10Exercicio", enuContainerDataType.Tipo_Currency)
            .AddField("20Exercicio", enuContainerDataType.Tipo_Currency)
            .AddField("35Exercicio", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

        clsAnexo14Conjunto6 = New clsContainer
        With clsAnexo14Conjunto6
            .AddField("dsLinha", enuContainerDataType.Tipo_String)
            .AddField("AteBimestre", enuContainerDataType.Tipo_Currency)
            .AddField("SaldoNaoRealizado", enuContainerDataType.Tipo_Currency)
            .AddField("idRegistro", enuContainerDataType.Tipo_String)
        End With

    End Sub

    ''' <summary>
    ''' Stores one cell into Anexo 14 set parConjuntoXML; set numbers outside 1 to 6 match no Case
    ''' and are ignored. Cells must arrive in row order with the label cell first, because value
    ''' cells are written to whichever row of the set was inserted last.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parConjuntoXML As Short, ByRef parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, ByVal paridRegistro As String)


        ' parConteudo is ByRef, so the caller's variable also loses its percent signs. Percentage
        ' cells then reach the numeric check as bare numbers, e.g. 12.5% becomes 12.5.
        parConteudo = Replace(parConteudo, "%", "")

        Select Case parConjuntoXML
            Case 1
                ' Any column from 1 to 3 is treated as the row label and inserts a new row. A
                ' label spread over several of those columns would therefore create several rows.
                If parColuna < 4 Then
                    glfAnexo14Conjunto1.Insert()
                    glfAnexo14Conjunto1.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    ' Index 3 is idRegistro counted from 1 in the set-1 layout (dsLinha, VlValor,
                    ' idRegistro).
                    glfAnexo14Conjunto1.Field(3).AsString = paridRegistro
                    ' The flag marks that a current row exists. This method never lowers it, so
                    ' after the first label every later value cell of the set lands in the latest
                    ' row.
                    glfCicloFechadoConjunto01 = True
                Else
                    ' Value cells that arrive before any label row of this set are dropped instead
                    ' of being written with no row to hold them.
                    If glfCicloFechadoConjunto01 = True Then
                        ' Cells that fail IsNumeric6 are stored as 0, so CDec is only reached for
                        ' content that passed the check.
                        If Not IsNumeric6(parConteudo) Then
                            ' Set 1 has a single amount, VlValor at index 2. Column 6 maps to 6 -
                            ' 4 = 2 and other columns map by column - 2, so column 4 also lands on
                            ' index 2.
                            If parColuna = 6 Then
                                glfAnexo14Conjunto1.Field(parColuna - 4).AsCurrency = 0
                            Else
                                glfAnexo14Conjunto1.Field(parColuna - 2).AsCurrency = 0
                            End If
                        Else
                            If parColuna = 6 Then
                                glfAnexo14Conjunto1.Field(parColuna - 4).AsCurrency = CDec(parConteudo)
                            Else
                                glfAnexo14Conjunto1.Field(parColuna - 2).AsCurrency = CDec(parConteudo)
                            End If
                        End If
                    End If
                End If

            Case 2
                If parColuna < 4 Then
                    ' Same label handling as set 1, with idRegistro at index 5 after three amount
                    ' columns.
                    glfAnexo14Conjunto2.Insert()
                    glfAnexo14Conjunto2.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo14Conjunto2.Field(5).AsString = paridRegistro
                    glfCicloFechadoConjunto02 = True
                Else
                    If glfCicloFechadoConjunto02 = True Then
                        If Not IsNumeric6(parConteudo) Then
                            ' Columns map by column - 2: column 4 goes to index 2 (vlAteBimestre),
                            ' 5 to 3 and 6 to 4 (AplicadoAteBimestre).
                            glfAnexo14Conjunto2.Field(parColuna - 2).AsCurrency = 0
                        Else
                            'Inclui informações
                            glfAnexo14Conjunto2.Field(parColuna - 2).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If

            Case 3
                If parColuna < 4 Then
                    glfAnexo14Conjunto3.Insert()
                    glfAnexo14Conjunto3.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo14Conjunto3.Field(5).AsString = paridRegistro
                    glfCicloFechadoConjunto03 = True
                Else
                    If glfCicloFechadoConjunto03 = True Then
                        If Not IsNumeric6(parConteudo) Then
                            ' Column 5 goes to index 3 (ResultadoAteBimestre) and column 6 to
                            ' index 4 (PercMeta), which arrives here already stripped of its
                            ' percent sign.
                            glfAnexo14Conjunto3.Field(parColuna - 2).AsCurrency = 0
                        Else
                            glfAnexo14Conjunto3.Field(parColuna - 2).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If
            Case 4
                If parColuna < 4 Then
                    ' Sets 4 and 5 have four amount columns each, so idRegistro sits at index 6.
                    glfAnexo14Conjunto4.Insert()
                    glfAnexo14Conjunto4.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo14Conjunto4.Field(6).AsString = paridRegistro
                    glfCicloFechadoConjunto04 = True
                Else
                    If glfCicloFechadoConjunto04 = True Then
                        If Not IsNumeric6(parConteudo) Then
                            ' Columns 4 to 7 fill indexes 2 to 5, Inscricao through SaldoPagar.
                            glfAnexo14Conjunto4.Field(parColuna - 2).AsCurrency = 0
                        Else
                            glfAnexo14Conjunto4.Field(parColuna - 2).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If

            Case 5
                If parColuna < 4 Then
                    glfAnexo14Conjunto5.Insert()
                    glfAnexo14Conjunto5.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo14Conjunto5.Field(6).AsString = paridRegistro
                    glfCicloFechadoConjunto05 = True
                Else
                    If glfCicloFechadoConjunto05 = True Then
                        If Not IsNumeric6(parConteudo) Then
                            ' The same column - 2 offset applies: columns 4 to 7 fill Exercicio
                            ' through 35Exercicio.
                            glfAnexo14Conjunto5.Field(parColuna - 2).AsCurrency = 0
                        Else
                            glfAnexo14Conjunto5.Field(parColuna - 2).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If
            Case 6
                If parColuna < 4 Then
                    glfAnexo14Conjunto6.Insert()
                    glfAnexo14Conjunto6.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    ' Set 6 has two amount columns, so idRegistro is at index 4.
                    glfAnexo14Conjunto6.Field(4).AsString = paridRegistro
                    glfCicloFechadoConjunto06 = True
                Else
                    If glfCicloFechadoConjunto06 = True Then
                        If Not IsNumeric6(parConteudo) Then
                            ' The index is CInt(column - column / 2), computed as a Double and
                            ' rounded to even. Column 4 gives 2, column 5 gives 2.5 rounded to 2,
                            ' and column 6 gives 3. So columns 4 and 5 both write AteBimestre, and
                            ' column 6 writes SaldoNaoRealizado.
                            glfAnexo14Conjunto6.Field(CInt(parColuna - parColuna / 2)).AsCurrency = 0
                        Else
                            glfAnexo14Conjunto6.Field(CInt(parColuna - parColuna / 2)).AsCurrency = CDec(parConteudo)

                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The values start at 1, so a variable of this type left at zero matches neither spreadsheet
    ''' kind.
    ''' </summary>
    Friend Enum enuTipoPlanilha
        enuPlanilhaExcel = 1
        enuPlanilhaLibreOffice = 2
    End Enum

End Class
