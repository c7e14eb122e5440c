' Builds the single result row of two containers, glfResultadoPrevidenciarioPP and
' glfResultadoPrevidenciarioPF, and provides small helpers that append labelled rows to any
' clsContainer. Each result sub first declares eight fields on its container, then inserts one row
' whose six currency columns are a revenue total minus an expense total. Those totals come from
' funRetornaValorCalculado, which is given a source container, a column name and a line number.
' The 2018 and 2019 variants differ only in the line numbers they read and write. The revenue and
' expense containers must already hold the referenced lines before any of these subs runs.
Option Explicit

Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO04

#Region "Havia Chave Completa, agr aguardando update para metadado"

    Private Sub sub2019_Resultado_PrevidenciarioPP()

        glfResultadoPrevidenciarioPP.AddField("nrLinha", enuContainerDataType.gcInteger)
        glfResultadoPrevidenciarioPP.AddField("dsLinha", enuContainerDataType.gcString)
        glfResultadoPrevidenciarioPP.AddField("vlDotacaoInicial", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDotacaoAtualizada", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasEmpenhadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasEmpenhadasAnterior", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasLiquidadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasLiquidadasAnterior", enuContainerDataType.gcCurrency)

        ' Insert adds the row that the FieldByName assignments below fill in, so it must come
        ' before them.
        glfResultadoPrevidenciarioPP.Insert()
        glfResultadoPrevidenciarioPP.FieldByName("nrLinha").AsInteger = 79
        glfResultadoPrevidenciarioPP.FieldByName("dsLinha").AsString = "RESULTADO PREVIDENCIÁRIO (VIII) = (IV - VII)²"

        glfResultadoPrevidenciarioPP.FieldByName("vlDotacaoInicial").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaPrevistaInicial", 53) - funRetornaValorCalculado(glfDespesas, "vlDotacaoInicial", 78)
        glfResultadoPrevidenciarioPP.FieldByName("vlDotacaoAtualizada").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaPrevistaAtualizada", 53) - funRetornaValorCalculado(glfDespesas, "vlDotacaoAtualizada", 78)
        ' The revenue side does not mirror the expense column name. Both the committed
        ' (empenhadas) and the settled (liquidadas) current-year columns subtract from the same
        ' vlReceitaArrecadadaLiquidaTotal.
        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaArrecadadaLiquidaTotal", 53) - funRetornaValorCalculado(glfDespesas, "vlDespesasEmpenhadasAtual", 78)
        ' Both prior-year columns likewise take vlRealizadoAnterior as their revenue figure and
        ' differ only in which expense column they subtract.
        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlRealizadoAnterior", 53) - funRetornaValorCalculado(glfDespesas, "vlDespesasEmpenhadasAnterior", 78)

        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasLiquidadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaArrecadadaLiquidaTotal", 53) - funRetornaValorCalculado(glfDespesas, "vlDespesasLiquidadasAtual", 78)
        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlRealizadoAnterior", 53) - funRetornaValorCalculado(glfDespesas, "vlDespesasLiquidadasAnterior", 78)

    End Sub


    Private Sub sub2018_Resultado_PrevidenciarioPP()

        glfResultadoPrevidenciarioPP.AddField("nrLinha", enuContainerDataType.gcInteger)
        glfResultadoPrevidenciarioPP.AddField("dsLinha", enuContainerDataType.gcString)
        glfResultadoPrevidenciarioPP.AddField("vlDotacaoInicial", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDotacaoAtualizada", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasEmpenhadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasEmpenhadasAnterior", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasLiquidadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPP.AddField("vlDespesasLiquidadasAnterior", enuContainerDataType.gcCurrency)

        glfResultadoPrevidenciarioPP.Insert()
        glfResultadoPrevidenciarioPP.FieldByName("nrLinha").AsInteger = 80
        glfResultadoPrevidenciarioPP.FieldByName("dsLinha").AsString = "RESULTADO PREVIDENCIÁRIO (VIII) = (IV - VII)²"

        ' The line numbers 54 and 79 must match the rows that the 2018 revenue and expense
        ' containers actually hold. Otherwise funRetornaValorCalculado is asked for lines outside
        ' this layout.
        glfResultadoPrevidenciarioPP.FieldByName("vlDotacaoInicial").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaPrevistaInicial", 54) - funRetornaValorCalculado(glfDespesas, "vlDotacaoInicial", 79)
        glfResultadoPrevidenciarioPP.FieldByName("vlDotacaoAtualizada").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaPrevistaAtualizada", 54) - funRetornaValorCalculado(glfDespesas, "vlDotacaoAtualizada", 79)
        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaArrecadadaLiquidaTotal", 54) - funRetornaValorCalculado(glfDespesas, "vlDespesasEmpenhadasAtual", 79)
        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlRealizadoAnterior", 54) - funRetornaValorCalculado(glfDespesas, "vlDespesasEmpenhadasAnterior", 79)

        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasLiquidadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlReceitaArrecadadaLiquidaTotal", 54) - funRetornaValorCalculado(glfDespesas, "vlDespesasLiquidadasAtual", 79)
        glfResultadoPrevidenciarioPP.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitas, "vlRealizadoAnterior", 54) - funRetornaValorCalculado(glfDespesas, "vlDespesasLiquidadasAnterior", 79)


    End Sub

    Private Sub sub2019_Resultado_PrevidenciarioPF()

        glfResultadoPrevidenciarioPF.AddField("nrLinha", enuContainerDataType.gcInteger)
        glfResultadoPrevidenciarioPF.AddField("dsLinha", enuContainerDataType.gcString)
        glfResultadoPrevidenciarioPF.AddField("vlDotacaoInicial", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDotacaoAtualizada", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasEmpenhadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasEmpenhadasAnterior", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasLiquidadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasLiquidadasAnterior", enuContainerDataType.gcCurrency)

        glfResultadoPrevidenciarioPF.Insert()
        glfResultadoPrevidenciarioPF.FieldByName("nrLinha").AsInteger = 188
        glfResultadoPrevidenciarioPF.FieldByName("dsLinha").AsString = "RESULTADO PREVIDENCIÁRIO (XV) = (XI - XIV)²"

        ' The same revenue-minus-expense rule as the PP result applies, but only between the PF
        ' containers, so PP and PF figures are never mixed in one subtraction.
        glfResultadoPrevidenciarioPF.FieldByName("vlDotacaoInicial").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaPrevistaInicial", 162) - funRetornaValorCalculado(glfDespesasPF, "vlDotacaoInicial", 187)
        glfResultadoPrevidenciarioPF.FieldByName("vlDotacaoAtualizada").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaPrevistaAtualizada", 162) - funRetornaValorCalculado(glfDespesasPF, "vlDotacaoAtualizada", 187)
        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaArrecadadaLiquidaTotal", 162) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasEmpenhadasAtual", 187)
        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlRealizadoAnterior", 162) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasEmpenhadasAnterior", 187)

        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasLiquidadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaArrecadadaLiquidaTotal", 162) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasLiquidadasAtual", 187)
        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlRealizadoAnterior", 162) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasLiquidadasAnterior", 187)

    End Sub
    Private Sub sub2018_Resultado_PrevidenciarioPF()

        glfResultadoPrevidenciarioPF.AddField("nrLinha", enuContainerDataType.gcInteger)
        glfResultadoPrevidenciarioPF.AddField("dsLinha", enuContainerDataType.gcString)
        glfResultadoPrevidenciarioPF.AddField("vlDotacaoInicial", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDotacaoAtualizada", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasEmpenhadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasEmpenhadasAnterior", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasLiquidadasAtual", enuContainerDataType.gcCurrency)
        glfResultadoPrevidenciarioPF.AddField("vlDespesasLiquidadasAnterior", enuContainerDataType.gcCurrency)

        glfResultadoPrevidenciarioPF.Insert()
        glfResultadoPrevidenciarioPF.FieldByName("nrLinha").AsInteger = 190
        glfResultadoPrevidenciarioPF.FieldByName("dsLinha").AsString = "RESULTADO PREVIDENCIÁRIO (XV) = (XI - XIV)²"

        glfResultadoPrevidenciarioPF.FieldByName("vlDotacaoInicial").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaPrevistaInicial", 164) - funRetornaValorCalculado(glfDespesasPF, "vlDotacaoInicial", 189)
        glfResultadoPrevidenciarioPF.FieldByName("vlDotacaoAtualizada").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaPrevistaAtualizada", 164) - funRetornaValorCalculado(glfDespesasPF, "vlDotacaoAtualizada", 189)
        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaArrecadadaLiquidaTotal", 164) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasEmpenhadasAtual", 189)
        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlRealizadoAnterior", 164) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasEmpenhadasAnterior", 189)

        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasLiquidadasAtual").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlReceitaArrecadadaLiquidaTotal", 164) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasLiquidadasAtual", 189)
        glfResultadoPrevidenciarioPF.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency = funRetornaValorCalculado(glfReceitasPF, "vlRealizadoAnterior", 164) - funRetornaValorCalculado(glfDespesasPF, "vlDespesasLiquidadasAnterior", 189)


    End Sub

#End Region

    ''' <summary>
    ''' Appends one row that pairs a description with two line numbers, nrLinhaContainer and
    ''' nrLinhaSIGAP. The target container must already define those three fields. The Short
    ''' arguments are widened when stored through AsInteger.
    ''' </summary>
    Private Sub subclsLinha(parclsLinha As clsContainer, pardsLinha As String, parnrLinhaContainer As Short, parnrLinhaSIGAP As Short)

        ' No existence check is made, so calling this twice with the same arguments produces two
        ' identical rows.
        parclsLinha.Insert()
        parclsLinha.FieldByName("dsLinha").AsString = pardsLinha
        parclsLinha.FieldByName("nrLinhaContainer").AsInteger = parnrLinhaContainer
        parclsLinha.FieldByName("nrLinhaSIGAP").AsInteger = parnrLinhaSIGAP

    End Sub

    ''' <summary>
    ''' Adds a row only if no row with this nrLinha exists yet, so repeated calls for the same line
    ''' leave a single row. The first description given for a line is kept, and later descriptions
    ''' are ignored.
    ''' </summary>
    Private Sub subInserecDados(parNrLinha As Short, pardsLiha As String, parcDados As clsContainer)

        ' The filter text is built by concatenation; a parNrLinha of 80 produces "nrLinha=80".
        If Not (parcDados.LocateWhere("nrLinha=" & parNrLinha, True)) Then

            parcDados.Insert()
            ' The Short is assigned through AsString, so the number is passed in its text form to
            ' the nrLinha field.
            parcDados.FieldByName("nrLinha").AsString = parNrLinha
            parcDados.FieldByName("dsLinha").AsString = pardsLiha

        End If

    End Sub

    ''' <summary>
    ''' Unlike subInserecDados, this appends unconditionally, so the caller must avoid duplicate
    ''' line numbers. When parTotaliza is omitted, dsTotaliza is stored as an empty string.
    ''' </summary>
    Private Sub subInsereLinhas(parNrLinha As Integer, parnrNivel As Integer, pardsLinha As String, parDados As clsContainer, Optional parTotaliza As String = "")

        ' Dados referente a Linha da Chave nrLinha 
        parDados.Insert()
        parDados.FieldByName("nrLinha").AsInteger = parNrLinha                                 ' Numero da Linha
        ' nrNivel is stored exactly as passed; nothing here checks it against the levels of
        ' neighbouring rows.
        parDados.FieldByName("nrNivel").AsInteger = parnrNivel
        parDados.FieldByName("dsLinha").AsString = pardsLinha                                 ' Descricao da Linha
        parDados.FieldByName("dsTotaliza").AsString = parTotaliza                                 '"Linha da Qual Pode se Totalizar a Soma"

    End Sub

End Class
