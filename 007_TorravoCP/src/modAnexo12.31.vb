' Builds the figures for the budget balance annex (Anexo 12) and sends report output either to a
' spreadsheet or to an in-memory container. Each subXLS wrapper checks glfUtilizaContainer: when
' it is False the call goes to the matching supXLS routine, and when it is True only cell contents
' and the row counter are kept, in glfQuadroXML. TCE_ES_funGeraDetalhamentoReceitas runs one
' aggregate query per revenue line and feeds both TCE_ES_funIncluiDetalhamentoAnexo12 variants.
' Those variants merge the query rows with the tail of glfCReceitas and with glfCDespesas and
' glfCRestos, number everything in one running sequence, and return one record per line and
' column. The hard-coded line numbers used afterwards therefore depend on how many rows each
' container holds and on the order in which they are numbered.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary

Partial Module modAnexo12

    ''' <summary>
    ''' The caller's row counter has to move in both modes. In container mode no sheet is touched,
    ''' but parLinha still advances so later cells get distinct row numbers.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Int16, ByRef parLinha As Integer)
        If Not glfUtilizaContainer Then
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha = parLinha + parIncremento
        End If
    End Sub

    ''' <summary>
    ''' In spreadsheet mode the cell is always written in Arial at size 6, with the background taken
    ''' from funGetCorFundo for that row and column, so parTamFonte, parNomeFonte and parCorFundo
    ''' have no effect. In container mode only the content and its row and column go into
    ''' glfQuadroXML, and every formatting argument is dropped.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", Optional ByVal parTamFonte As Int16 = 0, Optional ByVal parEstiloFonte As XL_ESTILO = 0&, Optional ByVal parNomeFonte As String = "", Optional ByVal parCorFonte As enuIndiceCores = 0, Optional ByVal parCorFundo As enuIndiceCores = 0, Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As XL_FORMATO = 0&, Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = False, Optional ByVal parRecuo As Int16 = 0)
        If Not glfUtilizaContainer Then
            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, 6, parEstiloFonte, "Arial", parCorFonte, funGetCorFundo(parLinha, parColuna), parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else
            subInsereContainer(glfQuadroXML, parConteudo, parLinha, parColuna)
        End If
    End Sub

    ''' <summary>
    ''' Merging, and the border, page, column-width, finishing and fill wrappers that follow, only
    ''' shape the sheet, so in container mode they do nothing.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Int32, ByVal parColunaInicial As Int16, ByVal parLinhaFinal As Int32, ByVal parColunaFinal As Int16, Optional ByVal parOrientacao As Int16 = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)
        If Not glfUtilizaContainer Then
            supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If
    End Sub

    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Int16, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Int16, Optional ByVal parBeirada As XL_BORDAEXTERNA = 0, Optional ByVal parEspessura As Int16 = 0, Optional ByVal parEstiloBorda As Int16 = 0, Optional ByVal parInterna As XL_BORDAINTERNA = 0, Optional ByVal parEspessuraInterna As Int16 = 0, Optional ByVal parEstiloBordaInterna As Int16 = 0, Optional ByVal parCorBorda As enuIndiceCores = 0, Optional ByVal parCorBordaInterna As enuIndiceCores = 0)
        If Not glfUtilizaContainer Then
            supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If
    End Sub

    ''' <summary>
    ''' parLinha is ByRef because supXLSNovaPagina may move it. In container mode it is left as it
    ''' is, unlike in subXLSPulaLinha.
    ''' </summary>
    Private Sub subXLSNovaPagina(ByRef parLinha As Integer)
        If Not glfUtilizaContainer Then
            supXLSNovaPagina(parLinha)
        End If
    End Sub

    Private Sub subXLSAjustaColuna(ByVal parColuna As Int16, Optional ByVal parLargura As Double = 0#)
        If Not glfUtilizaContainer Then
            supXLSAjustaColuna(parColuna, parLargura)
        End If
    End Sub

    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0#, Optional ByVal parMargemDireita As Double = 0#, Optional ByVal parMargemSuperior As Double = 0#, Optional ByVal parMargemInferior As Double = 0#, Optional ByVal parMargemCabecSuperior As Double = 0#, Optional ByVal parMargemCabecInferior As Double = 0#, Optional ByVal parOrientacao As Int16 = 0#, Optional ByVal parReduzTamanho As Int16 = 0#)
        If Not glfUtilizaContainer Then
            supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If
    End Sub

    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = False, Optional ByVal parImprimirCabecalho As Boolean = True)
        If Not glfUtilizaContainer Then
            supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If
    End Sub

    ''' <summary>
    ''' This one is Public, unlike the other wrappers, but it follows the same container-mode rule.
    ''' </summary>
    Public Sub subXLSPintaCelulas(ByVal parLinhaInicial As Int32, ByVal parColunaInicial As Int16, ByVal parLinhaFinal As Int32, ByVal parColunaFinal As Int16, Optional ByVal parCorFundo As enuIndiceCores = 0, Optional ByVal parSombreamento As Int16 = 0)
        If Not glfUtilizaContainer Then
            supXLSPintaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parCorFundo, parSombreamento)
        End If
    End Sub

#Region "Detalhamento da receita"

    Private Function TCE_ES_funGeraDetalhamentoReceitas(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parGrupoUG As String, Optional ByVal parConsiderarMovimentacaoIntra As Boolean = False) As clsContainer
        Dim vcCatEconomica As String = ""
        Dim vcSQL As String = ""
        Dim vcSQLWhere As String = ""
        Dim vcTemp As clsContainer = New clsContainer()
        Dim vcSaidaTemp As clsContainer = New clsContainer()
        Dim vcTemp1 As String = ""
        Dim vcTemp2 As String = ""
        Dim vcTemp3 As String = ""
        Dim vlCount As Int16
        Dim vlFinal As Integer

        vlFinal = 62
        ' Exercises up to 2017 have eleven more revenue lines, so the upper bound rises from 62 to
        ' 73.
        If glbExercicio <= 2017 Then vlFinal = 73


        For vlCount = 11 To vlFinal


            ' Cleared on each pass so that a description from the previous line never carries over
            ' if the builder leaves it unset.
            vcCatEconomica = ""

            'Pesquisa a condição do pai
            If glbExercicio <= 2017 Then
                TCE_ES_subMontaPesquisaReceita(vlCount, vcSQLWhere, vcCatEconomica, vcTemp1, vcTemp2, vcTemp3, parConsiderarMovimentacaoIntra)
            Else
                TCE_ES_subMontaPesquisaReceita_2018(vlCount, vcSQLWhere, vcCatEconomica, vcTemp1, vcTemp2, vcTemp3, parConsiderarMovimentacaoIntra)
            End If

            ' The statement is rebuilt from scratch for each line. Nivel4 to Nivel8 are fixed at
            ' zero so every query returns the same column set, and rows from different lines can
            ' be stacked in one container.
            vcSQL = ""
            vcSQL = vcSQL & " SELECT " & vcTemp1 & " as Nivel1, "
            vcSQL = vcSQL & "        " & vcTemp2 & " as Nivel2, "
            vcSQL = vcSQL & "        " & vcTemp3 & " as Nivel3, "

            vcSQL = vcSQL & "           0              AS Nivel4, "
            vcSQL = vcSQL & "           0              AS Nivel5, "
            vcSQL = vcSQL & "           0              AS Nivel6, "
            vcSQL = vcSQL & "           0              AS Nivel7, "
            vcSQL = vcSQL & "           0              AS Nivel8, "
            ' The description is embedded as a quoted literal, so each aggregated row carries the
            ' label of its line.
            vcSQL = vcSQL & "        '" & vcCatEconomica & "' as dsCatEconomica, "

            ' Initial forecast is the net forecast total minus the movements that match the listed
            ' type and history code pairs. Only those movements add to the CASE sum, and every
            ' other row adds zero. Example: a net forecast of 10,000 with 1,500 of matching
            ' movements gives 8,500.
            vcSQL = vcSQL & "        SUM(vlReceitaPrevistaLiquida) - "
            vcSQL = vcSQL & "             SUM(CASE WHEN (((cdTipoMovimento = 470 AND cdHistoricoSistema in(552))  "
            vcSQL = vcSQL & "                             OR (cdTipoMovimento = 470 AND cdHistoricoSistema in(551))) "
            vcSQL = vcSQL & "                             OR "
            vcSQL = vcSQL & "                             ((cdTipoMovimento = 471 AND cdHistoricoSistema in(761,763,765,767,769,771,773)) "
            vcSQL = vcSQL & "                             OR ((cdTipoMovimento = 471 AND cdHistoricoSistema in(554)) "
            vcSQL = vcSQL & "                                 OR (cdTipoMovimento = 471 AND cdHistoricoSistema in(775, 777, 779, 781, 783, 785, 787)))  "
            vcSQL = vcSQL & "                             ) "
            vcSQL = vcSQL & "                           ) "
            vcSQL = vcSQL & "                     THEN vlMovimento "
            vcSQL = vcSQL & "                     ELSE 0 END) as vlPrevisaoInicial, "

            vcSQL = vcSQL & "         SUM(vlReceitaPrevistaLiquida) as vlPrevistaAno, "
            vcSQL = vcSQL & "         SUM(vlReceitaArrecadadaLiquida) as vlArrecadadoBim, "
            ' Collected minus forecast, which gives the remaining balance. Example: 7,000
            ' collected against 10,000 forecast gives -3,000.
            vcSQL = vcSQL & "         (SUM(vlReceitaArrecadadaLiquida) - SUM(vlReceitaPrevistaLiquida)) as vlArrecadadoAno "
            vcSQL = vcSQL & "  FROM DATAVIEW_SALDO_RECEITA  "

            vcSQL = vcSQL & "  WHERE "

            'Monta a condição do pai
            vcSQL = vcSQL & " (" & vcSQLWhere & ") "

            ' The month bounds go through Val, so "03" and "3" both become 3, and a non-numeric
            ' string becomes 0.
            vcSQL = vcSQL & "    AND MONTH(dtMovimento) BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & " "
            ' "(9999)" means all management units. Any other value is pasted after IN unchanged,
            ' so it must already be a parenthesised list.
            If parGrupoUG <> "(9999)" Then vcSQL = vcSQL & "    AND cdUnidadeGestora IN " & parGrupoUG & " "


            ' vcTemp is emptied before each load so only the current line's result is copied into
            ' vcSaidaTemp, the container returned after the loop.
            vcTemp.DeleteAll()
            vcTemp.LoadFromSQL(vcSQL, glbDatabaseMvtoODBC, 0, False)
            vcSaidaTemp.LoadFromContainer(vcTemp, "", True)

        Next

        TCE_ES_funGeraDetalhamentoReceitas = vcSaidaTemp

        ' Clearing the local does not affect the result, which was already assigned to the
        ' function name.
        vcTemp = Nothing

    End Function


    'Relatório LF_TCELEIS_ANEXO12_2017

    Public Function TCE_ES_funIncluiDetalhamentoAnexo12(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parGrupoUG As String, Optional ByVal parConsiderarMovimentacaoIntra As Boolean = False) As clsContainer

        ' For the 2017 layout, this turns the query rows, the subtotal rows of glfCReceitas,
        ' glfCDespesas and glfCRestos into a long-format container with fields nrLinha, nrColuna
        ' and vlValor. The subtotal and surplus rows are then recomputed from neighbouring rows.
        ' Row numbers come from a single counter shared by the three numbering calls, so the
        ' hard-coded rows 72 to 74, 96 to 98 and 108 assume the current row counts of those
        ' containers.
        Dim vlCount As Int16
        Dim vcTemp As clsContainer = New clsContainer()
        Dim vcRes As clsContainer = New clsContainer()
        Dim vcTempReceita As clsContainer
        Dim FirstTime As Boolean
        Dim vlLinha As Integer

        vcTempReceita = TCE_ES_funGeraDetalhamentoReceitas(parMesInicial, parMesFinal, parGrupoUG, parConsiderarMovimentacaoIntra)

        'Carrega a estruturra básica do container vcRes
        vcRes.AddField("nrLinha", enuContainerDataType.dtcTypeLong) ' Numero da linha - Grupo
        vcRes.AddField("nrColuna", enuContainerDataType.dtcTypeLong)
        vcRes.AddField("dsLinha", enuContainerDataType.dtcTypeString)
        vcRes.AddField("vlValor", enuContainerDataType.dtcTypeCurrency)
        vcRes.AddField("dsColuna", enuContainerDataType.dtcTypeString)


        'Carrega estrutura de vcTemp
        vcTemp.LoadFieldsFromContainer(glfCReceitas)

        'Processa vcTempReceita
        vcTempReceita.MoveFirst()

        While Not vcTempReceita.EOF

            ' Each query row becomes a revenue line with nrLinha 0.
            ' TCE_ES_subAtribuiSequencialLinha overwrites that value later.
            vcTemp.Insert()
            vcTemp.FieldByName("dsLinha").AsString = vcTempReceita.FieldByName("dsCatEconomica").AsString
            vcTemp.FieldByName("nrLinha").AsInteger = 0

            ' Maps the query columns onto the glfCReceitas field names: initial forecast, updated
            ' forecast, amount collected and balance.
            vcTemp.FieldByName("vlPrevInicial").AsCurrency = vcTempReceita.FieldByName("vlPrevisaoInicial").AsCurrency()
            vcTemp.FieldByName("vlPrevAtualizada").AsCurrency = vcTempReceita.FieldByName("vlPrevistaAno").AsCurrency()
            vcTemp.FieldByName("vlRecRealizadas").AsCurrency = vcTempReceita.FieldByName("vlArrecadadoBim").AsCurrency()
            vcTemp.FieldByName("vlSaldo").AsCurrency = vcTempReceita.FieldByName("vlArrecadadoAno").AsCurrency()

            vcTempReceita.MoveNext()

        End While

        ' Rewinds the shared glfCReceitas before the scan. The scan leaves the cursor on the
        ' subtotal row, and the copy loop below starts from that row.
        glfCReceitas.MoveFirst()

        ' FirstTime becomes True at the first record whose description starts with SUBTOTAL DAS
        ' RECEITAS, and the loop stops on that record so it is copied too. Only descriptions
        ' longer than 21 characters are tested, so a description that is exactly the 21-character
        ' phrase does not match. The loop has no end-of-data test, so glfCReceitas must contain
        ' such a row.
        FirstTime = False

        While Not FirstTime

            If VBLibrary.VB6Methods.Len6(glfCReceitas.FieldByName("dsLinha").AsString) > 21 Then
                If Mid(glfCReceitas.FieldByName("dsLinha").AsString, 1, 21) = "SUBTOTAL DAS RECEITAS" Then
                    FirstTime = True
                Else
                    glfCReceitas.MoveNext()
                End If
            Else

                glfCReceitas.MoveNext()
            End If

        End While

        'Adicionando subtotal e o total contidos no modAnexo12
        While Not glfCReceitas.EOF
            ' Copies the subtotal row and every row after it. The detail lines before it are not
            ' taken from glfCReceitas; they come from vcTempReceita above.
            vcTemp.Insert
            vcTemp.LoadRecordFromContainer(glfCReceitas)
            glfCReceitas.MoveNext()
        End While

        ' Revenue rows are numbered from 1. vlLinha then holds the last number and is passed on so
        ' that expense and remainder rows continue the sequence.
        vlLinha = 0
        TCE_ES_subAtribuiSequencialLinha(vcTemp, vlLinha)

        ' Rewound because the numbering call leaves the cursor at the end.
        vcTemp.MoveFirst()

        'Adiciona as três Colunas das Despesa Previstas
        While Not vcTemp.EOF
            ' Unpivots each row into up to four records, one per value column. Field(2 + vlCount)
            ' is positional, so columns 1 to 4 read the fields at positions 3 to 6 of the
            ' glfCReceitas layout. Reordering that layout changes which value lands in each
            ' column. Rows 73 and 74 drop column 4, and rows from 75 on also drop column 1, so row
            ' 80 yields only columns 2 and 3.
            For vlCount = 1 To 4
                If Not (vlCount = 4 And vcTemp.FieldByName("nrLinha").AsInteger >= 73) And Not (vlCount = 1 And vcTemp.FieldByName("nrLinha").AsInteger >= 75) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = vcTemp.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = vcTemp.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = vcTemp.Field(2 + vlCount).AsCurrency
                End If
            Next
            vcTemp.MoveNext()
        End While

        'Passa o glfContainer para o vcTempAnexo para unificar
        TCE_ES_subAtribuiSequencialLinha(glfCDespesas, vlLinha)
        ' The numbering call just before this rewrites nrLinha inside the shared glfCDespesas
        ' itself, continuing after the last revenue number. The container is then rewound for
        ' reading.
        glfCDespesas.MoveFirst()

        While Not glfCDespesas.EOF
            ' Expense rows supply six value columns from positions 3 to 8. Row 97 keeps only
            ' columns 1 to 3, and row 98 keeps columns 1 to 5.
            For vlCount = 1 To 6
                If Not (vlCount >= 4 And glfCDespesas.FieldByName("nrLinha").AsInteger = 97) And Not (vlCount = 6 And glfCDespesas.FieldByName("nrLinha").AsInteger = 98) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = glfCDespesas.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = glfCDespesas.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = glfCDespesas.Field(2 + vlCount).AsCurrency
                End If
            Next
            glfCDespesas.MoveNext()
        End While



        'Passa o glfContainer para o vcTempAnexo para unificar
        TCE_ES_subAtribuiSequencialLinha(glfCRestos, vlLinha)
        ' glfCRestos is numbered in place the same way, continuing after the last expense row.
        glfCRestos.MoveFirst()

        While Not glfCRestos.EOF
            For vlCount = 1 To 6
                ' Rows from 108 on omit column 6.
                If Not (vlCount = 6 And glfCRestos.FieldByName("nrLinha").AsInteger >= 108) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = glfCRestos.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = glfCRestos.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = glfCRestos.Field(2 + vlCount).AsCurrency
                End If
            Next
            glfCRestos.MoveNext()
        End While


        'Executa rotina para apurar os valores de Superávit
        '### Inser a Subroutine que Calcular os dados da linha. Somar as Despesas e os Saldos de Credito orçamentario
        'As linha 72 e 95 já faz parte dos containers, porém os 73 e 96 estão fora dos containers. A rotina abaixo ira adicionar esses valores nas linha de superávit. 
        vcRes.MoveFirst()

        'Coluna A2004
        subApuraValorSuperavitDeficit(vcRes, 1)

        'Coluna A2005
        subApuraValorSuperavitDeficit(vcRes, 2)

        'Coluna A2006
        subApuraValorSuperavitDeficit(vcRes, 3)


        'Somando a 74 que é o subtotal dos orçamentos
        vcRes.LocateWhere("nrLinha = 72 AND nrColuna = 1", True)
        ' For each of columns 1 to 3, row 74 becomes row 72 plus row 73. The results of the
        ' LocateWhere calls for rows 72 and 74 are not checked, so those rows must be present.
        ' Example: 1,000 in row 72 and 200 in row 73 give 1,200 in row 74.
        Dim vlColuna1 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 72 AND nrColuna = 2", True)
        Dim vlColuna2 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 72 AND nrColuna = 3", True)
        Dim vlColuna3 As Decimal = vcRes.FieldByName("vlValor").AsCurrency

        ' vlParcial starts at zero, so column 1 keeps 0 when row 73 is missing. Columns 2 and 3
        ' reset it explicitly, because otherwise it would still hold the previous column's value.
        Dim vlParcial As Decimal

        'Coluna 2004
        If vcRes.LocateWhere("nrLinha = 73 AND nrColuna = 1", True) = True Then
            vlParcial = vcRes.FieldByName("vlValor").AsCurrency
        End If
        vcRes.LocateWhere("nrLinha = 74 AND nrColuna = 1", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColuna1 + vlParcial

        'Coluna 2005
        If vcRes.LocateWhere("nrLinha = 73 AND nrColuna = 2", True) = True Then
            vlParcial = vcRes.FieldByName("vlValor").AsCurrency
        Else
            vlParcial = 0
        End If
        vcRes.LocateWhere("nrLinha = 74 AND nrColuna = 2", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColuna2 + vlParcial

        'Coluna 2006
        If vcRes.LocateWhere("nrLinha = 73 AND nrColuna = 3", True) = True Then
            vlParcial = vcRes.FieldByName("vlValor").AsCurrency
        Else
            vlParcial = 0
        End If
        vcRes.LocateWhere("nrLinha = 74 AND nrColuna = 3", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColuna3 + vlParcial

        'Somando a 98 que é o subtotal dos orçamentos 
        vcRes.LocateWhere("nrLinha = 96 AND nrColuna = 1", True)
        ' Row 98 of each of columns 1 to 3 becomes row 96 plus row 97 of the same column, and row
        ' 97 is added only when it is found. Example: 5,000 plus 300 gives 5,300.
        Dim vlColunaDespesa1 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 96 AND nrColuna = 2", True)
        Dim vlColunaDespesa2 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 96 AND nrColuna = 3", True)
        Dim vlColunaDespesa3 As Decimal = vcRes.FieldByName("vlValor").AsCurrency

        'Coluna 2004
        If vcRes.LocateWhere("nrLinha = 97 AND nrColuna = 1", True) = True Then
            vlColunaDespesa1 += vcRes.FieldByName("vlValor").AsCurrency
        End If

        'Coluna 2005
        If vcRes.LocateWhere("nrLinha = 97 AND nrColuna = 2", True) = True Then
            vlColunaDespesa2 += vcRes.FieldByName("vlValor").AsCurrency
        End If
        'Coluna 2006
        If vcRes.LocateWhere("nrLinha = 97 AND nrColuna = 3", True) = True Then
            vlColunaDespesa3 += vcRes.FieldByName("vlValor").AsCurrency
        End If

        vcRes.LocateWhere("nrLinha = 98 AND nrColuna = 1", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColunaDespesa1

        vcRes.LocateWhere("nrLinha = 98 AND nrColuna = 2", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColunaDespesa2

        vcRes.LocateWhere("nrLinha = 98 AND nrColuna = 3", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColunaDespesa3

        ' The caller still receives the container, because the function's return value already
        ' holds the reference before the locals are set to Nothing.
        TCE_ES_funIncluiDetalhamentoAnexo12 = vcRes

        vcRes = Nothing
        vcTemp = Nothing
        vcTempReceita = Nothing
    End Function

    Public Function TCE_ES_funIncluiDetalhamentoAnexo12_2018(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parGrupoUG As String, Optional ByVal parConsiderarMovimentacaoIntra As Boolean = False) As clsContainer

        ' Follows the same pipeline as the 2017 version, with line numbers shifted to fit the
        ' shorter revenue list. Rows 62 and 64 to 66 get their own column rules. Surplus is worked
        ' out only for column 3, through subApuraValorSuperavitDeficit_2018. Row 85 is replaced
        ' with the sum of rows 77 and 78, and row 87 is built from the earlier row 85 values.
        Dim vlCount As Int16
        Dim vcTemp As clsContainer = New clsContainer()
        Dim vcRes As clsContainer = New clsContainer()
        Dim vcTempReceita As clsContainer
        Dim FirstTime As Boolean
        Dim vlLinha As Integer

        vcTempReceita = TCE_ES_funGeraDetalhamentoReceitas(parMesInicial, parMesFinal, parGrupoUG, parConsiderarMovimentacaoIntra)

        'Carrega a estruturra básica do container vcRes
        vcRes.AddField("nrLinha", enuContainerDataType.dtcTypeLong) ' Numero da linha - Grupo
        vcRes.AddField("nrColuna", enuContainerDataType.dtcTypeLong)
        vcRes.AddField("dsLinha", enuContainerDataType.dtcTypeString)
        vcRes.AddField("vlValor", enuContainerDataType.dtcTypeCurrency)
        vcRes.AddField("dsColuna", enuContainerDataType.dtcTypeString)


        'Carrega estrutura de vcTemp
        vcTemp.LoadFieldsFromContainer(glfCReceitas)

        'Processa vcTempReceita
        vcTempReceita.MoveFirst()

        While Not vcTempReceita.EOF

            vcTemp.Insert()
            vcTemp.FieldByName("dsLinha").AsString = vcTempReceita.FieldByName("dsCatEconomica").AsString
            vcTemp.FieldByName("nrLinha").AsInteger = 0

            vcTemp.FieldByName("vlPrevInicial").AsCurrency = vcTempReceita.FieldByName("vlPrevisaoInicial").AsCurrency()
            vcTemp.FieldByName("vlPrevAtualizada").AsCurrency = vcTempReceita.FieldByName("vlPrevistaAno").AsCurrency()
            vcTemp.FieldByName("vlRecRealizadas").AsCurrency = vcTempReceita.FieldByName("vlArrecadadoBim").AsCurrency()
            vcTemp.FieldByName("vlSaldo").AsCurrency = vcTempReceita.FieldByName("vlArrecadadoAno").AsCurrency()

            vcTempReceita.MoveNext()

        End While

        ' Same scan as in the 2017 version: it stops on the first description longer than 21
        ' characters that starts with SUBTOTAL DAS RECEITAS, and such a row must exist.
        glfCReceitas.MoveFirst()

        FirstTime = False

        While Not FirstTime

            If VBLibrary.VB6Methods.Len6(glfCReceitas.FieldByName("dsLinha").AsString) > 21 Then
                If Mid(glfCReceitas.FieldByName("dsLinha").AsString, 1, 21) = "SUBTOTAL DAS RECEITAS" Then
                    FirstTime = True
                Else
                    glfCReceitas.MoveNext()
                End If
            Else

                glfCReceitas.MoveNext()
            End If

        End While

        'Adicionando subtotal e o total contidos no modAnexo12
        While Not glfCReceitas.EOF
            vcTemp.Insert
            vcTemp.LoadRecordFromContainer(glfCReceitas)
            glfCReceitas.MoveNext()
        End While

        vlLinha = 0
        TCE_ES_subAtribuiSequencialLinha(vcTemp, vlLinha)

        vcTemp.MoveFirst()

        'Adiciona as três Colunas das Despesa Previstas
        While Not vcTemp.EOF
            For vlCount = 1 To 4
                ' Rows other than 62, 64, 65 and 66 get all four columns. Those four rows take
                ' only what the checks below allow: row 62 gets only column 3, row 64 gets columns
                ' 1 to 3, and rows 65 and 66 get columns 2 and 3. Example: for row 64 with vlCount
                ' = 4, no condition holds, so nothing is inserted.
                If (Not vcTemp.FieldByName("nrLinha").AsInteger = 62 And Not vcTemp.FieldByName("nrLinha").AsInteger = 64 And Not vcTemp.FieldByName("nrLinha").AsInteger = 65 And Not vcTemp.FieldByName("nrLinha").AsInteger = 66) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = vcTemp.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = vcTemp.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = vcTemp.Field(2 + vlCount).AsCurrency

                End If
                If vcTemp.FieldByName("nrLinha").AsInteger = 62 And vlCount = 3 Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = vcTemp.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = vcTemp.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = vcTemp.Field(2 + vlCount).AsCurrency
                End If

                If vcTemp.FieldByName("nrLinha").AsInteger = 64 And Not vlCount = 4 Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = vcTemp.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = vcTemp.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = vcTemp.Field(2 + vlCount).AsCurrency
                End If

                If vcTemp.FieldByName("nrLinha").AsInteger = 65 And (vlCount = 2 Or vlCount = 3) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = vcTemp.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = vcTemp.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = vcTemp.Field(2 + vlCount).AsCurrency
                End If

                If vcTemp.FieldByName("nrLinha").AsInteger = 66 And (vlCount = 2 Or vlCount = 3) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = vcTemp.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = vcTemp.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = vcTemp.Field(2 + vlCount).AsCurrency
                End If
            Next
            vcTemp.MoveNext()
        End While

        'Passa o glfContainer para o vcTempAnexo para unificar
        TCE_ES_subAtribuiSequencialLinha(glfCDespesas, vlLinha)
        glfCDespesas.MoveFirst()

        While Not glfCDespesas.EOF
            For vlCount = 1 To 6
                ' Row 86 keeps columns 1 to 3, and row 87 keeps columns 1 to 5.
                If Not (vlCount >= 4 And glfCDespesas.FieldByName("nrLinha").AsInteger = 86) And Not (vlCount = 6 And glfCDespesas.FieldByName("nrLinha").AsInteger = 87) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = glfCDespesas.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = glfCDespesas.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = glfCDespesas.Field(2 + vlCount).AsCurrency
                End If
            Next
            glfCDespesas.MoveNext()
        End While



        'Passa o glfContainer para o vcTempAnexo para unificar
        TCE_ES_subAtribuiSequencialLinha(glfCRestos, vlLinha)
        glfCRestos.MoveFirst()

        While Not glfCRestos.EOF
            For vlCount = 1 To 6
                ' Column 6 is omitted from row 97 onward.
                If Not (vlCount = 6 And glfCRestos.FieldByName("nrLinha").AsInteger >= 97) Then
                    vcRes.Insert()
                    vcRes.FieldByName("nrLinha").AsInteger = glfCRestos.FieldByName("nrLinha").AsInteger
                    vcRes.FieldByName("nrColuna").AsInteger = vlCount
                    vcRes.FieldByName("dsLinha").AsString = glfCRestos.FieldByName("dsLinha").AsString
                    vcRes.FieldByName("vlValor").AsCurrency = glfCRestos.Field(2 + vlCount).AsCurrency
                End If
            Next
            glfCRestos.MoveNext()
        End While


        'Executa rotina para apurar os valores de Superávit
        '### Inser a Subroutine que Calcular os dados da linha. Somar as Despesas e os Saldos de Credito orçamentario
        vcRes.MoveFirst()


        'Coluna A2006
        subApuraValorSuperavitDeficit_2018(vcRes, 3)


        'Somando a 63 que é o subtotal dos orçamentos
        vcRes.LocateWhere("nrLinha = 61 AND nrColuna = 1", True)
        ' Row 63 becomes row 61 plus row 62 for each column. vlParcial is still zero for columns 1
        ' and 2, so those simply copy row 61. Only column 3 adds row 62, which matches the fact
        ' that row 62 was given only column 3 above.
        Dim vlColuna1 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 61 AND nrColuna = 2", True)
        Dim vlColuna2 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 61 AND nrColuna = 3", True)
        Dim vlColuna3 As Decimal = vcRes.FieldByName("vlValor").AsCurrency

        'Coluna 2004
        Dim vlParcial As Decimal

        vcRes.LocateWhere("nrLinha = 63 AND nrColuna = 1", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColuna1 + vlParcial

        'Coluna 2005

        vcRes.LocateWhere("nrLinha = 63 AND nrColuna = 2", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColuna2 + vlParcial

        'Coluna 2006
        If vcRes.LocateWhere("nrLinha = 62 AND nrColuna = 3", True) = True Then
            vlParcial = vcRes.FieldByName("vlValor").AsCurrency
        Else
            vlParcial = 0
        End If
        vcRes.LocateWhere("nrLinha = 63 AND nrColuna = 3", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColuna3 + vlParcial

        'Somando a 87 que é o subtotal dos orçamentos 
        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 1", True)
        ' Row 87's totals are captured from row 85 here, before row 85 is overwritten below. Row
        ' 87 therefore gets the earlier row 85 values, plus row 86 in column 3, rather than the
        ' sums of rows 77 and 78. Example: 500 in row 85 and 50 in row 86 for column 3 give 550 in
        ' row 87.
        Dim vlColunaDespesa1 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 2", True)
        Dim vlColunaDespesa2 As Decimal = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 3", True)
        Dim vlColunaDespesa3 As Decimal = vcRes.FieldByName("vlValor").AsCurrency


        'Coluna 2006
        If vcRes.LocateWhere("nrLinha = 86 AND nrColuna = 3", True) = True Then
            vlColunaDespesa3 += vcRes.FieldByName("vlValor").AsCurrency
        End If
        'Referente as  linhas 77 e 78 da coluna 1 - SomaLinha

        Dim vlValorA2 As Double
        Dim vlValorA3 As Double

        ' Columns 1 to 3 of row 85 are replaced with row 77 plus row 78 of the same column.
        ' Example: 120 plus 80 gives 200.
        If vcRes.LocateWhere("nrLinha = 77 AND nrColuna = 1", True) = True Then
            vlValorA2 = vcRes.FieldByName("vlValor").AsCurrency
        End If
        If vcRes.LocateWhere("nrLinha = 78 AND nrColuna = 1", True) = True Then
            vlValorA3 = vcRes.FieldByName("vlValor").AsCurrency
        End If
        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 1", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlValorA2 + vlValorA3


        'Referente as  linhas 77 e 78 da coluna 2 - SomaLinha
        If vcRes.LocateWhere("nrLinha = 77 AND nrColuna = 2", True) = True Then
            vlValorA2 = vcRes.FieldByName("vlValor").AsCurrency
        End If
        If vcRes.LocateWhere("nrLinha = 78 AND nrColuna = 2", True) = True Then
            vlValorA3 = vcRes.FieldByName("vlValor").AsCurrency
        End If
        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 2", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlValorA2 + vlValorA3


        'Referente as  linhas 77 e 78 da coluna 3 - SomaLinha
        If vcRes.LocateWhere("nrLinha = 77 AND nrColuna = 3", True) = True Then
            vlValorA2 = vcRes.FieldByName("vlValor").AsCurrency
        End If
        If vcRes.LocateWhere("nrLinha = 78 AND nrColuna = 3", True) = True Then
            vlValorA3 = vcRes.FieldByName("vlValor").AsCurrency
        End If
        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 3", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlValorA2 + vlValorA3


        vcRes.LocateWhere("nrLinha = 87 AND nrColuna = 1", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColunaDespesa1

        vcRes.LocateWhere("nrLinha = 87 AND nrColuna = 2", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColunaDespesa2

        vcRes.LocateWhere("nrLinha = 87 AND nrColuna = 3", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlColunaDespesa3

        'Copia as colunas 4 e 5 da linha 85 para a linha 87
        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 4", True)
        ' Columns 4 and 5 of row 87 are copied from row 85. The overwrite above changed only
        ' columns 1 to 3 of row 85, so these are still the original values. The values pass
        ' through a Double on the way.
        Dim vlA6 As Double = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 87 AND nrColuna = 4", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlA6

        vcRes.LocateWhere("nrLinha = 85 AND nrColuna = 5", True)
        vlA6 = vcRes.FieldByName("vlValor").AsCurrency
        vcRes.LocateWhere("nrLinha = 87 AND nrColuna = 5", True)
        vcRes.FieldByName("vlValor").AsCurrency = vlA6

        TCE_ES_funIncluiDetalhamentoAnexo12_2018 = vcRes

        vcRes = Nothing
        vcTemp = Nothing
        vcTempReceita = Nothing
    End Function

    ''' <summary>
    ''' Numbers every record of the container in order, starting just after parLinhaInicial, and
    ''' leaves the last number in parLinhaInicial so the next call continues the sequence. Example:
    ''' starting from 0 with 75 records numbers them 1 to 75 and returns 75, so the next container
    ''' starts at 76. An empty container leaves the counter unchanged. The container is changed in
    ''' place, so the module-level containers keep the new numbers for any later reader.
    ''' </summary>
    Private Sub TCE_ES_subAtribuiSequencialLinha(ByVal parContainer As clsContainer, ByRef parLinhaInicial As Integer)
        parContainer.MoveFirst()

        While Not parContainer.EOF
            parLinhaInicial = parLinhaInicial + 1
            parContainer.FieldByName("nrLinha").AsInteger = parLinhaInicial
            parContainer.MoveNext()
        End While

    End Sub


#End Region

End Module
