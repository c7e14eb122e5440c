' Imports an exported data package into the database: a ZIP holding `.expdad` XML table dumps and
' `.regx` rule files. It covers standardized entry sets (`PPAConjuntoLancamentoPadronizado`) and
' their items, accounting rules, and calls. Each function positions the table list on its table,
' extracts that table's file from the ZIP into the `glfArquivoOrigem` folder, loads it, and
' resolves foreign ids by matching protocol codes against rows already in the database. Problems
' are appended to `parTabMsgErro`, and the optional `parAtualizaInformacoes` receives progress
' updates. Rules and items look up set ids by protocol, so `funImportaCLP` must run before
' `funImportaRegra` for those lookups to find the sets.
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao


Public Module modExportaDados
    ''' <summary>
    ''' Imports the set headers first, then their items, rewriting every id to match the local
    ''' database. Returns False when the initial MAX query fails, or when any later lookup, delete
    ''' or insert fails. Failures of `LoadXML` only skip that section, so the function still returns
    ''' True.
    ''' </summary>
    Public Function funImportaCLP(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parNomeArquivoFisico As String, Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim glfCtDBOrigem As New clsContainerDB
        Dim glfCtDBDestino As New clsContainerDB
        Dim glfRsSQL As New RecordSetFinanceira
        Dim glfSQL As String
        Dim glfMantemId As Integer
        Dim glfNovoId As Integer
        Dim glfIdLancamento As Integer
        Dim glfChave As String
        Dim glfGravou As Boolean

        ' `COALESCE` turns an empty table into 0, so the first new set receives id 1.
        glfSQL = "Select COALESCE(MAX(idConjuntoLancamento),0) ultimoId from PPAConjuntoLancamentoPadronizado"
        glfChave = ""
        glfGravou = False
        funImportaCLP = False

        ' Runs before any lookup, receiving the physical file name; its outcome is not checked.
        subAtualizaCLP_Vigencia2015(parNomeArquivoFisico)

        glfRsSQL.setSQL(glfSQL)
        If glfRsSQL.Exec Then
            ' `glfMantemId` becomes the counter for new ids and is only increased when a protocol
            ' is not found.
            glfMantemId = glfRsSQL("ultimoId")
            glfRsSQL = Nothing
            ' `Locate` moves the table list onto this table's row, and every later `FieldByName`
            ' on `glfListaTabelas` reads from that row.
            glfListaTabelas.Locate("nmTabela", "PPAConjuntoLancamentoPadronizado")
            glfCtDBOrigem.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira))
            'Adicionando campo identificador do tipo
            glfCtDBOrigem.Data.AddField("Nivel", enuContainerDataType.enuString)
            glfCtDBOrigem.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.enuString)

            ' The return value of `Extrai` is ignored; a missing entry shows up as a failed
            ' `LoadXML`, which skips the whole header section.
            Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
            If glfCtDBOrigem.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad") Then
                glfCtDBOrigem.Data.MoveFirst()
                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfCtDBOrigem.Data.Count, "Atualizando CLP")
                End If
                While Not glfCtDBOrigem.Data.EOF
                    ' Rows with a parent protocol are keyed by the parent, so a parent and its
                    ' child rows share one `idConjuntoLancamento`. For example, a row with
                    ' `cdProtocoloIdentificacao` "B" and parent "A" gets the same id as row "A".
                    If Trim(glfCtDBOrigem("cdProtocoloIdentificacaoPai").AsString) = "" Then
                        glfChave = glfCtDBOrigem("cdProtocoloIdentificacao").AsString
                    Else
                        glfChave = glfCtDBOrigem("cdProtocoloIdentificacaoPai").AsString
                    End If

                    glfSQL = "SELECT idConjuntoLancamento FROM PPAConjuntoLancamentoPadronizado WHERE cdProtocoloIdentificacao = '" & Replace(glfChave, "'", "''") & "'"
                    glfRsSQL = New RecordsetFinanceira
                    glfRsSQL.setSQL(glfSQL)
                    If glfRsSQL.Exec Then
                        If glfRsSQL.EOF Then
                            ' Worked example: if the table max is 10, the first two unknown keys
                            ' get 11 and 12. The lookup reads only the database, not ids already
                            ' assigned in this loop.
                            glfMantemId = glfMantemId + 1
                            glfNovoId = glfMantemId
                        Else
                            glfNovoId = glfRsSQL("idConjuntoLancamento")
                        End If
                        glfRsSQL = Nothing

                        ' Replaces the id carried in the file with the local id, so the delete and
                        ' insert below use local numbering.
                        glfCtDBOrigem.Data.FieldByName("idConjuntoLancamento").AsInteger = glfNovoId

                        'Aumenta a barra de rolagem
                        If Not parAtualizaInformacoes Is Nothing Then
                            parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        End If

                        glfCtDBOrigem.Data.MoveNext()
                    Else : GoTo lblSaida
                    End If
                End While

                'Deleta vigencia existente e insere os novos registros no banco
                glfCtDBOrigem.Data.MoveFirst()
                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfCtDBOrigem.Data.Count, "Atualizando CLP - Vigência")
                End If
                While Not glfCtDBOrigem.Data.EOF
                    ' Removes any existing row with the same validity date and set id.
                    ' Re-importing therefore replaces rows instead of duplicating them; `SQLDate`
                    ' supplies the date already formatted for SQL.
                    glbSQL = "DELETE FROM PPAConjuntoLancamentoPadronizado WHERE dtVigencia = " & glfCtDBOrigem.Data.FieldByName("dtVigencia").SQLDate & _
                             " AND idConjuntoLancamento = " & CStr(glfCtDBOrigem.Data.FieldByName("idConjuntoLancamento").AsInteger)
                    ' `supCreateRecordset` executes the DELETE. On failure the function exits with
                    ' False, and rows deleted in earlier iterations stay deleted.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuConsulta, glbPlataforma) Then : GoTo lblSaida
                    End If
                    'Aumenta a barra de rolagem
                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    glfCtDBOrigem.Data.MoveNext()
                End While

                'Insere os novos registros no banco
                glfCtDBDestino.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira))
                ' A single insert pass copies all the loaded, re-numbered rows into the table. It
                ' runs only after every delete has succeeded.
                glfCtDBDestino.Servico = enumContainerDBServico.enuInsert
                glfCtDBDestino.Data.LoadFromContainer(glfCtDBOrigem.Data, "")
                If Not glfCtDBDestino.Executar Then : GoTo lblSaida
                End If

            End If


            'Trata os Lançamentos do Conjunto (PPAItensConjuntoLancamentoPadronizado)
            glfListaTabelas.Locate("nmTabela", "PPAItensConjuntoLancamentoPadronizado")
            ' Reset for this section, where True means at least one referenced `LCP` was missing
            ' and the item insert must be skipped.
            glfGravou = False

            ' A fresh destination container is needed because the previous one was bound to the
            ' header table. The origin container is re-initialized in place for the items table.
            glfCtDBDestino = New clsContainerDB
            glfCtDBOrigem.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira))
            ' Holds the protocol of the referenced standardized entry; it is resolved to
            ' `idLancamento` below.
            glfCtDBOrigem.Data.AddField("cdProtocoloIdentificacaoLCP", enuContainerDataType.enuString)

            Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
            If glfCtDBOrigem.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad") Then
                glfCtDBOrigem.Data.MoveFirst()
                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfCtDBOrigem.Data.Count, "Atualizando CLP - LCP")
                End If
                While Not glfCtDBOrigem.Data.EOF
                    ' Resolves the owning set by protocol against the headers inserted above.
                    glfSQL = "SELECT idConjuntoLancamento FROM PPAConjuntoLancamentoPadronizado WHERE cdProtocoloIdentificacao = '" & Replace(glfCtDBOrigem("cdProtocoloIdentificacao").AsString, "'", "''") & "'"
                    glfRsSQL = New RecordsetFinanceira
                    glfRsSQL.setSQL(glfSQL)
                    If glfRsSQL.Exec Then
                        glfNovoId = glfRsSQL("idConjuntoLancamento")
                        glfRsSQL = Nothing

                        ' Stays 0 when the entry protocol is not found in
                        ' `PPALancamentoPadronizado`.
                        glfIdLancamento = 0
                        glfSQL = "SELECT idLancamento FROM PPALancamentoPadronizado WHERE cdProtocoloIdentificacao = '" & Replace(glfCtDBOrigem("cdProtocoloIdentificacaoLCP").AsString, "'", "''") & "'"
                        glfRsSQL = New RecordsetFinanceira
                        glfRsSQL.setSQL(glfSQL)
                        If Not glfRsSQL.Exec Then : GoTo lblSaida
                        End If
                        If Not glfRsSQL.EOF Then
                            glfIdLancamento = glfRsSQL("idLancamento")
                        Else
                            ' Before exercise 2016, a missing entry is reported and blocks the
                            ' insert of the whole items table. From 2016 on, the row keeps
                            ' `idLancamento` 0 and is inserted.
                            If glbExercicio < 2016 Then
                                glfMsg = "LCP " & glfCtDBOrigem("cdProtocoloIdentificacaoLCP").AsString & " não cadastrado."
                                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunCLP, parTabMsgErro)
                                glfGravou = True
                            End If
                        End If
                        glfRsSQL = Nothing

                        ' Clears existing items for this set and set-validity date. Several file
                        ' rows with the same pair repeat this delete, which then finds nothing
                        ' more to remove. The delete runs even when `glfGravou` is already True.
                        glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & " WHERE idConjuntoLancamento = " & glfNovoId & " AND dtVigenciaConjunto = " & funSQLAjustaData(glfCtDBOrigem("dtVigenciaConjunto").AsDate)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuConsulta, glbPlataforma) Then : GoTo lblSaida
                        End If
                        glfCtDBOrigem.Data.FieldByName("idConjuntoLancamento").AsInteger = glfNovoId
                        glfCtDBOrigem.Data.FieldByName("idLancamento").AsInteger = glfIdLancamento

                        If Not parAtualizaInformacoes Is Nothing Then
                            parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        End If

                        glfCtDBOrigem.Data.MoveNext()
                    Else : GoTo lblSaida
                    End If
                End While

                ' When `glfGravou` is True, no item is inserted, but the deletions made in the
                ' loop above are not undone.
                If Not glfGravou Then
                    glfCtDBDestino.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira))
                    glfCtDBDestino.Servico = enumContainerDBServico.enuInsert
                    glfCtDBDestino.Data.LoadFromContainer(glfCtDBOrigem.Data, "")
                    If Not glfCtDBDestino.Executar Then : GoTo lblSaida
                    End If
                End If

            End If

            ' Also reached when either `LoadXML` failed; True here only means no query or write
            ' failed.
            funImportaCLP = True
            glfCtDBOrigem = Nothing
        End If

' Every `GoTo` lands here with the return value still False.
lblSaida:
    End Function

    ''' <summary>
    ''' Loads rule records to learn each rule's code and its set protocol. It imports the rule
    ''' definitions through `clsMotorRegras`, then writes the resolved local set id into each rule.
    ''' Returns False only when a lookup query or `MudaValorCampo` fails.
    ''' </summary>
    Public Function funImportaRegra(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim glfMotorRegras As New clsMotorRegras()
        Dim glfCtDB As New clsContainerDB
        Dim glfRsSQL As New RecordSetFinanceira
        Dim glfIdCLP As Integer
        Dim glfSQL As String

        glfSQL = ""
        funImportaRegra = False

        glfListaTabelas.Locate("nmTabela", "Regra")
        ' The `.regx` file is consumed by the rules engine, while the `.expdad` dump below only
        ' supplies the per-rule metadata.
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".regx", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".regx")

        glfCtDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira))
        'Adicionando campo identificador do tipo
        glfCtDB.Data.AddField("Nivel", enuContainerDataType.enuString)
        ' Carries the set protocol used to resolve `idConjuntoLancamento` for each rule.
        glfCtDB.Data.AddField("cdProtocoloIdentificacaoCLP", enuContainerDataType.enuString)
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        ' If the dump does not load, nothing is imported and the function still returns True.
        If glfCtDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad") Then
            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(glfCtDB.Data.Count, "Atualizando Regra de Contabilização")
            End If

            ' The engine works on the ODBC connection given here, which must be set before
            ' `ImportaRegra`.
            glfMotorRegras.BancoDados = glbDataBasePAODBC
            ' An engine failure is recorded in the error table, yet the function returns True, so
            ' the caller continues with the next step.
            If Not glfMotorRegras.ImportaRegra(glfArquivoOrigem & glfListaTabelas.FieldByName("nmTabela").AsString & ".regx") Then
                subAlimentaTabelaErro(glfMotorRegras.DescricaoErro, enuFuncionalidade.enuFunRegra, parTabMsgErro)
                funImportaRegra = True
                Exit Function
            End If

            glfCtDB.Data.MoveFirst()
            While Not glfCtDB.Data.EOF
                'A atualização do Id do conjunto de lançamento da Regra é feita na
                '  aplicação, ou seja, os registros é mantida no banco de dados
                '  com o id. de Conjunto de Lançamento devendo ele ser atualizado, neste momento.

                'Obtém o Id. do Conjunto de Lançamento do CLP a ser aplicado nesta regra
                glfIdCLP = 0
                ' Rules without a set protocol keep `glfIdCLP` 0.
                If glfCtDB("cdProtocoloIdentificacaoCLP").AsString <> "" Then
                    glfSQL = "SELECT idConjuntoLancamento FROM PPAConjuntoLancamentoPadronizado WHERE cdProtocoloIdentificacao = '" & Replace(glfCtDB("cdProtocoloIdentificacaoCLP").AsString, "'", "''") & "'"
                    glfRsSQL = New RecordsetFinanceira
                    glfRsSQL.setSQL(glfSQL)
                    ' Leaves with the False assigned at the start.
                    If Not glfRsSQL.Exec Then : Exit Function
                    End If
                    If glfRsSQL.EOF Then
                        ' A missing set is only reported before exercise 2016. In every year,
                        ' `glfIdCLP` remains 0 and is still written to the rule.
                        If glbExercicio < 2016 Then
                            glfMsg = "CLP " & glfCtDB("cdProtocoloIdentificacaoCLP").AsString & " não cadastrado."
                            subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunRegra, parTabMsgErro)
                        End If
                    Else : glfIdCLP = glfRsSQL("idConjuntoLancamento")
                    End If
                    glfRsSQL = Nothing
                End If

                'Atualiza valor do campo no motor de regras
                If Not glfMotorRegras.MudaValorCampo("idConjuntoLancamento", glfIdCLP, , glfCtDB("cdRegra").AsString) Then : GoTo lblSaida
                End If

                'Verifica se existe alguma regra fixa ativa na PPAFatoContabil 
                '  com a idEstorno = 0 que conflita com regras criadas pela entidade
                If glbExercicio >= 2016 Then
                    ' For exercise 2016 on, finds whether this rule is a fixed, active rule on a
                    ' non-reversal call that also has an active non-fixed rule. In that case both
                    ' standardized and entity-created rules would act on the same call.
                    glfSQL = ""
                    glfSQL = glfSQL & " SELECT F.nmGrupo as Grupo,  "
                    glfSQL = glfSQL & "        F.nmFatoContabil as Chamada,  "
                    glfSQL = glfSQL & "        R.cdRegra, "
                    glfSQL = glfSQL & "        R.nmRegra as Regra FROM Regra R  "
                    glfSQL = glfSQL & "    INNER JOIN PPAFatoContabil F ON R.nmChamada = F.nmFatoContabil "
                    ' The flag columns are compared with -1 for set and 0 for unset, matching VB's
                    ' numeric True and False.
                    glfSQL = glfSQL & " WHERE R.inFixa = -1 "
                    glfSQL = glfSQL & "   AND F.idEstorno = 0 "
                    glfSQL = glfSQL & "   AND R.inAtiva = -1 "
                    glfSQL = glfSQL & "   AND R.cdRegra = '" & Replace(glfCtDB("cdRegra").AsString, "'", "''") & "' "
                    ' The correlated subquery requires another rule on the same call and group
                    ' with `inFixa` 0 and `inAtiva` -1. The outer rule alone never satisfies it
                    ' because the outer rule has `inFixa` -1.
                    glfSQL = glfSQL & "   AND EXISTS (SELECT 1 FROM Regra X  "
                    glfSQL = glfSQL & "                INNER JOIN PPAFatoContabil Z ON X.nmChamada = Z.nmFatoContabil "
                    glfSQL = glfSQL & "                WHERE X.nmChamada = R.nmChamada "
                    glfSQL = glfSQL & "                  AND F.nmGrupo = Z.nmGrupo "
                    glfSQL = glfSQL & "                  AND F.nmFatoContabil = Z.nmFatoContabil "
                    glfSQL = glfSQL & "                  AND X.inFixa = 0 "
                    glfSQL = glfSQL & "                  AND Z.idEstorno = 0 "
                    glfSQL = glfSQL & "                  AND X.inAtiva = -1) "
                    glfSQL = glfSQL & "    ORDER BY F.nmGrupo, F.nmFatoContabil, R.nmRegra "
                    glfRsSQL = New RecordsetFinanceira
                    glfRsSQL.setSQL(glfSQL)
                    If Not glfRsSQL.Exec Then : Exit Function
                    End If
                    ' Only the first returned row is used for the message, since the query is
                    ' limited to a single `cdRegra`.
                    If Not glfRsSQL.EOF Then
                        glfMsg = "Foi incluída a Regra de Contabilização '" & glfRsSQL("Regra") & "' para a Chamada '" & glfRsSQL("Chamada") & "'. Como a base de dados já possui regras ativadas Criadas pela Entidade, é necessário verificar se elas devem permanecer ativadas ou receber manutenção, visando não gerar conflito com as regras de contabilização que são padronizadas pelo " & "Sistema Exemplo" & "."
                        ' The trailing 2 is passed to `subAlimentaTabelaErro`, unlike the other
                        ' calls in this module, which use its default.
                        subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunRegra, parTabMsgErro, 2)
                    End If
                    glfRsSQL = Nothing
                End If

                'Aumenta a barra de rolagem
                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subIncrementaProgressBarParcial()
                End If

                glfCtDB.Data.MoveNext()
            End While
        End If
        funImportaRegra = True
' The label sits after the True assignment, so jumping here returns False.
lblSaida:
        glfCtDB = Nothing
    End Function

    ''' <summary>
    ''' Hands the calls file to the rules engine and always returns True. The result of
    ''' `ImportaChamada` is not checked, and `parTabMsgErro` is not written.
    ''' </summary>
    Public Function funImportaChamada(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza) As Boolean
        Dim glfMotorRegras As New clsMotorRegras()

        glfListaTabelas.Locate("nmTabela", "Chamada")
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".regx", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".regx")

        ' The engine must have its ODBC connection set before the import call.
        glfMotorRegras.BancoDados = glbDataBasePAODBC
        glfMotorRegras.ImportaChamada(glfArquivoOrigem & glfListaTabelas.FieldByName("nmTabela").AsString & ".regx")


        Return True
    End Function

End Module
