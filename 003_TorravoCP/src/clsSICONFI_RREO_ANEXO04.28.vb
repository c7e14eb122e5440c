' Builds the rows of an expense-totals block for two grids, with 2019 and 2018 routines whose only
' difference is the row numbers. Each routine fills a local clsContainer through subInsereLinhas.
' Every row carries a row number, an indent level, a caption and a comma-separated list of the row
' numbers it totals. The routine then sorts the container and passes every row in turn to
' subInsereDespesas. The PP routines target glfDespesas and the PF routines target glfDespesasPF.
' All four share one ordering rule: deepest level first, then ascending row number.
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Partial Public Class clsSICONFI_RREO_ANEXO04

#Region "Demais Despesas"


    ''' <summary>
    ''' 2019 layout for glfDespesas, rows 63 to 78.
    ''' </summary>
    Private Sub sub2019_Total_DespesasPP()
        Dim rs As New clsContainer

        ' The read loop below reads these four fields back by name, so renaming one here needs the
        ' same change there.
        rs.AddField("nrLinha", enuContainerDataType.ctInteger)
        rs.AddField("nrNivel", enuContainerDataType.ctInteger)
        rs.AddField("dsLinha", enuContainerDataType.ctString)
        rs.AddField("dsTotaliza", enuContainerDataType.ctString)


        ' Level 1 heading; "64,65" names the two level 2 rows directly beneath it, while leaf rows
        ' get an empty total list.
        subInsereLinhas(63, 1, "ADMINISTRAÇÃO (V)", rs, "64,65") 'Nova Linha 2019
        subInsereLinhas(64, 2, "Despesas Correntes", rs, "")
        subInsereLinhas(65, 2, "Despesas de Capital", rs, "")

        ' Rows 67, 71 and 75 are level 2 subtotals, each naming its own level 3 rows, so this
        ' branch is three levels deep.
        subInsereLinhas(66, 1, "PREVIDÊNCIA (VI)", rs, "67,71,75") 'Nova Linha 2019
        subInsereLinhas(67, 2, "Benefícios - Civil", rs, "68,69,70") 'Nova Linha 2019
        subInsereLinhas(68, 3, "Aposentadorias", rs, "")
        subInsereLinhas(69, 3, "Pensões", rs, "")
        subInsereLinhas(70, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(71, 2, "Benefícios - Militar", rs, "72,73,74") 'Nova Linha 2019
        subInsereLinhas(72, 3, "Reformas", rs, "")
        subInsereLinhas(73, 3, "Pensões", rs, "")
        subInsereLinhas(74, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(75, 2, "Outras Despesas Previdenciárias", rs, "76,77") 'Nova Linha 2019
        subInsereLinhas(76, 3, "Compensação Previdenciária do RPPS para o RGPS", rs, "")
        subInsereLinhas(77, 3, "Demais Despesas Previdenciárias", rs, "")

        ' The grand total sits at level 1 beside the two rows it names, 63 and 66.
        subInsereLinhas(78, 1, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (VII) = (V + VI)", rs, "63,66")

        ' Sorting by level descending and then by row number puts every row listed in a dsTotaliza
        ' ahead of the row that lists it. Trace: level 3 rows 68,69,70,72,73,74,76,77 come first,
        ' then 64,65,67,71,75, then 63,66,78. Row 78 and its inputs share level 1, so the
        ' secondary key on nrLinha is what keeps 63 and 66 before it.
        rs.OrderBy("nrNivel DESC, nrLinha")

        rs.MoveFirst()

        ' Single pass over the sorted container; each row's four fields go to subInsereDespesas
        ' together with the target grid.
        Do While Not rs.EOF
            subInsereDespesas(rs!nrLinha.AsInteger, rs!nrNivel.AsInteger, rs!dsLinha.AsString, rs!dsTotaliza.AsString, glfDespesas)
            rs.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Same tree as the 2019 version for glfDespesas, with every row number one higher (64 to 79)
    ''' and each dsTotaliza list shifted to match.
    ''' </summary>
    Private Sub sub2018_Total_DespesasPP()
        Dim rs As New clsContainer

        rs.AddField("nrLinha", enuContainerDataType.ctInteger)
        rs.AddField("nrNivel", enuContainerDataType.ctInteger)
        rs.AddField("dsLinha", enuContainerDataType.ctString)
        rs.AddField("dsTotaliza", enuContainerDataType.ctString)


        ' The total lists hold plain numbers, so renumbering a row means editing every string that
        ' points at it as well.
        subInsereLinhas(64, 1, "ADMINISTRAÇÃO (V)", rs, "65,66") 'Nova Linha 2019
        subInsereLinhas(65, 2, "Despesas Correntes", rs, "")
        subInsereLinhas(66, 2, "Despesas de Capital", rs, "")

        subInsereLinhas(67, 1, "PREVIDÊNCIA (VI)", rs, "68,72,76") 'Nova Linha 2019
        subInsereLinhas(68, 2, "Benefícios - Civil", rs, "69,70,71") 'Nova Linha 2019
        subInsereLinhas(69, 3, "Aposentadorias", rs, "")
        subInsereLinhas(70, 3, "Pensões", rs, "")
        subInsereLinhas(71, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(72, 2, "Benefícios - Militar", rs, "73,74,75") 'Nova Linha 2019
        subInsereLinhas(73, 3, "Reformas", rs, "")
        subInsereLinhas(74, 3, "Pensões", rs, "")
        subInsereLinhas(75, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(76, 2, "Outras Despesas Previdenciárias", rs, "77,78") 'Nova Linha 2019
        subInsereLinhas(77, 3, "Compensação Previdenciária do RPPS para o RGPS", rs, "")
        subInsereLinhas(78, 3, "Demais Despesas Previdenciárias", rs, "")

        ' The grand total names 64 and 67, both level 1 with lower numbers than 79, so the sort
        ' still places them first.
        subInsereLinhas(79, 1, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (VII) = (V + VI)", rs, "64,67")

        rs.OrderBy("nrNivel DESC, nrLinha")

        rs.MoveFirst()

        Do While Not rs.EOF
            subInsereDespesas(rs!nrLinha.AsInteger, rs!nrNivel.AsInteger, rs!dsLinha.AsString, rs!dsTotaliza.AsString, glfDespesas)
            rs.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Same tree for glfDespesasPF at rows 172 to 187, captioned with numerals XII to XIV.
    ''' </summary>
    Private Sub sub2019_Total_DespesasPF()

        Dim rs As New clsContainer

        rs.AddField("nrLinha", enuContainerDataType.ctInteger)
        rs.AddField("nrNivel", enuContainerDataType.ctInteger)
        rs.AddField("dsLinha", enuContainerDataType.ctString)
        rs.AddField("dsTotaliza", enuContainerDataType.ctString)

        subInsereLinhas(172, 1, "ADMINISTRAÇÃO (XII)", rs, "173,174") 'Nova Linha 2019
        subInsereLinhas(173, 2, "Despesas Correntes", rs, "")
        subInsereLinhas(174, 2, "Despesas de Capital", rs, "")

        subInsereLinhas(175, 1, "PREVIDÊNCIA (XIII)", rs, "176,180,184") 'Nova Linha 2019
        subInsereLinhas(176, 2, "Benefícios - Civil", rs, "177,178,179") 'Nova Linha 2019
        subInsereLinhas(177, 3, "Aposentadorias", rs, "")
        subInsereLinhas(178, 3, "Pensões", rs, "")
        subInsereLinhas(179, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(180, 2, "Benefícios - Militar", rs, "181,182,183") 'Nova Linha 2019
        subInsereLinhas(181, 3, "Reformas", rs, "")
        subInsereLinhas(182, 3, "Pensões", rs, "")
        subInsereLinhas(183, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(184, 2, "Outras Despesas Previdenciárias", rs, "185,186") 'Nova Linha 2019
        subInsereLinhas(185, 3, "Compensação Previdenciária do RPPS para o RGPS", rs, "")
        subInsereLinhas(186, 3, "Demais Despesas Previdenciárias", rs, "")

        ' Totals 172 and 175, both level 1 with lower numbers, so the sort passes them before this
        ' row.
        subInsereLinhas(187, 1, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (XIV) = (XII + XIII)", rs, "172,175")

        rs.OrderBy("nrNivel DESC, nrLinha")

        rs.MoveFirst()

        Do While Not rs.EOF
            ' Rows go to glfDespesasPF rather than glfDespesas.
            subInsereDespesas(rs!nrLinha.AsInteger, rs!nrNivel.AsInteger, rs!dsLinha.AsString, rs!dsTotaliza.AsString, glfDespesasPF)
            rs.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' 2018 layout for glfDespesasPF, rows 174 to 189, two higher than the 2019 PF rows.
    ''' </summary>
    Private Sub sub2018_Total_DespesasPF()

        Dim rs As New clsContainer

        rs.AddField("nrLinha", enuContainerDataType.ctInteger)
        rs.AddField("nrNivel", enuContainerDataType.ctInteger)
        rs.AddField("dsLinha", enuContainerDataType.ctString)
        rs.AddField("dsTotaliza", enuContainerDataType.ctString)

        subInsereLinhas(174, 1, "ADMINISTRAÇÃO (XII)", rs, "175,176") 'Nova Linha 2019
        subInsereLinhas(175, 2, "Despesas Correntes", rs, "")
        subInsereLinhas(176, 2, "Despesas de Capital", rs, "")

        subInsereLinhas(177, 1, "PREVIDÊNCIA (XIII)", rs, "178,182,186") 'Nova Linha 2019
        subInsereLinhas(178, 2, "Benefícios - Civil", rs, "179,180,181") 'Nova Linha 2019
        subInsereLinhas(179, 3, "Aposentadorias", rs, "")
        subInsereLinhas(180, 3, "Pensões", rs, "")
        subInsereLinhas(181, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(182, 2, "Benefícios - Militar", rs, "183,184,185") 'Nova Linha 2019
        subInsereLinhas(183, 3, "Reformas", rs, "")
        subInsereLinhas(184, 3, "Pensões", rs, "")
        subInsereLinhas(185, 3, "Outros Benefícios Previdenciários", rs, "")
        subInsereLinhas(186, 2, "Outras Despesas Previdenciárias", rs, "187,188") 'Nova Linha 2019
        subInsereLinhas(187, 3, "Compensação Previdenciária do RPPS para o RGPS", rs, "")
        subInsereLinhas(188, 3, "Demais Despesas Previdenciárias", rs, "")

        ' Names 174 and 177, which the level-then-number sort delivers before 189.
        subInsereLinhas(189, 1, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (XIV) = (XII + XIII)", rs, "174,177")

        rs.OrderBy("nrNivel DESC, nrLinha")

        rs.MoveFirst()

        Do While Not rs.EOF
            subInsereDespesas(rs!nrLinha.AsInteger, rs!nrNivel.AsInteger, rs!dsLinha.AsString, rs!dsTotaliza.AsString, glfDespesasPF)
            rs.MoveNext()
        Loop
    End Sub
#End Region

End Class
