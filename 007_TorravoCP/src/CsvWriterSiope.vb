' Produces the CSV lines for receitas, despesas and informações complementares worksheets through
' one shared CsvWriter. Inicializar must be called first, since it creates the writer and the
' target file that every Gerar method appends to. Each of the three layout methods builds a fresh
' clsContainer, declares its columns in the order they will appear in the file, inserts one record
' per item of the input Collection and then hands the container to the writer. GerarLinhas2021
' skips the column and loading steps and writes a container the caller already filled.
Imports SULibrary

Public Class CsvWriterSiope
    ''' <summary>
    ''' Created in Inicializar; every Gerar method writes through it, so Inicializar must run before
    ''' any of them.
    ''' </summary>
    Private glfGeradorArquivoCSV As CsvWriter

    Public Function Inicializar(ByVal parCaminhoArquivo As String, ByVal parNomeArquivo As String) As Boolean
        Dim lcErrMsg As String = ""
        glfGeradorArquivoCSV = New CsvWriter
        ' The writer reports failure with a False result and a message. A failure that carries a
        ' message is raised as error 789, so the False return below is reached only when no
        ' message was set.
        If (Not glfGeradorArquivoCSV.Inicializar(parCaminhoArquivo, parNomeArquivo, lcErrMsg)) Then
            If (lcErrMsg <> "") Then
                Err.Raise(789, "Inicializar Gerador de Arquivo CSV", lcErrMsg)
            End If

            Inicializar = False
            Exit Function
        End If

        Inicializar = True
    End Function

    ''' <summary>
    ''' Columns come out as TIPO;CODIGOINSTITUICAO;CODIGOPLANILHA;CODIGONATUREZA;DESCRICAO followed
    ''' by the three currency amounts, in the order funAdicionarCamposReceitas declares them.
    ''' </summary>
    Public Function GerarLinhasReceita(ByVal parLinhasReceitas As Collection) As Boolean
        Dim llContainerLinhas As New clsContainer

        ' Both helper steps return True as written, so these early exits take effect only if a
        ' helper is changed to report failure.
        If (Not funAdicionarCamposReceitas(llContainerLinhas)) Then
            GerarLinhasReceita = False
            Exit Function
        End If

        If (Not funCarregarLinhasReceita(parLinhasReceitas, llContainerLinhas)) Then
            GerarLinhasReceita = False
            Exit Function
        End If

        ' Each pass hands the whole container to the writer, which rewinds with MoveFirst and
        ' writes every record until EOF, leaving the cursor at EOF.
        Do While (Not llContainerLinhas.EOF)
            Call glfGeradorArquivoCSV.AdicionarLinhasDoContainerNoArquivo(llContainerLinhas)
            llContainerLinhas.MoveNext()
        Loop

        GerarLinhasReceita = True
    End Function

    ''' <summary>
    ''' The order of these AddField calls is the column order in the file; the three currency fields
    ''' are the ones the writer formats with two decimals.
    ''' </summary>
    Private Function funAdicionarCamposReceitas(ByVal parContainer As clsContainer) As Boolean
        Call parContainer.AddField("TIPO", enuContainerDataType.enuString)
        Call parContainer.AddField("CODIGOINSTITUICAO", enuContainerDataType.enuInteger)
        Call parContainer.AddField("CODIGOPLANILHA", enuContainerDataType.enuInteger)
        Call parContainer.AddField("CODIGONATUREZA", enuContainerDataType.enuString)
        Call parContainer.AddField("DESCRICAO", enuContainerDataType.enuString)
        Call parContainer.AddField("PREVISAOATUALIZADA", enuContainerDataType.enuCurrency)
        Call parContainer.AddField("RECEITASREALIZADAS", enuContainerDataType.enuCurrency)
        Call parContainer.AddField("RECEITASORCADAS", enuContainerDataType.enuCurrency)

        funAdicionarCamposReceitas = True
    End Function

    Private Function funCarregarLinhasReceita(ByVal parPlanilhas As Collection, _
                                              ByVal parContainerLinhas As clsContainer) As Boolean
        Dim llPlanilhaSiope As LinhaPlanilhaReceitaSiope

        ' For Each casts each item to LinhaPlanilhaReceitaSiope, so the Collection must hold only
        ' that type or the loop throws InvalidCastException.
        For Each llPlanilhaSiope In parPlanilhas
            parContainerLinhas.Insert()
            ' Every record gets type V and institution code 1 as fixed values; only the sheet id,
            ' nature and amounts come from the item.
            parContainerLinhas.FieldByName("TIPO").AsString = "V"
            parContainerLinhas.FieldByName("CODIGOINSTITUICAO").AsInteger = 1
            parContainerLinhas.FieldByName("CODIGOPLANILHA").AsInteger = llPlanilhaSiope.IdPlanilha
            ' Code and description are read through NaturezaReceitaSiope.Natureza, so both nested
            ' objects must be set on every item.
            parContainerLinhas.FieldByName("CODIGONATUREZA").AsString = llPlanilhaSiope.NaturezaReceitaSiope.Natureza.CodigoNatureza
            parContainerLinhas.FieldByName("DESCRICAO").AsString = llPlanilhaSiope.NaturezaReceitaSiope.Natureza.Descricao
            parContainerLinhas.FieldByName("PREVISAOATUALIZADA").AsCurrency = llPlanilhaSiope.ValorPrevisaoAtualizada
            parContainerLinhas.FieldByName("RECEITASREALIZADAS").AsCurrency = llPlanilhaSiope.ValorReceitasRealizadas
            parContainerLinhas.FieldByName("RECEITASORCADAS").AsCurrency = llPlanilhaSiope.ValorReceitasOrcadas
        Next

        funCarregarLinhasReceita = True
    End Function

    ''' <summary>
    ''' Same flow as GerarLinhasReceita with the despesas layout: five identifying columns followed
    ''' by five currency amounts.
    ''' </summary>
    Public Function GerarLinhasDespesas(ByVal parLinhasDespesas As Collection) As Boolean
        Dim llContainerLinhas As New clsContainer

        If (Not funAdicionarCamposDespesas(llContainerLinhas)) Then
            GerarLinhasDespesas = False
            Exit Function
        End If

        If (Not funCarregarLinhasDespesas(parLinhasDespesas, llContainerLinhas)) Then
            GerarLinhasDespesas = False
            Exit Function
        End If

        ' The writer rewinds and writes every record on the first pass, leaving the container at
        ' EOF.
        Do While (Not llContainerLinhas.EOF)
            Call glfGeradorArquivoCSV.AdicionarLinhasDoContainerNoArquivo(llContainerLinhas)
            llContainerLinhas.MoveNext()
        Loop

        GerarLinhasDespesas = True
    End Function

    ''' <summary>
    ''' Column order in the file follows these calls; the last five are currency and get two
    ''' decimals.
    ''' </summary>
    Private Function funAdicionarCamposDespesas(ByVal parContainer As clsContainer) As Boolean
        Call parContainer.AddField("TIPO", enuContainerDataType.enuString)
        Call parContainer.AddField("CODIGOINSTITUICAO", enuContainerDataType.enuInteger)
        Call parContainer.AddField("CODIGOPLANILHA", enuContainerDataType.enuInteger)
        Call parContainer.AddField("CODIGONATUREZA", enuContainerDataType.enuString)
        Call parContainer.AddField("DESCRICAO", enuContainerDataType.enuString)
        Call parContainer.AddField("DOTACAOATUALIZADA", enuContainerDataType.enuCurrency)
        Call parContainer.AddField("DESPESASEMPENHADAS", enuContainerDataType.enuCurrency)
        Call parContainer.AddField("DESPESASLIQUIDADAS", enuContainerDataType.enuCurrency)
        Call parContainer.AddField("DESPESASPAGAS", enuContainerDataType.enuCurrency)
        Call parContainer.AddField("DESPESASORCADAS", enuContainerDataType.enuCurrency)

        funAdicionarCamposDespesas = True
    End Function

    Private Function funCarregarLinhasDespesas(ByVal parPlanilhas As Collection, _
                                               ByVal parContainerLinhas As clsContainer) As Boolean
        Dim llPlanilhaSiope As LinhaPlanilhaDespesaSiope

        ' Items are cast to LinhaPlanilhaDespesaSiope, so any other type in the Collection throws
        ' InvalidCastException.
        For Each llPlanilhaSiope In parPlanilhas
            parContainerLinhas.Insert()
            parContainerLinhas.FieldByName("TIPO").AsString = "V"
            parContainerLinhas.FieldByName("CODIGOINSTITUICAO").AsInteger = 1
            parContainerLinhas.FieldByName("CODIGOPLANILHA").AsInteger = llPlanilhaSiope.IdPlanilha
            ' Read through NaturezaDespesaSiope.Natureza, which must be set on every item.
            parContainerLinhas.FieldByName("CODIGONATUREZA").AsString = llPlanilhaSiope.NaturezaDespesaSiope.Natureza.CodigoNatureza
            parContainerLinhas.FieldByName("DESCRICAO").AsString = llPlanilhaSiope.NaturezaDespesaSiope.Natureza.Descricao
            parContainerLinhas.FieldByName("DOTACAOATUALIZADA").AsCurrency = llPlanilhaSiope.ValorDotacaoAtualizada
            parContainerLinhas.FieldByName("DESPESASEMPENHADAS").AsCurrency = llPlanilhaSiope.ValorDespesasEmpenhadas
            parContainerLinhas.FieldByName("DESPESASLIQUIDADAS").AsCurrency = llPlanilhaSiope.ValorDespesasLiquidadas
            parContainerLinhas.FieldByName("DESPESASPAGAS").AsCurrency = llPlanilhaSiope.ValorDespesasPagas
            parContainerLinhas.FieldByName("DESPESASORCADAS").AsCurrency = llPlanilhaSiope.ValorDespesasOrcadas
        Next

        funCarregarLinhasDespesas = True
    End Function

    ''' <summary>
    ''' Same flow again with a six-column layout that ends in a single currency VALOR.
    ''' </summary>
    Public Function GerarLinhasInfoComplementares(ByVal parLinhasInfoComplementares As Collection) As Boolean
        Dim llContainerLinhas As New clsContainer

        If (Not funAdicionarCamposInfoComplementares(llContainerLinhas)) Then
            GerarLinhasInfoComplementares = False
            Exit Function
        End If

        If (Not funCarregarLinhasInfoComplementares(parLinhasInfoComplementares, llContainerLinhas)) Then
            GerarLinhasInfoComplementares = False
            Exit Function
        End If

        Do While (Not llContainerLinhas.EOF)
            Call glfGeradorArquivoCSV.AdicionarLinhasDoContainerNoArquivo(llContainerLinhas)
            llContainerLinhas.MoveNext()
        Loop

        GerarLinhasInfoComplementares = True
    End Function

    Private Function funAdicionarCamposInfoComplementares(ByVal parContainer As clsContainer) As Boolean
        Call parContainer.AddField("TIPO", enuContainerDataType.enuString)
        Call parContainer.AddField("CODIGOINSTITUICAO", enuContainerDataType.enuInteger)
        Call parContainer.AddField("CODIGOPLANILHA", enuContainerDataType.enuInteger)
        ' CODIGO takes the fourth position that CODIGONATUREZA holds in the other layouts.
        Call parContainer.AddField("CODIGO", enuContainerDataType.enuString)
        Call parContainer.AddField("DESCRICAO", enuContainerDataType.enuString)
        Call parContainer.AddField("VALOR", enuContainerDataType.enuCurrency)

        funAdicionarCamposInfoComplementares = True
    End Function

    Private Function funCarregarLinhasInfoComplementares(ByVal parLinhas As Collection, _
                                                         ByVal parContainerLinhas As clsContainer) As Boolean
        Dim llLinha As LinhaPlanilhaInfoComplementar

        ' Items are cast to LinhaPlanilhaInfoComplementar, so any other type in the Collection
        ' throws InvalidCastException.
        For Each llLinha In parLinhas
            parContainerLinhas.Insert()
            parContainerLinhas.FieldByName("TIPO").AsString = "V"
            parContainerLinhas.FieldByName("CODIGOINSTITUICAO").AsInteger = 1
            parContainerLinhas.FieldByName("CODIGOPLANILHA").AsInteger = llLinha.IdPlanilha
            parContainerLinhas.FieldByName("CODIGO").AsString = llLinha.Codigo
            ' DESCRICAO is always empty here; since earlier values are already on the line, it
            ' becomes an empty slot between two separators.
            parContainerLinhas.FieldByName("DESCRICAO").AsString = ""
            parContainerLinhas.FieldByName("VALOR").AsCurrency = llLinha.Valor

        Next

        funCarregarLinhasInfoComplementares = True
    End Function

    ''' <summary>
    ''' Writes a container built elsewhere; its field order and types decide the columns, and its
    ''' currency fields still get two decimals.
    ''' </summary>
    Public Function GerarLinhas2021(ByVal parLinhasDespesas As clsContainer) As Boolean

        ' The writer rewinds again and writes every record itself, so the container sits at EOF
        ' after the first pass.
        Call parLinhasDespesas.MoveFirst()
        Do While (Not parLinhasDespesas.EOF)
            Call glfGeradorArquivoCSV.AdicionarLinhasDoContainerNoArquivo(parLinhasDespesas)
            parLinhasDespesas.MoveNext()
        Loop

        GerarLinhas2021 = True
    End Function

End Class
