' Stores and evaluates filter-rule expressions kept in RegrasValidacoesFiltros under a code and a
' vigência date. Callers set the three values through the write-only properties and then call
' Salvar, which saves them once canSalvar passes. The Get methods read the saved values back.
' funValidarExpressao replaces each {name} with the total of the value composition of that name,
' which GetValorTotalComposicaoValores sums item by item. It then checks and evaluates the result
' with clsAnalisadorExpressoes and returns it as a Boolean.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsValidacoesConfFiltros
    ''' <summary>
    ''' These are written only by the Set properties and read by canSalvar and Salvar.
    ''' </summary>
    Dim glfCdCodigo As Short
    Dim glfDtVigencia As Date
    Dim glfDsExpressao As String = ""

    Public WriteOnly Property SetCodigo() As Short
        Set(ByVal parCodigo As Short)
            glfCdCodigo = parCodigo
        End Set
    End Property

    Public WriteOnly Property SetVigencia() As Date
        Set(ByVal parVigencia As Date)
            glfDtVigencia = parVigencia
        End Set
    End Property

    Public WriteOnly Property SetExpressao() As String
        Set(ByVal parExpressao As String)
            glfDsExpressao = parExpressao
        End Set
    End Property

    ''' <summary>
    ''' And does not short-circuit, so all three tests run. A code of 0 or less, an invalid date or
    ''' an empty expression each block saving.
    ''' </summary>
    Private Function canSalvar() As Boolean
        canSalvar = glfCdCodigo > 0 _
       And supIsDate(glfDtVigencia) _
       And glfDsExpressao <> ""
    End Function

    ''' <summary>
    ''' Returns every column of the rule row for the code and vigência. When supCreateRecordset
    ''' reports a non-zero code, the function returns Nothing.
    ''' </summary>
    Public Function GetByCodigoEVigencia(ByVal parCodigo As Short, ByVal parvigencia As Date) As clsContainer
        Dim lstrSQL As String
        Dim objRecordset As DAORecordset
        Dim objContainer As New clsContainer
        Dim rc As Integer

        lstrSQL = ""
        lstrSQL = lstrSQL & "SELECT * "
        lstrSQL = lstrSQL & " FROM RegrasValidacoesFiltros "
        lstrSQL = lstrSQL & " WHERE cdCodigo = " & parCodigo
        lstrSQL = lstrSQL & "    AND dtVigencia = " & funSQLAjustaData(parvigencia)

        rc = supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenSnapshot, glbPlataforma, objRecordset)
        If rc = 0 Then
            objContainer.LoadFromRecordset(objRecordset, False)
            GetByCodigoEVigencia = objContainer
            objRecordset.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the stored expression, or an empty string when no row matches. Returns Nothing when
    ''' the recordset cannot be created.
    ''' </summary>
    Public Function GetExpressaoByCodigoEVigencia(ByVal parCodigo As Short, ByVal parvigencia As Date) As String
        Dim lstrSQL As String
        Dim objRecordset As DAORecordset
        Dim lstrExpressao As String = ""
        Dim rc As Integer

        lstrSQL = ""
        lstrSQL = lstrSQL & "SELECT dsExpressao "
        lstrSQL = lstrSQL & " FROM RegrasValidacoesFiltros "
        lstrSQL = lstrSQL & " WHERE cdCodigo = " & parCodigo
        lstrSQL = lstrSQL & "    AND dtVigencia = " & funSQLAjustaData(parvigencia)

        rc = supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenSnapshot, glbPlataforma, objRecordset)
        If rc = 0 Then
            If Not objRecordset.EOF Then
                lstrExpressao = objRecordset("dsExpressao").Value
            End If
            GetExpressaoByCodigoEVigencia = lstrExpressao
            objRecordset.Close()
        End If
    End Function

    ''' <summary>
    ''' Saves through clsContainerDB with service enuUpdateInsert and key fields cdCodigo and
    ''' dtVigencia. Incomplete data shows a message and returns False without touching the database.
    ''' </summary>
    Public Function Salvar() As Boolean
        Dim objPersist As clsContainerDB

        Salvar = False
        If Not canSalvar() Then
            supSMsgBox("Não foi possível gravar os Filtros da Regra, verifique se todos os campos obrigatórios estão preenchidos.", vbOKOnly + vbCritical)
        Else
            objPersist = New clsContainerDB

            Call objPersist.Inicializar("RegrasValidacoesFiltros", enuBancoFinanceira.PPA, dbOpenDynaset)

            objPersist.CamposChave = "cdCodigo,dtVigencia"
            objPersist.Servico = enumContainerDBServico.enuUpdateInsert
            objPersist.Data.FieldByName("cdCodigo").AsInteger = glfCdCodigo
            objPersist.Data.FieldByName("dtVigencia").AsDate = glfDtVigencia
            objPersist.Data.FieldByName("dsExpressao").AsString = glfDsExpressao
            If objPersist.Executar Then
                Salvar = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Evaluates parExpressao after replacing each {name} with the total of that composition for
    ''' the given unit, unit list and month range. For example, "{Receita} &gt; 1000" with a Receita
    ''' total of 1500 becomes "ccur(1500) &gt; 1000", which evaluates to True. When the substituted
    ''' expression fails the syntax check or evaluates to Null, the result is False and the error
    ''' comes from the analyser. parExpressaoConvertida is set only when evaluation succeeds.
    ''' </summary>
    Public Function funValidarExpressao(ByVal parExpressao As String _
             , ByVal parDtVigencia As Date _
             , ByVal parUG As Short _
             , ByVal parInUG As String _
             , ByVal parMesInicial As Integer _
             , ByVal parMesFinal As Integer _
             , Optional ByRef parOcorreuErro As Boolean = False _
             , Optional ByRef parDescricaoErro As String = "" _
             , Optional ByRef parExpressaoConvertida As String = "" _
             , Optional ByVal parDadosExportacao As clsContainer = Nothing) As Boolean
        Dim objAnalisadorExpressoes As New clsAnalisadorExpressoes
        Dim objFormatador As New clsFormatador
        Dim objDadosExportacao As New clsContainer
        Dim objValoresCalculados As New clsContainer
        Dim objRegraCalculada As New clsContainer
        Dim objRegex As New VB6RegExp
        Dim item As VB6Match
        Dim lvExpressaoCalculada As Object = Nothing
        Dim lstrExpressao As String = Trim(parExpressao)
        Dim lcurCalculo As Decimal
        Dim lcurValorCalculado As Decimal
        Dim rc As Boolean

        objDadosExportacao.AddField("dsFonte", enuContainerDataType.datString)
        objDadosExportacao.AddField("objItens", enuContainerDataType.datObject)
        objRegraCalculada.AddField("dsRegra", enuContainerDataType.datString)
        objRegraCalculada.AddField("vlTotal", enuContainerDataType.datCurrency)
        ' The group captures the text between the braces. For "{Receita}", SubMatches(0) is
        ' Receita and item.Value is the whole "{Receita}".
        objRegex.Pattern = "\{([^\}]+)\}"
        objRegex.Global = True
        ' The matches are taken from the original text, while the Replace below rewrites every
        ' occurrence of a placeholder at once. objRegraCalculada keeps each computed name, so a
        ' repeated name is calculated only once.
        For Each item In objRegex.Execute(lstrExpressao)
            'varre todas as variaveis, sub-regras, localizadas na expressao digitada
            'verifica se a variavel ja foi localizada (ela pode aparecer varias vezes na expressao)
            If Not objRegraCalculada.Locate("dsRegra", item.SubMatches(0)) Then
                lcurCalculo = GetValorTotalComposicaoValores(item.SubMatches(0), parDtVigencia, parUG, parInUG, parMesInicial, parMesFinal, parOcorreuErro, parDescricaoErro, objValoresCalculados)
                ' Scanning stops at the first failed composition, with the error left in the ByRef
                ' arguments; the placeholders after it stay unreplaced.
                If parOcorreuErro Then
                    Exit For
                End If

                objRegraCalculada.Insert()
                objRegraCalculada.FieldByName("dsRegra").AsString = item.SubMatches(0)
                objRegraCalculada.FieldByName("vlTotal").AsCurrency = lcurCalculo

                ' The total is wrapped in ccur and written through
                ' supConverteNumeroFormatoAmericano before it goes into the expression text.
                lstrExpressao = Replace(lstrExpressao, item.Value, "ccur(" & supConverteNumeroFormatoAmericano(lcurCalculo) & ")")

                ' Export rows are gathered only when the caller supplies a container. Each row
                ' pairs the composition name with a new container loaded from that composition's
                ' computed items.
                If Not parDadosExportacao Is Nothing Then
                    objDadosExportacao.Insert()
                    objDadosExportacao.FieldByName("dsFonte").AsString = item.SubMatches(0)
                    objDadosExportacao.FieldByName("objItens").AsObject = New clsContainer()
                    objDadosExportacao.FieldByName("objItens").AsObject.LoadFromContainer(objValoresCalculados)
                End If
            Else
                'se a regra ja foi localizada, pega o valor calculado
                lstrExpressao = Replace(lstrExpressao, objRegraCalculada.FieldByName("dsRegra").AsString, supConverteNumeroFormatoAmericano(objRegraCalculada.FieldByName("vlTotal").AsString))
            End If
        Next

        'valida a expressao digitada. embora ja tenhamos verificado a expressao da regra na digitacao, podemos digitar a regra da cedula com os valores certos, 
        'mas ter um campo (conf filtros por ex) que aceite qualquer texto.
        If Not objAnalisadorExpressoes.VerificaSintaxeExpressao(lstrExpressao) Then
            parOcorreuErro = objAnalisadorExpressoes.OcorreuErro
            parDescricaoErro = objAnalisadorExpressoes.DescricaoUltimoErro
        Else
            lvExpressaoCalculada = objAnalisadorExpressoes.AvaliaExpressao(lstrExpressao, Nothing, Nothing)
            If IsNull(lvExpressaoCalculada) Then
                parOcorreuErro = objAnalisadorExpressoes.OcorreuErro
                parDescricaoErro = objAnalisadorExpressoes.DescricaoUltimoErro
            Else
                If Not parDadosExportacao Is Nothing Then
                    ' The gathered export rows reach the caller only after the expression
                    ' evaluates without error.
                    parDadosExportacao.LoadFromContainer(objDadosExportacao, "", False)
                End If
                rc = CBool(lvExpressaoCalculada)

                parExpressaoConvertida = lstrExpressao
                funValidarExpressao = rc
            End If
        End If
        objAnalisadorExpressoes = Nothing
        objRegex = Nothing
    End Function

    ''' <summary>
    ''' Sums every item of the composition named parVariavel at parDtVigencia, fetching each item's
    ''' value through funBuscaValorFonte for the unit and month range. For example, items worth 100
    ''' and 50 give 150. parItens is replaced with a new container on entry and receives the items,
    ''' each with vlTotal and DEBUG, only on success. On any error the function returns 0 and sets
    ''' parDescricaoErro.
    ''' </summary>
    Private Function GetValorTotalComposicaoValores(ByVal parVariavel As String _
                         , ByVal parDtVigencia As Date _
                         , ByVal parUG As Short _
                         , ByVal parInUG As String _
                         , ByVal parMesInicial As Integer _
                         , ByVal parMesFinal As Integer _
                         , Optional ByRef parOcorreuErro As Boolean = False _
                         , Optional ByRef parDescricaoErro As String = "" _
    , Optional ByRef parItens As clsContainer = Nothing) As Decimal
        Dim lstrVariavel As String, lcurCodigoComposicao As Decimal, lcurValorTotal As Decimal, lcurValor As Decimal
        Dim objItens As New clsContainer
        Dim objFormatador As New clsFormatador
        Dim objDebugPopulacaoRegistros As New clsContainer

        lstrVariavel = parVariavel
        parItens = New clsContainer

        lcurCodigoComposicao = objFormatador.GetCodigoFonteByNomeEVigencia(lstrVariavel, parDtVigencia)
        ' A code of 0 is treated as a composition that does not exist at that vigência.
        If lcurCodigoComposicao = 0 Then
            parOcorreuErro = True
            parDescricaoErro = "Não foi possível localizar a composição de valores: {" & lstrVariavel & "}." & vbCrLf & " Verifique a composição de valores no Formata Regras."
            GetValorTotalComposicaoValores = 0
            Exit Function
        Else
            objItens.LoadFromContainer(objFormatador.GetItensByCodigo(lcurCodigoComposicao), "", False)
            objItens.AddField("vlTotal", enuContainerDataType.datCurrency)
            objItens.AddField("DEBUG", enuContainerDataType.datObject)
            lcurValorTotal = 0
            objItens.MoveFirst()
            While Not objItens.EOF
                lcurValor = funBuscaValorFonte(lcurCodigoComposicao, objItens.FieldByName("cdItem").AsCurrency, parUG, parInUG, parMesInicial, parMesFinal, 0, "", 0, objDebugPopulacaoRegistros, parOcorreuErro)
                objItens.FieldByName("vlTotal").AsCurrency = lcurValor
                ' Each item gets its own new container, loaded from objDebugPopulacaoRegistros,
                ' which is shared across the loop.
                objItens.FieldByName("DEBUG").AsObject = New clsContainer()
                objItens.FieldByName("DEBUG").AsObject.LoadFromContainer(objDebugPopulacaoRegistros)
                lcurValorTotal = lcurValorTotal + lcurValor
                objItens.MoveNext()
                ' The error is checked after the value is stored and the cursor has moved, so the
                ' whole total is discarded on failure.
                If parOcorreuErro Then
                    parDescricaoErro = "Não foi possível calcular a composição de valores: {" & lstrVariavel & "}." & vbCrLf & " Verifique a composição de valores no Formata Regras."
                    GetValorTotalComposicaoValores = 0
                    Exit Function
                End If
            End While
            parItens.LoadFromContainer(objItens, "", False)
            GetValorTotalComposicaoValores = lcurValorTotal
        End If
    End Function
End Class
