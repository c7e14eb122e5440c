' Builds the data for a revenue report from two sources. The first is a shared keyed container,
' glfReceitas, holding fourteen currency columns per row. Helper routines add to those rows or
' accumulate them into the glfTotalReceita array. funMontaContainerIA runs GerarRelatorio_2018 to
' fill the working containers, then sorts them by chave. It then walks a line-index table chosen
' by glbExercicio and copies each matched row into the class-level clsContainerIA. Rows carrying a
' nonzero cdContaDeducao are appended after that, and the result is returned as an ADO Recordset.
' The routines share the class fields glfReceitas, glfTotalReceita, glfLinhaXLS, glfContador and
' clsContainerIA.
Partial Public Class clsSICONFI_RREO_ANEXO03

#Region "Totalizadores Internos"

    ''' <summary>
    ''' Finds or creates the glfReceitas row whose chave equals parID, then adds each element of
    ''' parValoresReceitas into its column. Because values are added, a second call with the same ID
    ''' accumulates onto the existing row. The array is read from index 1 to 14: 1 to 11 go to MR11
    ''' down to MR01, 12 to MR, 13 to TotalUltimos12Meses and 14 to PrevisaoAtualizadaAnoCorrente.
    ''' Index 0 is ignored, and an array with an upper bound below 14 fails. Especificacao and
    ''' cdContaDeducao are overwritten on every call.
    ''' </summary>
    Private Sub subInsereLinhaReceitas(parDescricao As String, parID As Short, _
                                       parValoresReceitas() As Decimal, Optional parcdContaDeducao As Short = 0)

        ' A successful Locate leaves the cursor on the existing row, so the writes below update
        ' it. Otherwise Insert positions the cursor on a new row.
        If Not glfReceitas.Locate("chave", parID) Then
            glfReceitas.Insert()
        End If

        ' Needed for a newly inserted row. On a located row it rewrites the same key.
        glfReceitas.FieldByName("chave").AsInteger = parID

        ' The line counter advances on every call, including when an existing row is reused, so
        ' nrLinha always takes the latest counter value. For example, if glfLinhaXLS is 10 before
        ' the call, the row ends up with the value funIncrementaLinha returns after advancing it.
        glfReceitas.FieldByName("nrLinha").AsString = CStr(funIncrementaLinha())
        glfReceitas.FieldByName("MR11").AsCurrency += parValoresReceitas(1)
        glfReceitas.FieldByName("MR10").AsCurrency += parValoresReceitas(2)
        glfReceitas.FieldByName("MR09").AsCurrency += parValoresReceitas(3)
        glfReceitas.FieldByName("MR08").AsCurrency += parValoresReceitas(4)
        glfReceitas.FieldByName("MR07").AsCurrency += parValoresReceitas(5)
        glfReceitas.FieldByName("MR06").AsCurrency += parValoresReceitas(6)
        glfReceitas.FieldByName("MR05").AsCurrency += parValoresReceitas(7)
        glfReceitas.FieldByName("MR04").AsCurrency += parValoresReceitas(8)
        glfReceitas.FieldByName("MR03").AsCurrency += parValoresReceitas(9)
        glfReceitas.FieldByName("MR02").AsCurrency += parValoresReceitas(10)
        glfReceitas.FieldByName("MR01").AsCurrency += parValoresReceitas(11)
        glfReceitas.FieldByName("MR").AsCurrency += parValoresReceitas(12)
        glfReceitas.FieldByName("TotalUltimos12Meses").AsCurrency += parValoresReceitas(13)
        glfReceitas.FieldByName("PrevisaoAtualizadaAnoCorrente").AsCurrency += parValoresReceitas(14)

        glfReceitas.FieldByName("Especificacao").AsString = parDescricao
        glfReceitas.FieldByName("cdContaDeducao").AsInteger = parcdContaDeducao

    End Sub

    ''' <summary>
    ''' Adds the same fourteen-column layout as subInsereLinhaReceitas, but only to a row that
    ''' already exists. If no row has chave = parID, nothing happens: no row is created, the line
    ''' counter does not move, and the values are dropped without error. Especificacao and
    ''' cdContaDeducao are left unchanged.
    ''' </summary>
    Private Sub subAtualizaLinhaReceitas(parID As Short, parValoresReceitas() As Decimal)

        If glfReceitas.Locate("chave", parID) Then
            glfReceitas.FieldByName("MR11").AsCurrency += parValoresReceitas(1)
            glfReceitas.FieldByName("MR10").AsCurrency += parValoresReceitas(2)
            glfReceitas.FieldByName("MR09").AsCurrency += parValoresReceitas(3)
            glfReceitas.FieldByName("MR08").AsCurrency += parValoresReceitas(4)
            glfReceitas.FieldByName("MR07").AsCurrency += parValoresReceitas(5)
            glfReceitas.FieldByName("MR06").AsCurrency += parValoresReceitas(6)
            glfReceitas.FieldByName("MR05").AsCurrency += parValoresReceitas(7)
            glfReceitas.FieldByName("MR04").AsCurrency += parValoresReceitas(8)
            glfReceitas.FieldByName("MR03").AsCurrency += parValoresReceitas(9)
            glfReceitas.FieldByName("MR02").AsCurrency += parValoresReceitas(10)
            glfReceitas.FieldByName("MR01").AsCurrency += parValoresReceitas(11)
            glfReceitas.FieldByName("MR").AsCurrency += parValoresReceitas(12)
            glfReceitas.FieldByName("TotalUltimos12Meses").AsCurrency += parValoresReceitas(13)
            glfReceitas.FieldByName("PrevisaoAtualizadaAnoCorrente").AsCurrency += parValoresReceitas(14)
        End If

    End Sub

    ''' <summary>
    ''' Sums the columns of every glfReceitas row whose key equals parID into glfTotalReceita, using
    ''' the same index mapping as the insert routine (1 = MR11 … 12 = MR, 13 = twelve-month total,
    ''' 14 = forecast). With parManterTotais = True the existing totals are kept, so successive
    ''' calls for different IDs add up. For example, totalling ID 1 and then ID 2 with True leaves
    ''' the sum of both rows. The scan starts at the first row and ends at EOF, so callers must
    ''' relocate before relying on the current row.
    ''' </summary>
    Private Sub subTotalizaReceitaCalculadaporID(ByVal parID As Short, Optional parManterTotais As Boolean = False)

        If parManterTotais = False Then
            ' Resets positions 1 through the upper bound to their type's default through the
            ' shared glfContador field. Position 0 is not touched.
            For glfContador = 1 To UBound(glfTotalReceita)
                glfTotalReceita(glfContador) = Nothing
            Next
        End If

        glfReceitas.MoveFirst()

        ' Scans the whole container rather than using Locate, so every row with the key
        ' contributes, not just the first one.
        Do While Not glfReceitas.EOF

            If glfReceitas.FieldByName("Chave").AsInteger = parID Then
                glfTotalReceita(1) += glfReceitas.FieldByName("MR11").AsCurrency
                glfTotalReceita(2) += glfReceitas.FieldByName("MR10").AsCurrency
                glfTotalReceita(3) += glfReceitas.FieldByName("MR09").AsCurrency
                glfTotalReceita(4) += glfReceitas.FieldByName("MR08").AsCurrency
                glfTotalReceita(5) += glfReceitas.FieldByName("MR07").AsCurrency
                glfTotalReceita(6) += glfReceitas.FieldByName("MR06").AsCurrency
                glfTotalReceita(7) += glfReceitas.FieldByName("MR05").AsCurrency
                glfTotalReceita(8) += glfReceitas.FieldByName("MR04").AsCurrency
                glfTotalReceita(9) += glfReceitas.FieldByName("MR03").AsCurrency
                glfTotalReceita(10) += glfReceitas.FieldByName("MR02").AsCurrency
                glfTotalReceita(11) += glfReceitas.FieldByName("MR01").AsCurrency
                glfTotalReceita(12) += glfReceitas.FieldByName("MR").AsCurrency
                glfTotalReceita(13) += glfReceitas.FieldByName("TotalUltimos12Meses").AsCurrency
                glfTotalReceita(14) += glfReceitas.FieldByName("PrevisaoAtualizadaAnoCorrente").AsCurrency
            End If

            glfReceitas.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Mirror of subTotalizaReceitaCalculadaporID that subtracts the matching row's columns instead
    ''' of adding them. Its normal use is with parManterTotais = True after totalling another ID,
    ''' which yields a difference. For example, if ID A holds MR = 1000 and ID B holds MR = 150,
    ''' totalling A and then subtracting B with True leaves 850 in glfTotalReceita(12). With the
    ''' default False, the totals restart from their defaults, so the result is the negated sum of
    ''' the matching rows.
    ''' </summary>
    Private Sub subSubtrairReceitaCalculadaporID(ByVal parID As Short, Optional parManterTotais As Boolean = False)

        If parManterTotais = False Then
            For glfContador = 1 To UBound(glfTotalReceita)
                glfTotalReceita(glfContador) = Nothing
            Next
        End If

        glfReceitas.MoveFirst()

        Do While Not glfReceitas.EOF

            If glfReceitas.FieldByName("Chave").AsInteger = parID Then
                glfTotalReceita(1) -= glfReceitas.FieldByName("MR11").AsCurrency
                glfTotalReceita(2) -= glfReceitas.FieldByName("MR10").AsCurrency
                glfTotalReceita(3) -= glfReceitas.FieldByName("MR09").AsCurrency
                glfTotalReceita(4) -= glfReceitas.FieldByName("MR08").AsCurrency
                glfTotalReceita(5) -= glfReceitas.FieldByName("MR07").AsCurrency
                glfTotalReceita(6) -= glfReceitas.FieldByName("MR06").AsCurrency
                glfTotalReceita(7) -= glfReceitas.FieldByName("MR05").AsCurrency
                glfTotalReceita(8) -= glfReceitas.FieldByName("MR04").AsCurrency
                glfTotalReceita(9) -= glfReceitas.FieldByName("MR03").AsCurrency
                glfTotalReceita(10) -= glfReceitas.FieldByName("MR02").AsCurrency
                glfTotalReceita(11) -= glfReceitas.FieldByName("MR01").AsCurrency
                glfTotalReceita(12) -= glfReceitas.FieldByName("MR").AsCurrency
                glfTotalReceita(13) -= glfReceitas.FieldByName("TotalUltimos12Meses").AsCurrency
                glfTotalReceita(14) -= glfReceitas.FieldByName("PrevisaoAtualizadaAnoCorrente").AsCurrency
            End If

            glfReceitas.MoveNext()
        Loop

    End Sub

#End Region

    ''' <summary>
    ''' Runs Inc on the shared glfLinhaXLS counter and returns its value afterwards. The counter
    ''' persists between calls, so each caller gets the next line number in sequence.
    ''' </summary>
    Private Function funIncrementaLinha() As Integer
        Inc(glfLinhaXLS)
        funIncrementaLinha = glfLinhaXLS
    End Function

    ''' <summary>
    ''' Builds the output container in four steps. It defines the clsContainerIA columns, has
    ''' GerarRelatorio_2018 fill three working containers, and copies rows from glfRREO_Anexo03 in
    ''' the order of the year's line-index table. It then appends the deduction rows and converts
    ''' everything to an ADO Recordset. pardtMesFinal is the month passed to the generator.
    ''' </summary>
    Public Function funMontaContainerIA(ByVal pardtMesInicial As Short, _
                                     ByVal pardtMesFinal As Short) As ADODB.Recordset

        Dim glfRREO_Anexo03 As SULibrary.clsContainer
        Dim glfRREO_Anexo03_RECEITAS As SULibrary.clsContainer
        Dim glfDivergenciaRCL As SULibrary.clsContainer

        Dim clsContainerLinhasRREO_03 As SULibrary.clsContainer

        glfRREO_Anexo03 = New SULibrary.clsContainer
        glfRREO_Anexo03_RECEITAS = New SULibrary.clsContainer
        glfDivergenciaRCL = New SULibrary.clsContainer

        ' clsContainerIA is a class-level field recreated on every call, so rows from an earlier
        ' call are discarded. The returned Recordset is built from this instance.
        clsContainerIA = New SULibrary.clsContainer

        ' The output columns pair with the working container's columns in reverse numbering: VMR
        ' takes MR, VMR_1 takes MR01 and so on up to VMR_11, which takes MR11. TotalRCL takes
        ' TotalUltimos12Meses and Prev_Atualizada takes PrevisaoAtualizadaAnoCorrente.
        clsContainerIA.AddField("Linha", SULibrary.enuContainerDataType.cndtString)
        clsContainerIA.AddField("VMR", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_1", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_2", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_3", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_4", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_5", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_6", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_7", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_8", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_9", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_10", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("VMR_11", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("TotalRCL", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("Prev_Atualizada", SULibrary.enuContainerDataType.cndtCurrency)
        clsContainerIA.AddField("dsCatEconomica", SULibrary.enuContainerDataType.cndtString)
        clsContainerIA.AddField("Especificacao", SULibrary.enuContainerDataType.cndtString)
        clsContainerIA.AddField("cdContaDeducao", SULibrary.enuContainerDataType.cndtInteger)

        ' Both preparation calls happen before GerarRelatorio_2018, which receives all three
        ' containers as its last arguments and fills them.
        subMontaContainer_RREO_Anexo03(glfRREO_Anexo03, glfRREO_Anexo03_RECEITAS)
        subInicializaContainerDivergenciaRCL(glfDivergenciaRCL)

        Call GerarRelatorio_2018(524, 9999, "", CShort(Val(pardtMesFinal)), 0, "", funRetornaUGsRPPS(), "", glbTipoInstituicao, True, glfRREO_Anexo03, glfRREO_Anexo03_RECEITAS, glfDivergenciaRCL)

        ' Sorting by chave happens once, before the line lookups and the deduction pass below.
        glfRREO_Anexo03.OrderBy("chave")

        ' From exercise 2020 onward, the larger index table is used. It adds the adjusted-RCL
        ' lines and, from 2022, a pension-investment income line.
        If glbExercicio >= 2020 Then
            clsContainerLinhasRREO_03 = funMontaIndices_RREO_2020()
        Else
            clsContainerLinhasRREO_03 = funMontaIndices_RREO_2018()
        End If

        glfRREO_Anexo03.MoveFirst()
        clsContainerLinhasRREO_03.MoveFirst()

        Do While Not clsContainerLinhasRREO_03.EOF

            ' Matches the working row whose nrLinha equals the table's nrLinhaContainer. If no row
            ' matches, that index line produces no output row. For example, the entry ("IPTU", 3,
            ' 5) finds the row with nrLinha = 3 and emits it with Linha "5".
            If glfRREO_Anexo03.LocateWhere("nrLinha=" & clsContainerLinhasRREO_03.FieldByName("nrLinhaContainer").AsString, True) Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = CStr(clsContainerLinhasRREO_03.FieldByName("nrLinhaSIGAP").AsInteger)
                clsContainerIA.FieldByName("VMR").AsCurrency = glfRREO_Anexo03.FieldByName("MR").AsCurrency
                clsContainerIA.FieldByName("VMR_1").AsCurrency = glfRREO_Anexo03.FieldByName("MR01").AsCurrency
                clsContainerIA.FieldByName("VMR_2").AsCurrency = glfRREO_Anexo03.FieldByName("MR02").AsCurrency
                clsContainerIA.FieldByName("VMR_3").AsCurrency = glfRREO_Anexo03.FieldByName("MR03").AsCurrency
                clsContainerIA.FieldByName("VMR_4").AsCurrency = glfRREO_Anexo03.FieldByName("MR04").AsCurrency
                clsContainerIA.FieldByName("VMR_5").AsCurrency = glfRREO_Anexo03.FieldByName("MR05").AsCurrency
                clsContainerIA.FieldByName("VMR_6").AsCurrency = glfRREO_Anexo03.FieldByName("MR06").AsCurrency
                clsContainerIA.FieldByName("VMR_7").AsCurrency = glfRREO_Anexo03.FieldByName("MR07").AsCurrency
                clsContainerIA.FieldByName("VMR_8").AsCurrency = glfRREO_Anexo03.FieldByName("MR08").AsCurrency
                clsContainerIA.FieldByName("VMR_9").AsCurrency = glfRREO_Anexo03.FieldByName("MR09").AsCurrency
                clsContainerIA.FieldByName("VMR_10").AsCurrency = glfRREO_Anexo03.FieldByName("MR10").AsCurrency
                clsContainerIA.FieldByName("VMR_11").AsCurrency = glfRREO_Anexo03.FieldByName("MR11").AsCurrency
                clsContainerIA.FieldByName("TotalRCL").AsCurrency = glfRREO_Anexo03.FieldByName("TotalUltimos12Meses").AsCurrency
                clsContainerIA.FieldByName("Prev_Atualizada").AsCurrency = glfRREO_Anexo03.FieldByName("PrevisaoAtualizadaAnoCorrente").AsCurrency
                ' Both descriptions are left-trimmed, so leading spaces in either source do not
                ' reach the output. dsCatEconomica carries the table's label, while Especificacao
                ' carries the generator's own text.
                clsContainerIA.FieldByName("dsCatEconomica").AsString = LTrim(clsContainerLinhasRREO_03.FieldByName("dsLinha").AsString)
                clsContainerIA.FieldByName("Especificacao").AsString = LTrim(glfRREO_Anexo03.FieldByName("Especificacao").AsString)
                ' Zero marks a row produced from the line-index table. The deduction rows appended
                ' below carry their nonzero code instead.
                clsContainerIA.FieldByName("cdContaDeducao").AsInteger = 0
            End If

            clsContainerLinhasRREO_03.MoveNext()
        Loop

        ' The filter stays applied on glfRREO_Anexo03 after this point. Only rows with a nonzero
        ' cdContaDeducao are visited, regardless of whether their nrLinha appears in the index
        ' table.
        glfRREO_Anexo03.FilterApplyWhere("cdContaDeducao <> 0")
        glfRREO_Anexo03.MoveFirst()

        Do While Not glfRREO_Anexo03.EOF
            clsContainerIA.Insert()
            clsContainerIA.FieldByName("cdContaDeducao").AsInteger = glfRREO_Anexo03.FieldByName("cdContaDeducao").AsInteger
            ' Deduction rows get Linha "0" and an empty dsCatEconomica, which separates them from
            ' the numbered lines emitted above.
            clsContainerIA.FieldByName("Linha").AsString = "0"
            clsContainerIA.FieldByName("VMR").AsCurrency = glfRREO_Anexo03.FieldByName("MR").AsCurrency
            clsContainerIA.FieldByName("VMR_1").AsCurrency = glfRREO_Anexo03.FieldByName("MR01").AsCurrency
            clsContainerIA.FieldByName("VMR_2").AsCurrency = glfRREO_Anexo03.FieldByName("MR02").AsCurrency
            clsContainerIA.FieldByName("VMR_3").AsCurrency = glfRREO_Anexo03.FieldByName("MR03").AsCurrency
            clsContainerIA.FieldByName("VMR_4").AsCurrency = glfRREO_Anexo03.FieldByName("MR04").AsCurrency
            clsContainerIA.FieldByName("VMR_5").AsCurrency = glfRREO_Anexo03.FieldByName("MR05").AsCurrency
            clsContainerIA.FieldByName("VMR_6").AsCurrency = glfRREO_Anexo03.FieldByName("MR06").AsCurrency
            clsContainerIA.FieldByName("VMR_7").AsCurrency = glfRREO_Anexo03.FieldByName("MR07").AsCurrency
            clsContainerIA.FieldByName("VMR_8").AsCurrency = glfRREO_Anexo03.FieldByName("MR08").AsCurrency
            clsContainerIA.FieldByName("VMR_9").AsCurrency = glfRREO_Anexo03.FieldByName("MR09").AsCurrency
            clsContainerIA.FieldByName("VMR_10").AsCurrency = glfRREO_Anexo03.FieldByName("MR10").AsCurrency
            clsContainerIA.FieldByName("VMR_11").AsCurrency = glfRREO_Anexo03.FieldByName("MR11").AsCurrency
            clsContainerIA.FieldByName("TotalRCL").AsCurrency = glfRREO_Anexo03.FieldByName("TotalUltimos12Meses").AsCurrency
            clsContainerIA.FieldByName("Prev_Atualizada").AsCurrency = glfRREO_Anexo03.FieldByName("PrevisaoAtualizadaAnoCorrente").AsCurrency
            clsContainerIA.FieldByName("dsCatEconomica").AsString = ""
            clsContainerIA.FieldByName("Especificacao").AsString = LTrim(glfRREO_Anexo03.FieldByName("Especificacao").AsString)

            glfRREO_Anexo03.MoveNext()
        Loop

        ' Converts the finished container with a second argument of False. The Recordset is the
        ' function's only result.
        funMontaContainerIA = New clsContainerToADORecordSet().Convert(clsContainerIA, False)

    End Function

    Private Function funMontaIndices_RREO_2018() As SULibrary.clsContainer

        Dim clsContainerLinhas03 As SULibrary.clsContainer

        clsContainerLinhas03 = New SULibrary.clsContainer

        clsContainerLinhas03.AddField("dsLinha", SULibrary.enuContainerDataType.cndtString)
        clsContainerLinhas03.AddField("nrLinhaContainer", SULibrary.enuContainerDataType.cndtInteger)
        clsContainerLinhas03.AddField("nrLinhaSIGAP", SULibrary.enuContainerDataType.cndtInteger)

        subclsLinha(clsContainerLinhas03, "Receitas Correntes (I)", 1, 3)
        subclsLinha(clsContainerLinhas03, "Impostos, Taxas e Contribuições de Melhoria", 2, 4)
        subclsLinha(clsContainerLinhas03, "IPTU", 3, 5)
        subclsLinha(clsContainerLinhas03, "ISS", 4, 6)
        subclsLinha(clsContainerLinhas03, "ITBI", 5, 7)
        subclsLinha(clsContainerLinhas03, "IRRF", 6, 8)
        subclsLinha(clsContainerLinhas03, "Outros Impostos, Taxas e Contribuições de Melhoria", 7, 9)
        subclsLinha(clsContainerLinhas03, "Contribuições", 8, 10)
        subclsLinha(clsContainerLinhas03, "Receita Patrimonial", 9, 11)
        subclsLinha(clsContainerLinhas03, "Rendimentos de Aplicação Financeira", 10, 12)
        subclsLinha(clsContainerLinhas03, "Outras Receitas Patrimoniais", 11, 13)
        subclsLinha(clsContainerLinhas03, "Receita Agropecuária", 12, 14)
        subclsLinha(clsContainerLinhas03, "Receita Industrial", 13, 15)
        subclsLinha(clsContainerLinhas03, "Receita de Serviços", 14, 16)
        subclsLinha(clsContainerLinhas03, "Transferências Correntes", 15, 17)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do FPM", 16, 18)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do ICMS", 17, 19)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do IPVA", 18, 20)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do ITR", 19, 21)
        subclsLinha(clsContainerLinhas03, "Transferências da LC 87/1996", 20, 22)
        subclsLinha(clsContainerLinhas03, "Transferências da LC 61/1989", 21, 23)
        subclsLinha(clsContainerLinhas03, "Transferências do FUNDEB", 22, 24)
        subclsLinha(clsContainerLinhas03, "Outras Transferências Correntes", 23, 25)
        subclsLinha(clsContainerLinhas03, "Outras Receitas Correntes", 24, 26)
        subclsLinha(clsContainerLinhas03, "Deduções (II)", 27, 27)
        subclsLinha(clsContainerLinhas03, "Contrib. para o Plano de Previdência do Servidor", 25, 28)
        subclsLinha(clsContainerLinhas03, "Compensação Financ. entre Regimes Previdência", 26, 29)
        subclsLinha(clsContainerLinhas03, "Dedução de Receita para Formação do FUNDEB", 28, 30)
        subclsLinha(clsContainerLinhas03, "RECEITA CORRENTE LÍQUIDA (III) = (I-II)", 31, 33)

        funMontaIndices_RREO_2018 = clsContainerLinhas03


    End Function

    ''' <summary>
    ''' Same mapping as the 2018 table. It adds four lines after the net revenue line (32 → 34, 33 →
    ''' 35, 34 → 36, 35 → 37) for the two adjusted totals and the amounts subtracted to reach them.
    ''' </summary>
    Private Function funMontaIndices_RREO_2020() As SULibrary.clsContainer

        Dim clsContainerLinhas03 As SULibrary.clsContainer

        clsContainerLinhas03 = New SULibrary.clsContainer

        clsContainerLinhas03.AddField("dsLinha", SULibrary.enuContainerDataType.cndtString)
        clsContainerLinhas03.AddField("nrLinhaContainer", SULibrary.enuContainerDataType.cndtInteger)
        clsContainerLinhas03.AddField("nrLinhaSIGAP", SULibrary.enuContainerDataType.cndtInteger)

        subclsLinha(clsContainerLinhas03, "Receitas Correntes (I)", 1, 3)
        subclsLinha(clsContainerLinhas03, "Impostos, Taxas e Contribuições de Melhoria", 2, 4)
        subclsLinha(clsContainerLinhas03, "IPTU", 3, 5)
        subclsLinha(clsContainerLinhas03, "ISS", 4, 6)
        subclsLinha(clsContainerLinhas03, "ITBI", 5, 7)
        subclsLinha(clsContainerLinhas03, "IRRF", 6, 8)
        subclsLinha(clsContainerLinhas03, "Outros Impostos, Taxas e Contribuições de Melhoria", 7, 9)
        subclsLinha(clsContainerLinhas03, "Contribuições", 8, 10)
        subclsLinha(clsContainerLinhas03, "Receita Patrimonial", 9, 11)
        subclsLinha(clsContainerLinhas03, "Rendimentos de Aplicação Financeira", 10, 12)
        subclsLinha(clsContainerLinhas03, "Outras Receitas Patrimoniais", 11, 13)
        subclsLinha(clsContainerLinhas03, "Receita Agropecuária", 12, 14)
        subclsLinha(clsContainerLinhas03, "Receita Industrial", 13, 15)
        subclsLinha(clsContainerLinhas03, "Receita de Serviços", 14, 16)
        subclsLinha(clsContainerLinhas03, "Transferências Correntes", 15, 17)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do FPM", 16, 18)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do ICMS", 17, 19)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do IPVA", 18, 20)
        subclsLinha(clsContainerLinhas03, "Cota-Parte do ITR", 19, 21)
        subclsLinha(clsContainerLinhas03, "Transferências da LC 87/1996", 20, 22)
        subclsLinha(clsContainerLinhas03, "Transferências da LC 61/1989", 21, 23)
        subclsLinha(clsContainerLinhas03, "Transferências do FUNDEB", 22, 24)
        subclsLinha(clsContainerLinhas03, "Outras Transferências Correntes", 23, 25)
        subclsLinha(clsContainerLinhas03, "Outras Receitas Correntes", 24, 26)
        subclsLinha(clsContainerLinhas03, "Deduções (II)", 27, 27)
        subclsLinha(clsContainerLinhas03, "Contrib. para o Plano de Previdência do Servidor", 25, 28)
        subclsLinha(clsContainerLinhas03, "Compensação Financ. entre Regimes Previdência", 26, 29)
        If glbExercicio >= 2022 Then
            subclsLinha(clsContainerLinhas03, "Rendimentos de Aplicações de Recursos Previdenciários", 29, 31)
        End If
        subclsLinha(clsContainerLinhas03, "Dedução de Receita para Formação do FUNDEB", 28, 30)
        subclsLinha(clsContainerLinhas03, "RECEITA CORRENTE LÍQUIDA (III) = (I-II)", 31, 33)
        subclsLinha(clsContainerLinhas03, "( - ) Transferências obrigatórias da União relativas às emendas individuais(art. 166 - A, § 1º, da CF)(IV)", 32, 34)
        subclsLinha(clsContainerLinhas03, "RECEITA CORRENTE LÍQUIDA AJUSTADA PARA PARA CÁLCULO DOS LIMITES DE ENDIVIDAMENTO (V) = (III - IV) ", 33, 35)
        subclsLinha(clsContainerLinhas03, "( - ) Transferências obrigatórias da União relativas às emendas de bancada (art. 166, § 16, da CF) (VI)", 34, 36)
        subclsLinha(clsContainerLinhas03, "RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DA DESPESA COM PESSOAL (VII) = (V - VI)", 35, 37)

        funMontaIndices_RREO_2020 = clsContainerLinhas03


    End Function

    ''' <summary>
    ''' Appends one entry to a line-index table. Each call adds a new row without checking for
    ''' duplicates, so the caller's sequence of calls is the output order. The Short arguments are
    ''' stored in integer fields.
    ''' </summary>
    Private Sub subclsLinha(parclsLinha As SULibrary.clsContainer, pardsLinha As String, parnrLinhaContainer As Short, parnrLinhaSIGAP As Short)
        parclsLinha.Insert()
        parclsLinha.FieldByName("dsLinha").AsString = pardsLinha
        parclsLinha.FieldByName("nrLinhaContainer").AsInteger = parnrLinhaContainer
        parclsLinha.FieldByName("nrLinhaSIGAP").AsInteger = parnrLinhaSIGAP
    End Sub


End Class
