' Builds the row list for a tree of anexo levels in a shared clsContainer, then answers questions
' about the dotted "Nivel" keys placed on those rows. subCarregaContainerNiveis defines the row
' fields and adds header rows. It then reads fonte and destino rows for one dtVigencia and passes
' them to subCarregaGruposCampos, subCarregarDestinos or subCarregarRegras, which append group
' rows each followed by their child rows with keys like "1.x.g" and "1.x.g.c". The funEh*
' predicates split or compare those keys to tell which kind of row a key belongs to.
' subTotalizaGrupoSubGrupo adds amounts into a grupo/subgrupo/TipoLinha row, or inserts that row
' when none exists.
Imports SULibrary
Imports SULibrary.clsContainer
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modAnexo

#Region "LOCALIZAÇÕES"
    'Origem da Informações Anexo 01
    'Niveis de Visualizacao Anexo 02 
    'Outros


#End Region



    ''' <summary>
    ''' Fills parContainer, which the caller supplies, with the tree for parDtVigencia. FormataAnexo
    ''' (the default) produces sections "1" (origins: receitas, despesas, contabilidade, restos a
    ''' pagar), "2" (visualisation levels: receitas, despesas, contabilidade only) and "3"
    ''' (destinos). FormataRegra produces only section "4". Any other value leaves parContainer with
    ''' its fields defined but no rows added. Rows are appended in display order, so the order of
    ''' the blocks below is the order of the tree.
    ''' </summary>
    Public Sub subCarregaContainerNiveis(ByVal parContainer As clsContainer, ByVal parDtVigencia As Date, Optional ByVal parFuncionalidade As eFuncionalidadeFormatador = eFuncionalidadeFormatador.FormataAnexo)

        ' Scratch container that is reloaded by each fonte query below and handed to the loader
        ' that follows it, so each query must run just before its loader.
        Dim lcContainerGrupoFonte As New clsContainer

        ' Filled once before the branch. Only the FormataAnexo branch passes it on, to
        ' subCarregarDestinos.
        Dim lcContainerCamposDestinos As New clsContainer

        '************************************************
        ' carrregando os CAMPOS destinos
        '*************************************************
        CarregaSQL_PA("SELECT cdAnexo,dsAnexo,idClassificacao, cdNivel FROM PPAAnexoDestino " & _
                        "WHERE lgRegistroExcluido = 'N' AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                        "ORDER BY dsAnexo", lcContainerCamposDestinos, False)

        ' Every row type shares these eight fields. The loaders copy fonte or destino columns into
        ' matching names, and "Nivel" holds the dotted key that the funEh* functions parse, so
        ' renaming any of these breaks both sides.
        parContainer.AddField("cdFonte", enuContainerDataType.ctnCurrency)
        parContainer.AddField("dsFonte", enuContainerDataType.ctnString)
        parContainer.AddField("idClassificacao", enuContainerDataType.ctnDecimal)
        parContainer.AddField("idGrupo", enuContainerDataType.ctnCurrency)
        parContainer.AddField("cdAnexo", enuContainerDataType.ctnCurrency)
        parContainer.AddField("dsAnexo", enuContainerDataType.ctnString)
        parContainer.AddField("cdNivel", enuContainerDataType.ctnDecimal)
        parContainer.AddField("Nivel", enuContainerDataType.ctnString)

        'Caso a funcionalidade seja o cadastro de anexos(deafult) carregamos esta parte
        If parFuncionalidade = eFuncionalidadeFormatador.FormataAnexo Then

            '**************************************************
            ' carrregando as ORIGENS, GRUPOS, CAMPOS
            '**************************************************

            ' cabecalho
            parContainer.Insert()
            ' Section header rows have only Nivel and dsFonte set. A single-character key such as
            ' "1" is what funEhOrigem, funEhNivel and funEhDestino test for.
            parContainer.FieldByName("Nivel").AsString = "1"
            parContainer.FieldByName("dsFonte").AsString = "Origem da Informação"
            ' ORIGENS DA RECEITA
            parContainer.Insert()
            ' The subsection key comes from the module value locOrigemReceita, and
            ' funEhReceitaOrigem compares a key against that same value, so both stay in step.
            parContainer.FieldByName("Nivel").AsString = locOrigemReceita
            parContainer.FieldByName("dsFonte").AsString = "Receitas"
            ' Selects the non-deleted receita group and receita field rows of the fonte origin
            ' valid on parDtVigencia, ordered by idGrupo then cdFonte. The grouping itself is done
            ' in memory afterwards.
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                            "FROM PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoReceita & " " & _
                            "or idclassificacao = " & enuFonteClassificacao.enufonteRECEITA & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                            "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            ' Appends each receita group with the key "1.<field classification>.<idGrupo>",
            ' followed by that group's fields with ".<cdFonte>" added to the key.
            subCarregaGruposCampos(parContainer, lcContainerGrupoFonte, enuFonteClassificacao.enufonteGrupoReceita, enuFonteClassificacao.enufonteRECEITA, enuOrigemFonte.enumTipoFonte)
            'ORIGENS DA DESPESA
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = locOrigemDespesa
            parContainer.FieldByName("dsFonte").AsString = "Despesas"
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                         "From PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoDespesa & " " & _
                         "or idclassificacao = " & enuFonteClassificacao.enufontEDESPESA & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                         "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            subCarregaGruposCampos(parContainer, lcContainerGrupoFonte, enuFonteClassificacao.enufonteGrupoDespesa, enuFonteClassificacao.enufontEDESPESA, enuOrigemFonte.enumTipoFonte)
            'ORIGENS DA CONTABILIDADE
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = locOrigemContabilidade
            parContainer.FieldByName("dsFonte").AsString = "Contabilidade"
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                         "From PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoContabilidade & " " & _
                         "or idclassificacao = " & enuFonteClassificacao.enufonteCONTABILIDADE & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                         "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            subCarregaGruposCampos(parContainer, lcContainerGrupoFonte, enuFonteClassificacao.enufonteGrupoContabilidade, enuFonteClassificacao.enufonteCONTABILIDADE, enuOrigemFonte.enumTipoFonte)
            'ORIGENS DOS RESTOS A PAGAR
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = locOrigemRestos
            parContainer.FieldByName("dsFonte").AsString = "Restos a Pagar"
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                         "From PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoRestosAPagar & " " & _
                         "or idclassificacao = " & enuFonteClassificacao.enufonteRESTOSAPAGAR & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                         "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            subCarregaGruposCampos(parContainer, lcContainerGrupoFonte, enuFonteClassificacao.enufonteGrupoRestosAPagar, enuFonteClassificacao.enufonteRESTOSAPAGAR, enuOrigemFonte.enumTipoFonte)

            '**************************************************
            ' carrregando os NIVEIS DE VISUALIZACAO
            '***************************************************
            'NIVEIS  cabecalho 
            parContainer.Insert()
            ' Same layout as section "1", but the queries use idOrigem enumTipoNiveis, and
            ' subCarregaGruposCampos then starts the keys with "2" instead of "1".
            parContainer.FieldByName("Nivel").AsString = "2"
            parContainer.FieldByName("dsFonte").AsString = "Níveis de Visualização"
            ' NIVEIS DE RECEITA
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = locNiveisReceita
            parContainer.FieldByName("dsFonte").AsString = "Receitas"
            ' The query matches the receita origin query except for idOrigem, so a fonte appears
            ' in section 1 or 2 according to its idOrigem.
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                            "From PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoReceita & " " & _
                         "or idclassificacao = " & enuFonteClassificacao.enufonteRECEITA & ") and idOrigem = " & enuOrigemFonte.enumTipoNiveis & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                         "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            subCarregaGruposCampos(parContainer, lcContainerGrupoFonte, enuFonteClassificacao.enufonteGrupoReceita, enuFonteClassificacao.enufonteRECEITA, enuOrigemFonte.enumTipoNiveis)
            ' NIVEIS DE DESPESA
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = locNiveisDespesa
            parContainer.FieldByName("dsFonte").AsString = "Despesas"
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                        "From PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoDespesa & " " & _
                       "or idclassificacao = " & enuFonteClassificacao.enufontEDESPESA & ") and idOrigem = " & enuOrigemFonte.enumTipoNiveis & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                         "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            subCarregaGruposCampos(parContainer, lcContainerGrupoFonte, enuFonteClassificacao.enufonteGrupoDespesa, enuFonteClassificacao.enufontEDESPESA, enuOrigemFonte.enumTipoNiveis)
            ' NIVEIS DE CONTABILIDADE
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = locNiveisContabilidade
            parContainer.FieldByName("dsFonte").AsString = "Contabilidade"
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                        "From PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoContabilidade & " " & _
                         "or idclassificacao = " & enuFonteClassificacao.enufonteCONTABILIDADE & ") and idOrigem = " & enuOrigemFonte.enumTipoNiveis & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                         "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            subCarregaGruposCampos(parContainer, lcContainerGrupoFonte, enuFonteClassificacao.enufonteGrupoContabilidade, enuFonteClassificacao.enufonteCONTABILIDADE, enuOrigemFonte.enumTipoNiveis)

            '**************************************************
            ' carrregando os destinos
            '*************************************************
            'destino  cabecalho 
            parContainer.Insert()
            ' Destino header. The destino rows below take their keys from cdAnexo, not from the
            ' fonte tables.
            parContainer.FieldByName("Nivel").AsString = "3"
            parContainer.FieldByName("dsFonte").AsString = "Destino da Informação"
            ' Uses the PPAAnexoDestino rows loaded at the start, ordered by dsAnexo.
            subCarregarDestinos(parContainer, lcContainerCamposDestinos)

            'Caso a funcionalidade seja o formatador de regras, so carregamos isso
        ElseIf parFuncionalidade = eFuncionalidadeFormatador.FormataRegra Then
            ' In rule mode the tree is one header "4" plus the rule fontes, with no group rows.
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "4"
            parContainer.FieldByName("dsFonte").AsString = "Regras de Validações e Conferências"
            ' Only rows with classification enuRegraIndicadores and the fonte origin are read for
            ' this date.
            CarregaSQL_PA("SELECT cdFonte, dsFonte, idClassificacao, idGrupo, idOrigem " & _
                        "From PPAAnexoFonte WHERE lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enuRegraIndicadores & ") " & _
                        "and idOrigem = " & enuOrigemFonte.enumTipoFonte & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " " & _
                         "ORDER BY idGrupo,cdFonte", lcContainerGrupoFonte, False)
            ' Each rule row is appended with the key "4.<enuRegraIndicadores>.<cdFonte>".
            subCarregarRegras(parContainer, lcContainerGrupoFonte)

        End If


    End Sub

    ''' <summary>
    ''' Appends one row to parcNiveis for each rule fonte in parContainerTodos, sorted by cdFonte,
    ''' without any group level. Because a key has three parts, funEhCampoRegra, which needs upper
    ''' bound 2, recognises it.
    ''' </summary>
    Public Sub subCarregarRegras(ByVal parcNiveis As clsContainer, ByVal parContainerTodos As clsContainer)


        Dim lcContainer As New clsContainer  'instancia do objeto
        Dim lcContainerGrupoFonte As New clsContainer  'continer de grupos


        'Informar os GRUPOS
        lcContainer.LoadFieldsFromContainer(parContainerTodos)
        ' Works on a copy, so filtering and sorting here leave the caller's container unchanged.
        lcContainer.LoadFromContainer(parContainerTodos, "", False)

        lcContainerGrupoFonte.LoadFieldsFromContainer(parContainerTodos)
        lcContainerGrupoFonte.LoadFromContainer(parContainerTodos, "", False)

        lcContainer.FilterFields = "idClassificacao,idOrigem"
        lcContainer.Filter.FieldByName("idClassificacao").AsCurrency = "4"
        lcContainer.Filter.FieldByName("idOrigem").AsCurrency = enuOrigemFonte.enumTipoFonte
        lcContainer.FilterApply()
        lcContainerGrupoFonte.FilterFields = "idClassificacao,idOrigem"
        ' Keeps only rule-indicator rows of the fonte origin. This mirrors the SQL filter in
        ' subCarregaContainerNiveis, so it also holds when the caller passes a wider set.
        lcContainerGrupoFonte.Filter.FieldByName("idClassificacao").AsCurrency = enuFonteClassificacao.enuRegraIndicadores
        lcContainerGrupoFonte.Filter.FieldByName("idOrigem").AsCurrency = enuOrigemFonte.enumTipoFonte
        lcContainerGrupoFonte.FilterApply()
        ' The SQL orders by idGrupo first, so this re-sort makes the rule rows come out in cdFonte
        ' order alone.
        lcContainerGrupoFonte.OrderBy("cdFonte")

        lcContainerGrupoFonte.MoveFirst()
        Do Until lcContainerGrupoFonte.EOF

            parcNiveis.Insert()
            parcNiveis.LoadRecordFromContainer(lcContainerGrupoFonte)

            ' Example: with cdFonte 15 the key is "4.<numeric value of enuRegraIndicadores>.15".
            parcNiveis.FieldByName("Nivel").AsString = "4." & enuFonteClassificacao.enuRegraIndicadores & "." & lcContainerGrupoFonte.FieldByName("cdFonte").AsCurrency

            lcContainerGrupoFonte.MoveNext()
        Loop

        lcContainerGrupoFonte = Nothing

    End Sub


    ''' <summary>
    ''' Turns a flat list of fonte rows into group rows, each followed by its field rows, appended
    ''' to parcNiveis. A group row is one whose idClassificacao equals parClassificacaoGrupo. A
    ''' field row has parClassificacaoCampo and is attached to the group with the same idGrupo. Both
    ''' must also have idOrigem equal to parTipoOrigem. The enumTipoSistema origin takes a separate
    ''' flat path keyed by locSistema.
    ''' </summary>
    Public Sub subCarregaGruposCampos(ByVal parcNiveis As clsContainer, ByVal parContainerTodos As clsContainer, ByVal parClassificacaoGrupo As enuFonteClassificacao, ByVal parClassificacaoCampo As enuFonteClassificacao, ByVal parTipoOrigem As enuOrigemFonte)


        Dim lcContainerGrupoFonte As New clsContainer  'continer de grupos
        Dim lcContainerCampoFonte As New clsContainer  'container de campos
        Dim lcCampoChave As String = ""
        Dim lcCodigo As String = ""


        'Informar os GRUPOS
        lcContainerGrupoFonte.LoadFieldsFromContainer(parContainerTodos)
        ' Two independent copies of the same rows, so the group cursor and the field cursor can
        ' move separately inside the nested loops.
        lcContainerGrupoFonte.LoadFromContainer(parContainerTodos, "", False)
        lcContainerCampoFonte.LoadFieldsFromContainer(parContainerTodos)
        lcContainerCampoFonte.LoadFromContainer(parContainerTodos, "", False)

        'Trabalhando com origens
        If parTipoOrigem = enuOrigemFonte.enumTipoFonte Then
            ' Leading digit of every key built here: "1" for origin fontes and "2" for
            ' visualisation levels, matching the section headers. For enumTipoSistema it stays
            ' empty, but that branch does not use it.
            lcCodigo = "1"
        ElseIf parTipoOrigem = enuOrigemFonte.enumTipoNiveis Then
            lcCodigo = "2"
        End If

        'Carrega o sistema
        If parTipoOrigem = enuOrigemFonte.enumTipoSistema Then
            ' Sistema rows are chosen by the fixed values idClassificacao 0 and idOrigem 1 rather
            ' than by the parameters, and are listed flat with no field children.
            lcContainerGrupoFonte.FilterFields = "idClassificacao,idOrigem"
            lcContainerGrupoFonte.Filter.FieldByName("idClassificacao").AsCurrency = 0
            lcContainerGrupoFonte.Filter.FieldByName("idOrigem").AsCurrency = 1
            lcContainerGrupoFonte.OrderBy("cdFonte")
            lcContainerGrupoFonte.FilterApply()
            lcContainerGrupoFonte.MoveFirst()
            Do Until lcContainerGrupoFonte.EOF
                parcNiveis.Insert()
                parcNiveis.LoadRecordFromContainer(lcContainerGrupoFonte)
                ' The code is left-padded to four digits. Example: cdFonte 7 gives
                ' "<locSistema>.0007". Right keeps only the last four characters, so a code of
                ' five or more digits loses its leading digits (12345 gives "2345").
                lcCampoChave = locSistema & "." & Right("0000" & lcContainerGrupoFonte.FieldByName("cdFonte").AsCurrency, 4)
                parcNiveis.FieldByName("Nivel").AsString = lcCampoChave

                lcContainerGrupoFonte.MoveNext()
            Loop

            'Se nao for sistema, agente segue o padrao 
        Else

            ' Group rows keep the order they arrive in. From subCarregaContainerNiveis that is
            ' idGrupo then cdFonte, which sets the order of the groups in the tree.
            lcContainerGrupoFonte.FilterFields = "idClassificacao,idOrigem"
            lcContainerGrupoFonte.Filter.FieldByName("idClassificacao").AsCurrency = parClassificacaoGrupo
            lcContainerGrupoFonte.Filter.FieldByName("idOrigem").AsCurrency = parTipoOrigem
            lcContainerGrupoFonte.FilterApply()

            lcContainerCampoFonte.FilterFields = "idClassificacao,idOrigem"
            lcContainerCampoFonte.Filter.FieldByName("idClassificacao").AsCurrency = parClassificacaoCampo
            lcContainerCampoFonte.Filter.FieldByName("idOrigem").AsCurrency = parTipoOrigem
            lcContainerCampoFonte.FilterApply()
            ' Field rows are sorted by cdFonte, so the children listed under each group are in
            ' code order.
            lcContainerCampoFonte.OrderBy("cdFonte")

            lcContainerGrupoFonte.MoveFirst()
            Do Until lcContainerGrupoFonte.EOF

                parcNiveis.Insert()
                parcNiveis.LoadRecordFromContainer(lcContainerGrupoFonte)

                ' Example: origin type, a field classification whose value is 3, and idGrupo 5
                ' give "1.3.5". The field key uses the field classification, not the group one, so
                ' group and field keys share the same prefix.
                lcCampoChave = lcCodigo & "." & parClassificacaoCampo & "." & lcContainerGrupoFonte.FieldByName("idGrupo").AsCurrency
                parcNiveis.FieldByName("Nivel").AsString = lcCampoChave

                'passando pelos filhos desta receita
                lcContainerCampoFonte.MoveFirst()
                ' The whole field list is scanned again for every group, so a field whose idGrupo
                ' matches no group row is never added. A field is added once under each group row
                ' that has its idGrupo.
                Do Until lcContainerCampoFonte.EOF
                    If lcContainerCampoFonte.FieldByName("idGrupo").AsCurrency = _
                    lcContainerGrupoFonte.FieldByName("idGrupo").AsCurrency Then
                        parcNiveis.Insert()
                        parcNiveis.LoadRecordFromContainer(lcContainerCampoFonte)
                        parcNiveis.FieldByName("Nivel").AsString = lcCampoChave & "." & lcContainerCampoFonte.FieldByName("cdFonte").AsCurrency
                    End If

                    'proximo campo
                    lcContainerCampoFonte.MoveNext()
                Loop

                'Proximo grupo
                lcContainerGrupoFonte.MoveNext()
            Loop
        End If

        lcContainerGrupoFonte = Nothing
        lcContainerCampoFonte = Nothing


    End Sub
    ''' <summary>
    ''' Builds section "3" from PPAAnexoDestino rows. Rows with cdNivel 1 become groups keyed
    ''' "3.&lt;cdAnexo&gt;". Rows with cdNivel 2 become their children, keyed "3.&lt;group
    ''' cdAnexo&gt;.&lt;field cdAnexo&gt;". A child belongs to a group when both have the same
    ''' idClassificacao. Rows with any other cdNivel are not shown.
    ''' </summary>
    Public Sub subCarregarDestinos(ByVal parcNiveis As clsContainer, ByVal parContainerTodos As clsContainer)


        Dim lcContainerGrupoDestino As New clsContainer 'continer de grupos
        Dim lcContainerCampoDestino As New clsContainer   'container de campos
        Dim lcCampoChave As String = ""
        Dim lcCampoChaveNivel2 As String = ""

        'Informar os GRUPOS
        lcContainerGrupoDestino.LoadFieldsFromContainer(parContainerTodos)
        ' Separate copies give separate filters and cursors for groups and fields, and leave the
        ' caller's container as it was.
        lcContainerGrupoDestino.LoadFromContainer(parContainerTodos, "", False)
        lcContainerCampoDestino.LoadFieldsFromContainer(parContainerTodos)
        lcContainerCampoDestino.LoadFromContainer(parContainerTodos, "", False)


        lcContainerGrupoDestino.FilterFields = "cdNivel"
        lcContainerGrupoDestino.Filter.FieldByName("cdNivel").AsInteger = 1
        lcContainerGrupoDestino.FilterApply()
        lcContainerCampoDestino.FilterFields = "cdNivel"
        lcContainerCampoDestino.Filter.FieldByName("cdNivel").AsInteger = 2
        lcContainerCampoDestino.FilterApply()


        lcContainerGrupoDestino.MoveFirst()
        Do Until lcContainerGrupoDestino.EOF

            parcNiveis.Insert()
            parcNiveis.LoadRecordFromContainer(lcContainerGrupoDestino)
            ' Destino rows carry their text in dsAnexo. Copying it into dsFonte lets the tree show
            ' one description column for every section.
            parcNiveis.FieldByName("dsFonte").AsString = lcContainerGrupoDestino.FieldByName("dsAnexo").AsString

            ' Example: cdAnexo 8 gives the group key "3.8", which has two parts, as
            ' funEhGrupoDestino requires.
            lcCampoChave = "3." & lcContainerGrupoDestino.FieldByName("cdAnexo").AsCurrency

            parcNiveis.FieldByName("Nivel").AsString = lcCampoChave

            'passando por todos os campos desde destino
            lcContainerCampoDestino.MoveFirst()
            Do Until lcContainerCampoDestino.EOF
                ' Matching is by idClassificacao, not by an id of the group. If two level-1
                ' destinos share an idClassificacao, each of them lists the same children.
                If lcContainerCampoDestino.FieldByName("idClassificacao").AsCurrency = _
                    lcContainerGrupoDestino.FieldByName("idClassificacao").AsCurrency Then

                    parcNiveis.Insert()
                    parcNiveis.LoadRecordFromContainer(lcContainerCampoDestino)
                    parcNiveis.FieldByName("dsFonte").AsString = lcContainerCampoDestino.FieldByName("dsAnexo").AsString
                    ' Example: a child with cdAnexo 21 under "3.8" gets "3.8.21", which
                    ' funEhCampoDestino recognises by its upper bound 2.
                    lcCampoChaveNivel2 = lcCampoChave & "." & lcContainerCampoDestino.FieldByName("cdAnexo").AsCurrency
                    parcNiveis.FieldByName("Nivel").AsString = lcCampoChaveNivel2

                End If

                lcContainerCampoDestino.MoveNext()
            Loop

            lcContainerGrupoDestino.MoveNext()
        Loop

        lcContainerGrupoDestino = Nothing
        lcContainerCampoDestino = Nothing

    End Sub

    ''' <summary>
    ''' True for an origin group key such as "1.3.5": the first part is "1" and there are exactly
    ''' three parts. An empty string returns False before splitting.
    ''' </summary>
    Public Function funEhGrupoOrigem(ByVal parNivelFormatado As String) As Boolean

        Dim lcVetor
        funEhGrupoOrigem = False

        If parNivelFormatado = "" Then Exit Function

        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)

        ' VB And evaluates both sides here, but lcVetor always holds at least one element after
        ' Split6 on a non-empty string, so lcVetor(0) can be read.
        funEhGrupoOrigem = lcVetor(0) = "1" And UBound6(lcVetor, 1) = 2

    End Function

    ''' <summary>
    ''' Same three-part test as funEhGrupoOrigem, for section "2" keys such as "2.3.5".
    ''' </summary>
    Public Function funEhGrupoNivel(ByVal parNivelFormatado As String) As Boolean

        Dim lcVetor
        funEhGrupoNivel = False

        If parNivelFormatado = "" Then Exit Function
        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)


        funEhGrupoNivel = lcVetor(0) = "2" And UBound6(lcVetor, 1) = 2
    End Function
    ''' <summary>
    ''' True for a destino group key "3.&lt;cdAnexo&gt;": first part "3" and exactly one dot.
    ''' </summary>
    Public Function funEhGrupoDestino(ByVal parNivelFormatado As String) As Boolean

        Dim lcVetor
        funEhGrupoDestino = False

        If parNivelFormatado = "" Then Exit Function

        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)

        funEhGrupoDestino = lcVetor(0) = "3" And UBound6(lcVetor, 1) = 1
    End Function

    Public Function funEhCampoOrigem(ByVal parNivelFormatado As String) As Boolean
        Dim lcVetor
        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)

        funEhCampoOrigem = lcVetor(0) = "1" And UBound6(lcVetor, 1) = 3

    End Function

    ''' <summary>
    ''' Rule keys have no group level, so a rule row is the three-part key
    ''' "4.&lt;classification&gt;.&lt;cdFonte&gt;".
    ''' </summary>
    Public Function funEhCampoRegra(ByVal parNivelFormatado As String) As Boolean
        Dim lcVetor
        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)

        funEhCampoRegra = lcVetor(0) = "4" And UBound6(lcVetor, 1) = 2
    End Function

    ''' <summary>
    ''' True for destino child keys such as "3.8.21".
    ''' </summary>
    Public Function funEhCampoDestino(ByVal parNivelFormatado As String) As Boolean
        Dim lcVetor
        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)

        funEhCampoDestino = lcVetor(0) = "3" And UBound6(lcVetor, 1) = 2
    End Function

    ''' <summary>
    ''' True only for the exact key "1": the first character is "1" and the length is 1. So it
    ''' matches the origin header row and not any row below it.
    ''' </summary>
    Public Function funEhOrigem(ByVal parNivelFormatado As String) As Boolean

        funEhOrigem = Mid(parNivelFormatado, 1, 1) = "1" And Len6(parNivelFormatado) = 1

    End Function
    ''' <summary>
    ''' Exact comparison with the key set on the receita origin subsection, so child keys that begin
    ''' with it do not match.
    ''' </summary>
    Public Function funEhReceitaOrigem(ByVal parNivelFormatado As String) As Boolean
        funEhReceitaOrigem = parNivelFormatado = locOrigemReceita
    End Function
    Public Function funEhDespesaOrigem(ByVal parNivelFormatado As String) As Boolean
        funEhDespesaOrigem = parNivelFormatado = locOrigemDespesa
    End Function
    Public Function funEhContabilidadeOrigem(ByVal parNivelFormatado As String) As Boolean
        funEhContabilidadeOrigem = parNivelFormatado = locOrigemContabilidade
    End Function
    Public Function funEhRestosOrigem(ByVal parNivelFormatado As String) As Boolean
        funEhRestosOrigem = parNivelFormatado = locOrigemRestos
    End Function

    ''' <summary>
    ''' Matches only the destino header row "3".
    ''' </summary>
    Public Function funEhDestino(ByVal parNivelFormatado As String) As Boolean

        funEhDestino = Mid(parNivelFormatado, 1, 1) = "3" And Len6(parNivelFormatado) = 1

    End Function

    ''' <summary>
    ''' True when the first part equals 2 and the key has no dot. The comparison is with the number
    ''' 2, not the string "2".
    ''' </summary>
    Public Function funEhGrupoSistema(ByVal parNivelFormatado As String) As Boolean

        Dim lcVetor
        funEhGrupoSistema = False

        If parNivelFormatado = "" Then Exit Function
        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)


        funEhGrupoSistema = lcVetor(0) = 2 And UBound6(lcVetor, 1) = 0
    End Function

    ''' <summary>
    ''' True when the key has at least one dot and its first part is 3 or more, compared as a
    ''' number.
    ''' </summary>
    Public Function funEhCampoSistema(ByVal parNivelFormatado As String) As Boolean
        Dim lcVetor
        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)

        funEhCampoSistema = lcVetor(0) >= 3 And UBound6(lcVetor, 1) > 0
    End Function

    ''' <summary>
    ''' True only when the key is one character long and that character equals locSistema.
    ''' </summary>
    Public Function funEhSistema(ByVal parNivelFormatado As String) As Boolean
        funEhSistema = Mid(parNivelFormatado, 1, 1) = locSistema And Len6(parNivelFormatado) = 1
    End Function


    ''' <summary>
    ''' Matches only the section header "2" for visualisation levels.
    ''' </summary>
    Public Function funEhNivel(ByVal parNivelFormatado As String) As Boolean
        funEhNivel = Mid(parNivelFormatado, 1, 1) = "2" And Len6(parNivelFormatado) = 1
    End Function
    ''' <summary>
    ''' Exact comparison with the key set on the receita row of the visualisation section.
    ''' </summary>
    Public Function funEhReceitaNivel(ByVal parNivelFormatado As String) As Boolean
        funEhReceitaNivel = parNivelFormatado = locNiveisReceita
    End Function
    Public Function funEhDespesaNivel(ByVal parNivelFormatado As String) As Boolean
        funEhDespesaNivel = parNivelFormatado = locNiveisDespesa
    End Function
    Public Function funEhContabilidadeNivel(ByVal parNivelFormatado As String) As Boolean
        funEhContabilidadeNivel = parNivelFormatado = locNiveisContabilidade
    End Function

    Public Function funEhCampoNivel(ByVal parNivelFormatado As String) As Boolean

        Dim lcVetor
        lcVetor = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)

        funEhCampoNivel = lcVetor(0) = "2" And UBound6(lcVetor, 1) = 3
    End Function

    ''' <summary>
    ''' Adds the given amounts to the row matching the grupo, subgrupo and TipoLinha, or creates
    ''' that row when none exists. parContainerDados must already contain every field used below.
    ''' The scan covers all rows, so every matching row receives the amounts, not just the first.
    ''' Example: a row (1, 2, 0) holding ValorAtual 100, called with 50, ends at 150.
    ''' </summary>
    Public Sub subTotalizaGrupoSubGrupo(ByVal parCdGrupo As Int16, ByVal parCdSubGrupo As Int16, ByVal parValorAtual As Decimal, ByVal parValorAnterior As Decimal, ByVal parTipoLinha As Int16, ByVal parContainerDados As clsContainer, Optional ByVal parValorAtualTaxaMedia As Decimal = 0, Optional ByVal parValorAnteriorTaxaMedia As Decimal = 0)
        Dim lcAcumulou As Boolean = False

        ' Full scan from the first row. When the loop ends the cursor is at EOF, whether or not a
        ' row was updated.
        parContainerDados.MoveFirst()
        Do Until parContainerDados.EOF

            If parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo And _
            parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo And _
            parContainerDados.FieldByName("TipoLinha").AsInteger = parTipoLinha Then

                parContainerDados.FieldByName("ValorAtual").AsCurrency = parContainerDados.FieldByName("ValorAtual").AsCurrency + parValorAtual
                parContainerDados.FieldByName("ValorAnterior").AsCurrency = parContainerDados.FieldByName("ValorAnterior").AsCurrency + parValorAnterior
                ' The average-rate fields are written only when at least one rate amount is
                ' non-zero, so callers that never pass them do not need those fields to hold
                ' values.
                If parValorAtualTaxaMedia <> 0 OrElse parValorAnteriorTaxaMedia <> 0 Then
                    parContainerDados.FieldByName("ValorAtualTaxaMedia").AsCurrency = parContainerDados.FieldByName("ValorAtualTaxaMedia").AsCurrency + parValorAtualTaxaMedia
                    parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency = parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency + parValorAnteriorTaxaMedia
                End If
                lcAcumulou = True
            End If

            parContainerDados.MoveNext()
        Loop


        ' Runs only when no row matched. Repeated calls with the same key then add to the row
        ' created by the first call instead of inserting duplicates.
        If lcAcumulou = False Then
            parContainerDados.Insert()
            parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo
            parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo
            parContainerDados.FieldByName("TipoLinha").AsInteger = parTipoLinha
            parContainerDados.FieldByName("ValorAtual").AsCurrency = parValorAtual
            parContainerDados.FieldByName("ValorAnterior").AsCurrency = parValorAnterior
            If parValorAtualTaxaMedia <> 0 OrElse parValorAnteriorTaxaMedia <> 0 Then
                ' Added to the value the new row starts with, rather than assigned. The result
                ' therefore depends on what Insert puts in these fields.
                parContainerDados.FieldByName("ValorAtualTaxaMedia").AsCurrency = parContainerDados.FieldByName("ValorAtualTaxaMedia").AsCurrency + parValorAtualTaxaMedia
                parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency = parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency + parValorAnteriorTaxaMedia
            End If
        End If
    End Sub

End Module
