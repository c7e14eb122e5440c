' Imports fonte-destinação and natureza tables from a zipped export and reconciles fonte
' relationship rows against local codes. Each loader function positions parListaTabelas on one
' table's row and sets up a clsContainerDB for update-or-insert with its ID and key columns. It
' then declares the columns, clears the rows, extracts that table's .expdad entry from the zip
' into parArquivoOrigem and loads it as XML. funCarregarDicionarioDEPARA builds the lookup
' dictionary that funAtualizaIDeData reads, and both use the same key format. The dictionary must
' therefore be filled before funProcessarDEPARAEAtualizarDados runs, or no ID is remapped. That
' routine decides for each relationship row whether it is kept with a remapped ID, expanded into
' one copy per application code, or queued in locExcluirIDs.
Imports SULibrary
Imports VBLibrary

Partial Public Module modExportaDados

    ''' <summary>
    ''' Works on the current row of parFonteDestinacaoRelacionamento.Data and reports only through
    ''' side effects. It may rewrite that row's ID and DATA_ALTERACAO, append expanded rows to
    ''' parFonteDestinacaoRelacionamentoCdAplicacao, or add IDs to locExcluirIDs. The caller owns
    ''' the list and deletes or skips the listed IDs.
    ''' </summary>
    Private Sub funProcessarDEPARAEAtualizarDados(ByVal parFonteDestinacaoRelacionamento As clsContainerDB, ByVal parFonteDestinacaoRelacionamentoCdAplicacao As clsContainer, ByVal parFonteDestinacaoPadraoDict As VB6Dictionary, ByRef locExcluirIDs As ArrayList)
        Dim objServico As New GARMETIX.Financeira.Aplicacao.DetalhamentoFonteSRV
        Dim locServico As New FonteRecursoServico
        Dim locDetalhamentoFonteDTO As DetalhamentoFonteDTO
        Dim locFonteRecursoDTO As New FonteRecursoDTO
        Dim locExisteRecurso As Boolean
        Dim locCodigoAplicacao As List(Of CodigoAplicacaoDTO)

        '--- Codigo para verificar se existe relacionamento da FonteXAplicação
        locServico.Inicializar()
        ' Val turns a non-numeric cdFonteRecurso into 0, so the lookup never fails on format. The
        ' DTO is filled in place by ObterFonteRecurso.
        locServico.ObterFonteRecurso(Val(parFonteDestinacaoRelacionamento.Data.FieldByName("cdFonteRecurso").AsString), locFonteRecursoDTO)
        ' A blank dsFonte after the lookup is taken to mean the fonte does not exist locally, and
        ' the row is queued for exclusion in the Else branch below.
        If Trim(locFonteRecursoDTO.dsFonte) <> "" Then
            ' The application code is checked only when glbidUtilizaAplicacao differs from
            ' Nothing. Otherwise the fonte alone decides.
            If glbidUtilizaAplicacao <> Nothing Then
                ' Aplicacoes
                locDetalhamentoFonteDTO = New DetalhamentoFonteDTO
                objServico.Inicializar()
                ' Fills locDetalhamentoFonteDTO for the row's cdAplicacao. nmAplicacao stays blank
                ' when no detail is found, and that blank value is tested below.
                objServico.ObterDetalhamento(Val(parFonteDestinacaoRelacionamento.Data.FieldByName("cdAplicacao").AsString), locDetalhamentoFonteDTO)
                ' The code "0" counts as existing without a lookup only when
                ' fugExisteDetalhamentoFonteZero returns False. When it returns True, "0" must be
                ' found like any other code.
                If Not fugExisteDetalhamentoFonteZero() AndAlso parFonteDestinacaoRelacionamento.Data.FieldByName("cdAplicacao").AsString = "0" Then
                    locExisteRecurso = True
                Else
                    locExisteRecurso = Trim(locDetalhamentoFonteDTO.nmAplicacao) <> ""
                    ' "-1" stands for every application code of the exercise. The source row's ID
                    ' is queued for exclusion and the row is fanned out into one copy per code.
                    If parFonteDestinacaoRelacionamento.Data.FieldByName("cdAplicacao").AsString = "-1" Then
                        locExcluirIDs.Add(parFonteDestinacaoRelacionamento.Data.FieldByName("ID").AsString)

                        ' Takes the cached application codes and keeps only those whose
                        ' dtAnoExercicio equals glbExercicio. If none match, no copies are made,
                        ' but the source row stays queued for exclusion.
                        locCodigoAplicacao = CacheCadastros.ObterListaCodigoAplicacao().Values.Where(Function(a) a.dtAnoExercicio = glbExercicio).ToList()

                        For Each locCodigoApp In locCodigoAplicacao
                            ' Each copy starts as a new record in the second container. It gets
                            ' all fields of the source row, and then only cdAplicacao is
                            ' overwritten with the formatted code.
                            parFonteDestinacaoRelacionamentoCdAplicacao.Insert()
                            parFonteDestinacaoRelacionamentoCdAplicacao.LoadRecordFromContainer(parFonteDestinacaoRelacionamento.Data)
                            parFonteDestinacaoRelacionamentoCdAplicacao.FieldByName("cdAplicacao").AsString = locCodigoApp.cdCodigoAplicacaoFormatado

                            ' Copies are remapped with their own key, so every copy looks up the
                            ' dictionary entry for its own cdAplicacao rather than "-1".
                            funAtualizaIDeData(parFonteDestinacaoRelacionamentoCdAplicacao, parFonteDestinacaoPadraoDict)
                        Next
                    End If
                End If
            Else
                locExisteRecurso = False
            End If
            ' The row is kept and remapped when applications are not in use, or when the code was
            ' found. Example: with applications in use and cdAplicacao "25", a blank nmAplicacao
            ' for code 25 sends the row's ID to locExcluirIDs.
            If glbidUtilizaAplicacao = Nothing OrElse (glbidUtilizaAplicacao <> Nothing AndAlso locExisteRecurso) Then

                funAtualizaIDeData(parFonteDestinacaoRelacionamento.Data, parFonteDestinacaoPadraoDict)
            Else
                locExcluirIDs.Add(parFonteDestinacaoRelacionamento.Data.FieldByName("ID").AsString)
            End If
        Else
            ' Reached when the fonte lookup returned a blank description.
            locExcluirIDs.Add(parFonteDestinacaoRelacionamento.Data.FieldByName("ID").AsString)
        End If
    End Sub

    ''' <summary>
    ''' Swaps the row's ID for the default ID registered for its fonte, or its fonte plus
    ''' application, and stamps the change time. It works on any clsContainer positioned on a
    ''' record, so both source rows and expanded copies go through it.
    ''' </summary>
    Private Sub funAtualizaIDeData(ByVal parFonteDestinacaoRelacionamento As clsContainer, ByVal parFonteDestinacaoPadraoDict As VB6Dictionary)
        Dim locFonteDestinacao As FonteDestinacaoNegocio
        Dim locKey As String

        ' Must build keys exactly as funCarregarDicionarioDEPARA does. Example: cdFonteRecurso
        ' "100" with cdAplicacao "1100" gives "100¿1100" when applications are in use, and plain
        ' "100" otherwise.
        locKey = parFonteDestinacaoRelacionamento.FieldByName("cdFonteRecurso").AsString
        If glbidUtilizaAplicacao <> Nothing Then
            locKey = locKey & "¿" & parFonteDestinacaoRelacionamento.FieldByName("cdAplicacao").AsString
        End If
        ' A key not found in the dictionary leaves the exported ID unchanged, so the row is
        ' written under its original ID.
        If parFonteDestinacaoPadraoDict.Exists(locKey) Then
            locFonteDestinacao = parFonteDestinacaoPadraoDict.Item(locKey)
            parFonteDestinacaoRelacionamento.FieldByName("ID").AsString = locFonteDestinacao.FonteDestinacao.IDPadrao
        End If
        ' DATA_ALTERACAO is set on every call, whether or not the ID was remapped.
        parFonteDestinacaoRelacionamento.FieldByName("DATA_ALTERACAO").AsDate = Now
    End Sub

    ''' <summary>
    ''' Fills the DE-PARA dictionary from the collection of FonteDestinacaoNegocio objects. The
    ''' entry values are the objects themselves, and funAtualizaIDeData reads
    ''' FonteDestinacao.IDPadrao from them.
    ''' </summary>
    Private Sub funCarregarDicionarioDEPARA(ByRef parFonteDestinacaoPadraoDict As VB6Dictionary, ByVal parFonteDestinacaoPadraoCollection As Collection)

        Dim locFonteDestinacao As FonteDestinacaoNegocio
        Dim locKey As String

        ' Each collection item is cast to FonteDestinacaoNegocio by the For Each. An item of
        ' another type raises an InvalidCastException here.
        For Each locFonteDestinacao In parFonteDestinacaoPadraoCollection
            'IDPadrao = Fonte de Recurso
            locKey = locFonteDestinacao.FonteRecurso.cdFonte
            If glbidUtilizaAplicacao <> Nothing Then
                ' Same separator and field order as funAtualizaIDeData. The fonte comes from
                ' FonteRecurso.cdFonte and the application from
                ' DetalhamentoFonteRecurso.cdAplicacao.
                locKey = locKey & "¿" & locFonteDestinacao.DetalhamentoFonteRecurso.cdAplicacao
            End If
            ' Two objects that produce the same key meet here, and how Add handles the second one
            ' is up to VB6Dictionary.
            parFonteDestinacaoPadraoDict.Add(locKey, locFonteDestinacao)
        Next
    End Sub

    ''' <summary>
    ''' Builds the container for the parent/child hierarchy table. When parImportaArquivo is False,
    ''' it returns the configured container with its columns and no rows, so callers can still use
    ''' its schema.
    ''' </summary>
    Private Function funImportaConfiguraCarregaFonteDestinacaoHierarquia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parNmArquivoZip As String, ByVal parImportaArquivo As Boolean) As clsContainerDB
        Dim locInfo As New clsContainerDB

        ' The FieldByName reads that follow use whatever row Locate leaves current. They depend on
        ' a row whose nmTabelaZip equals parNmArquivoZip.
        parListaTabelas.Locate("nmTabelaZip", parNmArquivoZip)
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        ' The comma-separated key columns are handed to the container along with the
        ' update-or-insert service. Here a parent and child pair identifies a row.
        locInfo.CamposChave = "ID_FONTEDESTINACAO_PAI,ID_FONTEDESTINACAO_FILHO"
        ' Data.Count is read before Inicializar and before the file is loaded. The flag therefore
        ' reflects only what the container holds at that moment, not the imported row count.
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        ' Unlike the other loaders here, ID and both reference columns are declared as integers.
        locInfo.Data.AddField("ID", enuContainerDataType.enuInteger)
        locInfo.Data.AddField("ID_FONTEDESTINACAO_PAI", enuContainerDataType.enuInteger)
        locInfo.Data.AddField("DSHASH", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_FONTEDESTINACAO_FILHO", enuContainerDataType.enuInteger)

        ' Clears any rows so the container holds only what LoadXML reads from the extracted file.
        locInfo.Data.DeleteAll()

        If parImportaArquivo Then
            ' The zip entry and the target file share one name. For example, with nmTabelaZip "X"
            ' and parArquivoOrigem "C:\tmp", the entry "X.expdad" is written to "C:\tmp\X.expdad"
            ' and read back on the next line.
            parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
            locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)
        End If

        Return locInfo
    End Function

    ''' <summary>
    ''' Loads the occurrence table, always reading the file. ID_FONTEDESTINACAO alone is the key, so
    ''' each fonte-destinação matches a single row. Every column, DATA_ALTERACAO included, is
    ''' declared as text.
    ''' </summary>
    Private Function funImportaConfiguraCarregaFonteDestinacaoOcorrencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parNmArquivoZip As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabelaZip", parNmArquivoZip)
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "ID_FONTEDESTINACAO"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("ATIVADA", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_ALTERACAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("TIPO", enuContainerDataType.enuString)
        locInfo.Data.AddField("DSHASH", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_FONTEDESTINACAO", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Loads the fonte-destinação table, always reading the file. A row is matched by CODIGO
    ''' together with its level, so the same code can exist on different levels.
    ''' </summary>
    Private Function funImportaConfiguraCarregaFonteDestinacao(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parNmArquivoZip As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabelaZip", parNmArquivoZip)
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "CODIGO,ID_FONTEDESTINACAO_NIVEL"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("CODIGO", enuContainerDataType.enuString)
        locInfo.Data.AddField("DSHASH", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_FONTEDESTINACAO_NIVEL", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Loads the level table, matching on the full level definition of description, number, mask
    ''' sizes and masks plus the vigência. GeraId is set here, as in the vigência, natureza and
    ''' relationship loaders, but not in the hierarchy, occurrence, fonte-destinação or origin
    ''' loaders.
    ''' </summary>
    Private Function funImportaConfiguraCarregaFonteDestinacaoNivel(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parNmArquivoZip As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabelaZip", parNmArquivoZip)
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "DESCRICAO,NUMERO_NIVEL,TAMANHO_MASCARA,MASCARA_NIVEL,MASCARA_ATE_NIVEL,ID_FONTEDESTINACAO_VIGENCIA"
        locInfo.GeraId = True
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("NUMERO_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("TAMANHO_MASCARA", enuContainerDataType.enuString)
        locInfo.Data.AddField("MASCARA_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("MASCARA_ATE_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_FONTEDESTINACAO_VIGENCIA", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Reads the SIGFIS natureza levels, with the same columns and keys as the SICONFI loader
    ''' below. This one locates its row and names its file by the fixed nmTabelaZip
    ''' "NATUREZA_NIVEL_SIGFIS".
    ''' </summary>
    Private Function funImportaConfiguraCarregaNaturezaSIGFISNivel(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabelaZip", "NATUREZA_NIVEL_SIGFIS")
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "DESCRICAO,NUMERO_NIVEL,TAMANHO_MASCARA,MASCARA_NIVEL,MASCARA_ATE_NIVEL,ID_NATUREZA_VIGENCIA"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.GeraId = True
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("NUMERO_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("TAMANHO_MASCARA", enuContainerDataType.enuString)
        locInfo.Data.AddField("MASCARA_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("MASCARA_ATE_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA_VIGENCIA", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Locates by nmTabela, not nmTabelaZip. The zip entry and extracted file are both named after
    ''' nmTabela, so the export must contain "NATUREZA_NIVEL.expdad".
    ''' </summary>
    Private Function funImportaConfiguraCarregaNaturezaSICONFINivel(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabela", "NATUREZA_NIVEL")
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "DESCRICAO,NUMERO_NIVEL,TAMANHO_MASCARA,MASCARA_NIVEL,MASCARA_ATE_NIVEL,ID_NATUREZA_VIGENCIA"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.GeraId = True
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("NUMERO_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("TAMANHO_MASCARA", enuContainerDataType.enuString)
        locInfo.Data.AddField("MASCARA_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("MASCARA_ATE_NIVEL", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA_VIGENCIA", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        ' Uses nmTabela for both names, consistent with the Locate above, unlike the SIGFIS
        ' loader.
        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Loads fonte-destinação vigência periods. A period is matched by its start date and origin,
    ''' so two periods of one origin differ only by DATA_INICIO_VIGENCIA. DATA_FINAL_VIGENCIA is
    ''' loaded but not part of the key.
    ''' </summary>
    Private Function funImportaConfiguraCarregaFonteDestinacaoVigencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parNmArquivoZip As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabelaZip", parNmArquivoZip)
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "DATA_INICIO_VIGENCIA,ID_FONTEDESTINACAO_ORIGEM"
        locInfo.GeraId = True
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_FONTEDESTINACAO_ORIGEM", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Same layout as the SICONFI vigência loader, but located and named through the fixed
    ''' nmTabelaZip "NATUREZA_VIGENCIA_SIGFIS".
    ''' </summary>
    Private Function funImportaConfiguraCarregaNaturezaSIGFISVigencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabelaZip", "NATUREZA_VIGENCIA_SIGFIS")
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "DATA_INICIO_VIGENCIA,ID_NATUREZA_TIPO_ORIGEM"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.GeraId = True
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA_TIPO_ORIGEM", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Located by nmTabela "NATUREZA_VIGENCIA". The .expdad file is named after nmTabela, as in the
    ''' SICONFI level loader.
    ''' </summary>
    Private Function funImportaConfiguraCarregaNaturezaSICONFIVigencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabela", "NATUREZA_VIGENCIA")
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "DATA_INICIO_VIGENCIA,ID_NATUREZA_TIPO_ORIGEM"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.GeraId = True
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA_TIPO_ORIGEM", enuContainerDataType.enuString)


        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Loads the origin table, where DESCRICAO alone is the key. Two origins with equal
    ''' descriptions are therefore matched as one row.
    ''' </summary>
    Private Function funImportaConfiguraCarregaFonteDestinacaoOrigem(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parNmArquivoZip As String) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabelaZip", parNmArquivoZip)
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        locInfo.CamposChave = "DESCRICAO"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("DESCRICAO", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

        Return locInfo
    End Function

    ''' <summary>
    ''' Builds the container for the natureza de despesa relationship. When parCarregaArquivo is
    ''' False, it returns the empty, configured container without touching the zip.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaNaturezaDespesaRelacionamento(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parCarregaArquivo As Boolean) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabela", "NATUREZA_DESPESA_RELACIONAMENTO")
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        ' Both vigência dates are part of the key together with BASE_ORIGEM. The same natureza
        ' pair over a different period or from another base is therefore a separate row.
        locInfo.CamposChave = "ID_NATUREZA,ID_NATUREZA_DESPESA_TORRAVO,BASE_ORIGEM,DATA_INICIO_VIGENCIA,DATA_FINAL_VIGENCIA"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.GeraId = True
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)
        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA_DESPESA_TORRAVO", enuContainerDataType.enuString)
        ' The date columns are declared as dates here, while the vigência loaders above keep them
        ' as text.
        locInfo.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuDateTime)
        locInfo.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuDateTime)
        locInfo.Data.AddField("DATA_ALTERACAO", enuContainerDataType.enuDateTime)
        locInfo.Data.AddField("BASE_ORIGEM", enuContainerDataType.enuString)
        locInfo.Data.AddField("CD_USUARIO", enuContainerDataType.enuString)
        locInfo.Data.AddField("Nivel", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        ' Extraction and loading use nmTabela for the file name, as in the other SICONFI loaders.
        If parCarregaArquivo Then
            parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
            locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)
        End If

        Return locInfo
    End Function

    ''' <summary>
    ''' Receita counterpart of the despesa relationship loader, with the same columns, key shape and
    ''' optional loading. It uses ID_NATUREZA_RECEITA_TORRAVO in place of the despesa column.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaNaturezaReceitaRelacionamento(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String, ByVal parCarregaArquivo As Boolean) As clsContainerDB
        Dim locInfo As New clsContainerDB

        parListaTabelas.Locate("nmTabela", "NATUREZA_RECEITA_RELACIONAMENTO")
        locInfo.Servico = enumContainerDBServico.enuUpdateInsert
        locInfo.CampoID = "ID"
        ' As in the despesa loader, validity dates and BASE_ORIGEM take part in matching, so
        ' periods are never merged.
        locInfo.CamposChave = "ID_NATUREZA,ID_NATUREZA_RECEITA_TORRAVO,BASE_ORIGEM,DATA_INICIO_VIGENCIA,DATA_FINAL_VIGENCIA"
        locInfo.UsaBarraProgresso = (locInfo.Data.Count > 5000)
        locInfo.GeraId = True
        locInfo.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger)

        locInfo.Data.AddField("ID", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA", enuContainerDataType.enuString)
        locInfo.Data.AddField("ID_NATUREZA_RECEITA_TORRAVO", enuContainerDataType.enuString)
        locInfo.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuDateTime)
        locInfo.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuDateTime)
        locInfo.Data.AddField("DATA_ALTERACAO", enuContainerDataType.enuDateTime)
        locInfo.Data.AddField("BASE_ORIGEM", enuContainerDataType.enuString)
        locInfo.Data.AddField("CD_USUARIO", enuContainerDataType.enuString)
        locInfo.Data.AddField("Nivel", enuContainerDataType.enuString)

        locInfo.Data.DeleteAll()

        ' When False, no file is extracted and the caller gets only the schema.
        If parCarregaArquivo Then
            parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
            locInfo.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)
        End If

        Return locInfo
    End Function

End Module
