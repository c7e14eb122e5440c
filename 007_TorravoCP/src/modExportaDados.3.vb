' Imports natureza de despesa records and their links to grupos de assunto from the .expdad files
' in an exported zip into the PPA database, mapping exported codes to local ids along the way.
' funImportaNaturezaDespesa extracts the occurrence and main tables, walks both in step, and
' writes each row through the module-level business objects. For each row flagged as a last TCE
' level, it converts the child natures of that code to entity origin. It then recalculates the
' next-id counters, runs the extra steps for exercises from 2016, and calls
' funImportaNaturezaDespesaGrupo, which imports the groups in one batch and then the
' nature-to-group links row by row. Both functions share the global recordset glbSnapShot, glbSQL
' and glfMsg, report problems into parTabMsgErro, and depend on Locate positioning glfListaTabelas
' before each table's name and database are read.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modExportaDados

    ''' <summary>
    ''' Returns True only when both passes and both numbering recalculations succeed; every failed
    ''' query or Executar leaves through Exit Function with the default False. When
    ''' parChamadaPelaOrigem is False, the table list is left positioned on
    ''' PPAPlanoContaFuncionamentoExc on success.
    ''' </summary>
    Public Function funImportaNaturezaDespesaGrupo(ByVal glfArquivoZip As clsZIP, _
            ByVal glfListaTabelas As clsContainer, _
            ByVal glfArquivoOrigem As String, _
            ByVal locCarregaNiveisDespesa As String, _
            ByRef parTabMsgErro() As typMsgErroAtualiza, _
            parChamadaPelaOrigem As Boolean, Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        Dim locRecord As New RecordSetFinanceira
        Dim locConteudoNaturezaDespesa As New clsContainerDB
        Dim locConteudoNaturezaDespesaNivel As New clsContainerDB
        Dim locConteudoNaturezaDespesaGruposDesp As clsContainerDB
        ' Running id counter seeded from the current MAX of each table; every row that has no
        ' existing match takes the next value, e.g. max 40 and two unmatched rows give 41 and 42.
        ' It is reseeded from PPANaturezaDespesaGruposDesp before the second pass.
        Dim locCodigoPadrao As Integer
        Dim locIdGrupoAssunto As Integer
        Dim locIDNaturezaDespesaGrupos As Integer
        Dim locIDNaturezaDespesaGruposDesp As Integer
        Dim locIDNaturezaDespesa As Integer

        'Busca o último Id utilizado
        Dim locSQL As String = "Select MAX(idNaturezaDespesaGrupos) ultimoId from PPANaturezaDespesaGrupos"
        locRecord.setSQL(locSQL, enuBancoFinanceira.enuPPA)
        If locRecord.Exec() Then
            locCodigoPadrao = locRecord.DBValue("ultimoId")
            ' Releasing the recordset here lets the later "If locRecord Is Nothing" checks build a
            ' fresh RecordSetFinanceira for each query.
            locRecord = Nothing
            ' Locate moves the current row of glfListaTabelas, so every FieldByName(nmTabela) and
            ' idDataBase read below refers to PPANaturezaDespesaGrupos until the next Locate.
            glfListaTabelas.Locate(enmTabelas.nmTabela, "PPANaturezaDespesaGrupos")
            locConteudoNaturezaDespesa.Inicializar(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString, _
                                     CType(glfListaTabelas.FieldByName(enmTabelas.idDataBase).AsInteger, enuBancoFinanceira), _
                                     TipoParametro.enuParamSomenteLeitura)
            ' The export carries the group by code rather than by local id, so this extra field
            ' receives cdGrupoAssunto from the XML, and the loop resolves idGrupoAssunto from it.
            locConteudoNaturezaDespesa.Data.AddField("cdGrupoAssunto", enuContainerDataType.enuCTdString)
            ' The zip entry is extracted to the origin folder under the same name, and that path
            ' is then given to LoadXML.
            glfArquivoZip.Extrai(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad")
            ' When the file does not load, the whole first pass and its batch insert are skipped,
            ' but the numbering recalculation and the second pass below still run.
            If locConteudoNaturezaDespesa.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", False) = True Then
                locConteudoNaturezaDespesa.Data.MoveFirst()
                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(locConteudoNaturezaDespesa.Data.Count, "Atualizando Natureza da Despesa - Grupos de Assunto (Parte 1)")
                End If
                Do While locConteudoNaturezaDespesa.Data.EOF = False
                    ' Each row's group code is resolved against PPAGrupoAssunto through the shared
                    ' glbSnapShot, which is closed right after reading so the next lookup can
                    ' reuse it.
                    glbSQL = "SELECT idGrupoAssunto FROM PPAGrupoAssunto WHERE cdGrupoAssunto = " & funSQLAjustaString(locConteudoNaturezaDespesa("cdGrupoAssunto").AsString)
                    If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuSnapshot, glbPlataforma) <> SUCESSO Then
                        Exit Function
                    End If
                    If glbSnapShot.EOF = False Then
                        locIdGrupoAssunto = glbSnapShot.Item("idGrupoAssunto").Value
                    Else
                        ' A missing group code is reported only for exercises before 2016; from
                        ' 2016 onward the row goes on without a message.
                        If glbExercicio < 2016 Then
                            glfMsg = "Grupo Assunto " & locConteudoNaturezaDespesa("cdGrupoAssunto").AsString & " não cadastrado."
                            Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 1)
                        End If
                    End If
                    glbSnapShot.Close()
                    ' An existing group is matched by change date, resolved group id and vigência,
                    ' so re-importing the same data reuses that id instead of allocating a new
                    ' one.
                    locSQL = "SELECT idNaturezaDespesaGrupos FROM PPANaturezaDespesaGrupos WHERE dtAlteracao = " & funSQLAjustaData(locConteudoNaturezaDespesa.Data.FieldByName("dtAlteracao").AsDate) & " AND idGrupoAssunto = " & locIdGrupoAssunto & " AND idNaturezaDespesaVigencia = " & locConteudoNaturezaDespesa("idNaturezaDespesaVigencia").AsInteger
                    If locRecord Is Nothing Then locRecord = New RecordSetFinanceira
                    locRecord.setSQL(locSQL, enuBancoFinanceira.enuPPA)
                    If locRecord.Exec() = False Then
                        Exit Function
                    End If
                    ' No match means a new row, which takes the next counter value; a match keeps
                    ' the stored id.
                    If locRecord.EOF = True Then
                        locCodigoPadrao = locCodigoPadrao + 1
                        locIDNaturezaDespesaGrupos = locCodigoPadrao
                    Else
                        locIDNaturezaDespesaGrupos = locRecord.DBValue("idNaturezaDespesaGrupos")
                    End If
                    locRecord = Nothing
                    ' The row with the chosen id is deleted first so the batch insert after the
                    ' loop does not collide with it; for a newly allocated id there is usually
                    ' nothing to delete.
                    glbSQL = "DELETE FROM PPANaturezaDespesaGrupos WHERE idNaturezaDespesaGrupos = " & locIDNaturezaDespesaGrupos
                    If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuSQLBuilder, glbPlataforma) <> SUCESSO Then
                        Exit Function
                    End If
                    ' The resolved ids are written back into the loaded container, which becomes
                    ' the source of the batch insert below.
                    locConteudoNaturezaDespesa.Data("idGrupoAssunto").AsInteger = locIdGrupoAssunto
                    locConteudoNaturezaDespesa.Data("idNaturezaDespesaGrupos").AsInteger = locIDNaturezaDespesaGrupos
                    ' Called with the row's inPadrao flag and the id assigned just above, so it
                    ' must come after that assignment; a False result aborts the import.
                    If funExcluiGruposPadrao(locConteudoNaturezaDespesa.Data.FieldByName("inPadrao").AsString, _
                                             locConteudoNaturezaDespesa.Data.FieldByName("idNaturezaDespesaGrupos").AsInteger, _
                                             enuTipoGrupoAssuntoPadrao.enuGrupoAssuntoPadraoGrupo) = False Then
                        Exit Function
                    End If
                    If parAtualizaInformacoes IsNot Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If
                    locConteudoNaturezaDespesa.Data.MoveNext()
                Loop
                ' A second container for the same table receives a copy of every processed row and
                ' inserts them in one Executar, after all deletes in the loop have run.
                locConteudoNaturezaDespesaNivel.Inicializar(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString, _
                                         CType(glfListaTabelas.FieldByName(enmTabelas.idDataBase).AsInteger, enuBancoFinanceira), _
                                         TipoParametro.enuParamSomenteLeitura)
                locConteudoNaturezaDespesaNivel.Servico = enumContainerDBServico.enuInsert
                locConteudoNaturezaDespesaNivel.Data.LoadFromContainer(locConteudoNaturezaDespesa.Data, "", False)
                If locConteudoNaturezaDespesaNivel.Executar() = False Then
                    Exit Function
                End If
            End If
            'Próximo passo - Tabela de Grupos de Assunto
            If fugRecalculaProximaNumeracao(enumProximaNumeracao.ProximoIdNaturezaDespesaGrupos, glbDataBasePAODBC, 0, -1) Then
                glfListaTabelas.Locate(enmTabelas.nmTabela, "PPANaturezaDespesaGruposDesp")
                ' The counter is reseeded from the links table, since its ids are allocated
                ' separately from the group ids.
                locSQL = "Select MAX(idNaturezaDespesaGruposDesp) ultimoId from PPANaturezaDespesaGruposDesp"
                If locRecord Is Nothing Then locRecord = New RecordSetFinanceira
                locRecord.setSQL(locSQL, enuBancoFinanceira.enuPPA)
                If locRecord.Exec() Then
                    locCodigoPadrao = locRecord.DBValue("ultimoId")
                    locRecord = Nothing

                    locConteudoNaturezaDespesaGruposDesp = New clsContainerDB
                    locConteudoNaturezaDespesaGruposDesp.Inicializar(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString,
                                                                          CType(glfListaTabelas.FieldByName(enmTabelas.idDataBase).AsInteger, enuBancoFinanceira),
                                                                          TipoParametro.enuParamSomenteLeitura)
                    ' The export identifies each link by nature code, group code and change date;
                    ' these fields hold them so the local ids can be resolved.
                    locConteudoNaturezaDespesaGruposDesp.Data.AddField("cdNaturezaDespesa", enuContainerDataType.enuCTdString)
                    locConteudoNaturezaDespesaGruposDesp.Data.AddField("cdGrupoAssunto", enuContainerDataType.enuCTdString)
                    locConteudoNaturezaDespesaGruposDesp.Data.AddField("dtAlteracao", enuContainerDataType.enuCTdDate)
                    glfArquivoZip.Extrai(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad")
                    If locConteudoNaturezaDespesaGruposDesp.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", False) = True Then
                        locConteudoNaturezaDespesaGruposDesp.Data.MoveFirst()
                        If parAtualizaInformacoes IsNot Nothing Then
                            parAtualizaInformacoes.subSetMaxProgressBarParcial(locConteudoNaturezaDespesaGruposDesp.Data.Count, "Atualizando Natureza da Despesa - Grupos de Assunto (Parte 2)")
                        End If
                        ' The insert container is built once with enuSomenteInsert and a composite
                        ' key, then filled and executed one row at a time inside the loop.
                        locConteudoNaturezaDespesaNivel = New clsContainerDB
                        locConteudoNaturezaDespesaNivel.Inicializar(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString, _
                                                 CType(glfListaTabelas.FieldByName(enmTabelas.idDataBase).AsInteger, enuBancoFinanceira), _
                                                 TipoParametro.enuParamSomenteLeitura)
                        locConteudoNaturezaDespesaNivel.Servico = enumContainerDBServico.enuSomenteInsert
                        locConteudoNaturezaDespesaNivel.CamposChave = "idNaturezaDespesa,idNaturezaDespesaGrupos"
                        Do While locConteudoNaturezaDespesaGruposDesp.Data.EOF = False
                            ' A code whose length differs from glbMascaraDespesa is reformatted
                            ' with fugAjustaMascaraNaturezaDespesa before lookup, so it can match
                            ' codes stored in the local mask format.
                            If Len(glbMascaraDespesa) <> Len(locConteudoNaturezaDespesaGruposDesp("cdNaturezaDespesa").AsString) Then
                                locConteudoNaturezaDespesaGruposDesp("cdNaturezaDespesa").AsString = fugAjustaMascaraNaturezaDespesa(locConteudoNaturezaDespesaGruposDesp.Data.FieldByName("cdNaturezaDespesa").AsString)
                            End If
                            glbSQL = "SELECT idNaturezaDespesa FROM PPANaturezaDespesa WHERE cdNaturezaDespesa = " & funSQLAjustaString(locConteudoNaturezaDespesaGruposDesp("cdNaturezaDespesa").AsString)
                            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuSnapshot, glbPlataforma) <> SUCESSO Then
                                Exit Function
                            End If
                            If glbSnapShot.EOF = False Then
                                locIDNaturezaDespesa = glbSnapShot.Item("idNaturezaDespesa").Value
                            Else
                                ' As with groups, a missing nature code is reported only for
                                ' exercises before 2016.
                                If glbExercicio < 2016 Then
                                    glfMsg = "Natureza da Despesa " & locConteudoNaturezaDespesaGruposDesp.Data("cdNaturezaDespesa").AsString & " não cadastrada."
                                    Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 1)
                                End If
                            End If
                            glbSnapShot.Close()
                            glbSQL = "SELECT idGrupoAssunto FROM PPAGrupoAssunto WHERE cdGrupoAssunto = " & funSQLAjustaString(locConteudoNaturezaDespesaGruposDesp("cdGrupoAssunto").AsString)
                            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuSnapshot, glbPlataforma) <> SUCESSO Then
                                Exit Function
                            End If
                            If glbSnapShot.EOF = False Then
                                locIdGrupoAssunto = glbSnapShot.Item("idGrupoAssunto").Value
                            Else
                                If glbExercicio < 2016 Then
                                    glfMsg = "Grupo Assunto " & locConteudoNaturezaDespesaGruposDesp("cdGrupoAssunto").AsString & " não cadastrado."
                                    Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 1)
                                End If
                            End If
                            glbSnapShot.Close()
                            ' The group row is found by the same three columns the first pass used
                            ' to match or create it.
                            glbSQL = "SELECT idNaturezaDespesaGrupos FROM PPANaturezaDespesaGrupos WHERE dtAlteracao = " & funSQLAjustaData(locConteudoNaturezaDespesaGruposDesp("dtAlteracao").AsDate) & " AND idGrupoAssunto = " & locIdGrupoAssunto & " AND idNaturezaDespesaVigencia = " & locConteudoNaturezaDespesa("idNaturezaDespesaVigencia").AsInteger
                            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuSnapshot, glbPlataforma) <> SUCESSO Then
                                Exit Function
                            End If
                            ' Unlike the code lookups above, a missing group row is always
                            ' reported, whatever the exercise.
                            If glbSnapShot.EOF = False Then
                                locIDNaturezaDespesaGrupos = glbSnapShot.Item("idNaturezaDespesaGrupos").Value
                            Else
                                glfMsg = "PPANaturezaDespesaGrupos " & locIdGrupoAssunto & " não cadastrado."
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 1)
                            End If
                            glbSnapShot.Close()
                            ' An existing link for the same group and nature keeps its id;
                            ' otherwise the next counter value is used.
                            locSQL = "SELECT idNaturezaDespesaGruposDesp FROM PPANaturezaDespesaGruposDesp WHERE idNaturezaDespesaGrupos = " & locIDNaturezaDespesaGrupos & " AND idNaturezaDespesa = " & locIDNaturezaDespesa
                            If locRecord Is Nothing Then locRecord = New RecordSetFinanceira
                            locRecord.setSQL(locSQL, enuBancoFinanceira.enuPPA)
                            If locRecord.Exec() = False Then
                                Exit Function
                            End If
                            If locRecord.EOF = True Then
                                locCodigoPadrao = locCodigoPadrao + 1
                                locIDNaturezaDespesaGruposDesp = locCodigoPadrao
                            Else
                                locIDNaturezaDespesaGruposDesp = locRecord.DBValue("idNaturezaDespesaGruposDesp")
                            End If
                            locRecord = Nothing
                            ' The resolved ids overwrite the loaded row, which is then copied into
                            ' the insert container.
                            locConteudoNaturezaDespesaGruposDesp.Data("idNaturezaDespesa").AsInteger = locIDNaturezaDespesa
                            locConteudoNaturezaDespesaGruposDesp.Data("idNaturezaDespesaGrupos").AsInteger = locIDNaturezaDespesaGrupos
                            locConteudoNaturezaDespesaGruposDesp.Data("idNaturezaDespesaGruposDesp").AsInteger = locIDNaturezaDespesaGruposDesp

                            If parAtualizaInformacoes IsNot Nothing Then
                                parAtualizaInformacoes.subIncrementaProgressBarParcial()
                            End If

                            ' Only the current row is copied, so each Executar inserts a single
                            ' link; any failure returns False, and earlier links stay inserted.
                            locConteudoNaturezaDespesaNivel.Data.LoadRecordFromContainer(locConteudoNaturezaDespesaGruposDesp.Data)
                            If locConteudoNaturezaDespesaNivel.Executar() = False Then
                                Exit Function
                            End If
                            locConteudoNaturezaDespesaGruposDesp.Data.MoveNext()
                        Loop
                    End If
                    ' The links counter is recalculated before the children of the groups are
                    ' added from the same links container.
                    If fugRecalculaProximaNumeracao(enumProximaNumeracao.ProximoIdNaturezaDespesaGruposDesp, glbDataBasePAODBC, 0, -1) Then
                        subAdicionaFilhosGrupoAssunto(locConteudoNaturezaDespesaGruposDesp, enuTipoGruposAssunto.enuTGANaturezaDespesa, glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString, Nothing, parAtualizaInformacoes)

                        ' When the function is called from funImportaNaturezaDespesa, this
                        ' argument is True and the table list stays where it is.
                        If parChamadaPelaOrigem = False Then
                            glfListaTabelas.Locate(enmTabelas.nmTabela, "PPAPlanoContaFuncionamentoExc")
                        End If

                        ' The only place where the result becomes True.
                        funImportaNaturezaDespesaGrupo = True
                        locRecord = Nothing
                        locConteudoNaturezaDespesaGruposDesp = Nothing
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns True after the natures, the steps for 2016 onward and the group import all succeed,
    ''' or straight away when the main table has no rows. Query failures jump to the cleanup label
    ''' and return False, while runtime errors are raised again to the caller with a prefixed
    ''' message.
    ''' </summary>
    Public Function funImportaNaturezaDespesa(ByVal glfArquivoZip As clsZIP, _
            ByVal glfListaTabelas As clsContainer, _
            ByVal glfArquivoOrigem As String, _
            ByVal locCarregaNiveisDespesa As String, _
            ByRef parTabMsgErro() As typMsgErroAtualiza, _
            Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim locRecord As New RecordSetFinanceira
        Dim locConteudoNaturezaDespesa As New clsContainerDB
        Dim locConteudoNaturezaDespesaOcorrencia As New clsContainerDB
        ' glfUltimo and locSequencial both start at the current MAX(idNaturezaDespesa) and are
        ' passed to funCarregaRegistroNaturezaDespesa; glfUltimo is then used as the nature id of
        ' the description update before 2016.
        Dim glfUltimo As Integer
        Dim locDtAlteracao As Date
        Dim locSQL As String = ""
        Dim locExclusao As Boolean = False
        Dim locSequencial As Integer
        ' Neither locExistiaDespesa nor locDtAlteracao is assigned elsewhere in this function, so
        ' the values tested below come from the funAtualizaDespesa call.
        Dim locExistiaDespesa As Boolean

        ' Every runtime error from here to the end goes to the handler, which raises it again with
        ' the import message added in front.
        On Error GoTo funImportaNaturezaDespesaErro

        ' These module-level objects exist only for the duration of this call; they are created
        ' here and set to Nothing in the cleanup block.
        glfNaturezaDespesaBD = New clsObjBancoDados
        glfNaturezaDespesaNegocio = New clsNaturezaDespesa
        ' The occurrence business object is set to update its data before the persistence object
        ' is initialized with it.
        glfNaturezaDespesaNegocio.OcorrenciaObjNegocio.AtualizaDados = True
        glfNaturezaDespesaBD.Inicializar(glfNaturezaDespesaNegocio, enuBancoFinanceira.enuPPA)

        glfVigenciaBD = New clsObjBancoDados
        glfVigenciaNaturezaDespesaNegocio = New clsNaturezaDespVigencia
        glfVigenciaBD.Inicializar(glfVigenciaNaturezaDespesaNegocio, enuBancoFinanceira.enuPPA)

        ' The occurrence table is loaded first, with three extra fields from the export, including
        ' the idUltimoNivelTCEBaseOrigem flag that triggers the child conversion.
        glfListaTabelas.Locate(enmTabelas.nmTabela, "PPANaturezaDespesaOcorrencia")
        locConteudoNaturezaDespesaOcorrencia.Inicializar(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString, _
                                                         CType(glfListaTabelas.FieldByName(enmTabelas.idDataBase).AsInteger, enuBancoFinanceira), _
                                                         TipoParametro.enuParamSomenteLeitura)
        locConteudoNaturezaDespesaOcorrencia.Data.AddField("cdNaturezaDespesa", enuContainerDataType.enuCTdString)
        locConteudoNaturezaDespesaOcorrencia.Data.AddField("Nivel", enuContainerDataType.enuCTdInt32)
        locConteudoNaturezaDespesaOcorrencia.Data.AddField("idUltimoNivelTCEBaseOrigem", enuContainerDataType.enuCTdString)
        ' DeleteAll empties the container before the XML load, so only rows from the file are
        ' walked.
        locConteudoNaturezaDespesaOcorrencia.Data.DeleteAll()

        glfArquivoZip.Extrai(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad")
        locConteudoNaturezaDespesaOcorrencia.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", False)

        ' The main table is loaded into a separate container; its rows are walked in step with the
        ' occurrence rows, one occurrence row per nature row.
        glfListaTabelas.Locate(enmTabelas.nmTabela, "PPANaturezaDespesa")
        locConteudoNaturezaDespesa.Inicializar(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString, _
                                                         CType(glfListaTabelas.FieldByName(enmTabelas.idDataBase).AsInteger, enuBancoFinanceira), _
                                                         TipoParametro.enuParamSomenteLeitura)
        locConteudoNaturezaDespesa.Data.DeleteAll()

        glfArquivoZip.Extrai(glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad")
        locConteudoNaturezaDespesa.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName(enmTabelas.nmTabela).AsString & ".expdad", False)

        ' When the MAX query fails, nothing has been written yet and the function returns False.
        locSQL = "Select MAX(idNaturezaDespesa) ultimoId from PPANaturezaDespesa"
        locRecord.setSQL(locSQL, enuBancoFinanceira.enuPPA)
        If locRecord.Exec() = False Then
            GoTo funImportaNaturezaDespesaFim
        End If
        locSequencial = locRecord.DBValue("ultimoId")
        glfUltimo = locRecord.DBValue("ultimoId")
        locRecord = Nothing

        Call subInicializaListaDespesa()

        locConteudoNaturezaDespesa.Data.MoveFirst()

        locConteudoNaturezaDespesaOcorrencia.Data.MoveFirst()

        ' Reused for each flagged row; after a successful load it is set to Nothing, and the check
        ' before the next load creates it again.
        Dim lSqlNaturezasFilhas As New clsContainer

        Dim lErro As String = ""

        ' An empty main table skips the loop, the recalculations and the group import, and the
        ' function still returns True.
        If locConteudoNaturezaDespesa.Data.EOF = False Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(locConteudoNaturezaDespesa.Data.Count, "Atualizando Natureza da Despesa")
            End If

            Do While locConteudoNaturezaDespesa.Data.EOF = False
                ' Rows with an empty code are not saved, but progress, the child conversion check
                ' and the cursor advance still run for them.
                If locConteudoNaturezaDespesa("cdNaturezaDespesa").AsString <> "" Then
                    If Len(glbMascaraDespesa) <> Len(locConteudoNaturezaDespesa("cdNaturezaDespesa").AsString) Then
                        locConteudoNaturezaDespesa("cdNaturezaDespesa").AsString = fugAjustaMascaraNaturezaDespesa(locConteudoNaturezaDespesa("cdNaturezaDespesa").AsString)
                    End If
                    ' A False result from funAtualizaDespesa skips the write for this row; True
                    ' leads to funCarregaRegistroNaturezaDespesa, and a False result from that
                    ' jumps to the error handler.
                    If funAtualizaDespesa(locConteudoNaturezaDespesa, locConteudoNaturezaDespesaOcorrencia, locExistiaDespesa, locDtAlteracao) = True Then
                        If funCarregaRegistroNaturezaDespesa(glfUltimo, locConteudoNaturezaDespesa, locConteudoNaturezaDespesaOcorrencia, locSequencial, locExclusao) = False Then
                            GoTo funImportaNaturezaDespesaErro
                        End If
                        ' Before 2016, a nature that already existed only has the descriptions of
                        ' its occurrence for that change date updated by direct SQL; any other
                        ' case goes through a full Grava.
                        If locExistiaDespesa = True And glbExercicio < 2016 Then
                            locSQL = "UPDATE PPANaturezaDespesaOcorrencia "
                            locSQL = locSQL & " SET dsNaturezaDespesa = " & funSQLAjustaString(locConteudoNaturezaDespesaOcorrencia.Data.FieldByName("dsNaturezaDespesa").AsString)
                            locSQL = locSQL & "   , dsDetalhadaNaturezaDespesa = " & funSQLAjustaString(locConteudoNaturezaDespesaOcorrencia.Data.FieldByName("dsDetalhadaNaturezaDespesa").AsString)
                            locSQL = locSQL & " WHERE idNaturezaDespesa = " & glfUltimo & " AND dtAlteracao = " & funSQLAjustaData(locDtAlteracao)
                            If supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuSQLBuilder, glbPlataforma) <> SUCESSO Then
                                GoTo funImportaNaturezaDespesaFim
                            End If
                        Else
                            ' glfMsg is cleared so that the message logged comes only from this
                            ' Grava; failure is logged with level 1 and success with level 2.
                            glfMsg = ""
                            If glfNaturezaDespesaBD.Grava(locExclusao, glfMsg) = False Then
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 1)
                            Else
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 2)
                            End If
                            ' Same reset as for the child natures below: each container ends up
                            ' with one empty record, ready for the next row.
                            glfNaturezaDespesaBD.Dados.Delete()
                            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.Delete()
                            glfNaturezaDespesaBD.Dados.Insert()
                            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.Insert()
                        End If
                    End If
                End If
                ' Without a progress object, sugProcessaEventos is called once per row instead.
                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subIncrementaProgressBarParcial()
                Else
                    Call sugProcessaEventos()
                End If
                ' An "S" in idUltimoNivelTCEBaseOrigem on the matching occurrence row triggers the
                ' conversion of that code's descendants.
                If locConteudoNaturezaDespesaOcorrencia.Data.FieldByName("idUltimoNivelTCEBaseOrigem").AsString = "S" Then
                    If Len(glbMascaraDespesa) <> Len(locConteudoNaturezaDespesaOcorrencia("cdNaturezaDespesa").AsString) Then
                        locConteudoNaturezaDespesaOcorrencia("cdNaturezaDespesa").AsString = fugAjustaMascaraNaturezaDespesa(locConteudoNaturezaDespesaOcorrencia.Data.FieldByName("cdNaturezaDespesa").AsString)
                    End If
                    ' Selects the natures and occurrences of the current exercise year that sit
                    ' below the flagged code in the hierarchy, excluding the code itself, whose
                    ' origin in the view is not 0. The tables are qualified with glbPrefixoPPA,
                    ' and the query runs on the movement connection.
                    locSQL = ""
                    locSQL = locSQL & " SELECT ND.* "
                    locSQL = locSQL & "        ,NDO.* "
                    locSQL = locSQL & "   FROM   " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND "
                    locSQL = locSQL & "        , " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOCorrencia NDO "
                    locSQL = locSQL & " WHERE ND.idNaturezaDespesa = NDO.idNaturezaDespesa AND YEAR(NDO.dtAlteracao) = " & glbExercicio
                    locSQL = locSQL & "     AND EXISTS ( "
                    locSQL = locSQL & "         SELECT 1 "
                    locSQL = locSQL & "         FROM  " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa A "
                    locSQL = locSQL & "         INNER JOIN DATAVIEW_NATUREZA_DESPESA B ON A.idNaturezaDespesa = B.idNaturezaDespesa "
                    locSQL = locSQL & "         WHERE A.idNaturezaDespesaPai = ( "
                    locSQL = locSQL & "                 SELECT X.idNaturezaDespesa "
                    locSQL = locSQL & "                 FROM DATAVIEW_NATUREZA_DESPESA X "
                    locSQL = locSQL & "                 WHERE X.cdNaturezaDespesa = " & funSQLAjustaString(locConteudoNaturezaDespesaOcorrencia("cdNaturezaDespesa").AsString) & " "
                    locSQL = locSQL & "                 ) "
                    locSQL = locSQL & "             AND A.idNaturezaDespesa <> ( "
                    locSQL = locSQL & "                 SELECT X.idNaturezaDespesa "
                    locSQL = locSQL & "                 FROM DATAVIEW_NATUREZA_DESPESA X "
                    locSQL = locSQL & "                 WHERE X.cdNaturezaDespesa = " & funSQLAjustaString(locConteudoNaturezaDespesaOcorrencia("cdNaturezaDespesa").AsString) & " "
                    locSQL = locSQL & "                 ) "
                    locSQL = locSQL & "             AND B.idOrigemNatureza <> 0 "
                    locSQL = locSQL & "             AND B.idNaturezaDespesaOcorrencia = NDO.idNaturezaDespesaOcorrencia "
                    locSQL = locSQL & "             AND A.idNaturezaDespesa = ND.idNaturezaDespesa "
                    locSQL = locSQL & "         ) "

                    If lSqlNaturezasFilhas Is Nothing Then lSqlNaturezasFilhas = New clsContainer
                    ' A failed load ends the whole import with False, leaving the rows already
                    ' saved in place.
                    If (lSqlNaturezasFilhas.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) = True) Then

                        Do While Not lSqlNaturezasFilhas.EOF

                            glfNaturezaDespesaBD.Dados.LoadRecordFromContainer(lSqlNaturezasFilhas)
                            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.LoadRecordFromContainer(lSqlNaturezasFilhas)
                            ' Each child is saved with its origin forced to the entity value, and
                            ' the outcome is logged as level 2 on success or level 1 with lErro
                            ' appended on failure.
                            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idOrigemNatureza").AsInteger = CInt(enuTipoOrigemNatureza.enuTONEntidade)

                            If (glfNaturezaDespesaBD.Grava(False, lErro) = True) Then
                                subAlimentaTabelaErro("A Natureza de Despesa (" & lSqlNaturezasFilhas.FieldByName("cdNaturezaDespesa").AsString & ") foi convertida para uma origem Criada pela Entidade.", enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 2)
                            Else
                                subAlimentaTabelaErro("Não foi possível converter a Natureza de Despesa (" & lSqlNaturezasFilhas.FieldByName("cdNaturezaDespesa").AsString & ") para uma natureza com origem Criada pela Entidade." & lErro, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 1)
                            End If

                            'Exclui o container porque o comportamento do grava disponibiliza os dados 
                            'necessários para inserir uma despesa quando encontra uma despesa com mesmo código
                            glfNaturezaDespesaBD.Dados.Delete()
                            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.Delete()
                            glfNaturezaDespesaBD.Dados.Insert()
                            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.Insert()

                            lSqlNaturezasFilhas.MoveNext()

                        Loop

                        lSqlNaturezasFilhas = Nothing

                    Else
                        GoTo funImportaNaturezaDespesaFim
                    End If

                End If
                ' Both cursors move together, which keeps the nature and occurrence rows paired by
                ' position.
                locConteudoNaturezaDespesa.Data.MoveNext()
                locConteudoNaturezaDespesaOcorrencia.Data.MoveNext()
            Loop
            ' AndAlso means the occurrence counter is recalculated only if the nature counter
            ' succeeded; if either fails, the group import is skipped and the function returns
            ' False.
            If fugRecalculaProximaNumeracao(enumProximaNumeracao.ProximoIdNaturezaDespesa, glbDataBasePAODBC, 0, -1) = True AndAlso _
                        fugRecalculaProximaNumeracao(enumProximaNumeracao.ProximoIdNaturezaDespesaOcorrencia, glbDataBasePAODBC, 0, -1) = True Then
                ' The replication, the TCE deactivation and the criticism reports run only from
                ' the 2016 exercise on, and a failure in either function returns False.
                If glbExercicio >= 2016 And locConteudoNaturezaDespesa.Data.Count > 0 Then
                    If funReplicaNaturezaDespesaEntidade(parTabMsgErro, parAtualizaInformacoes) = False Then
                        GoTo funImportaNaturezaDespesaFim
                    End If
                    If funDesativaNaturezaDespesaInvalidaTCE(parTabMsgErro, parAtualizaInformacoes) = False Then
                        GoTo funImportaNaturezaDespesaFim
                    End If

                    ' The module-level flag makes the two criticism reports run once; nothing in
                    ' this function resets it, so later calls skip them.
                    If Not glfGerouCriticaNaturezaDespesa Then

                        glfGerouCriticaNaturezaDespesa = True
                        subGeraCriticaNaturezaDesativada_ContabilizacaoReferencia("Despesa", parTabMsgErro)
                        subGeraCriticaNaturezaDesativada_Regra("Despesa", parTabMsgErro)
                    End If
                End If
                ' Passing True for parChamadaPelaOrigem keeps the group import from moving the
                ' table list to PPAPlanoContaFuncionamentoExc.
                If funImportaNaturezaDespesaGrupo(glfArquivoZip, glfListaTabelas, glfArquivoOrigem, locCarregaNiveisDespesa, parTabMsgErro, True, parAtualizaInformacoes) = False Then
                    GoTo funImportaNaturezaDespesaFim
                End If
            Else
                GoTo funImportaNaturezaDespesaFim
            End If
        End If
        funImportaNaturezaDespesa = True
        GoTo funImportaNaturezaDespesaFim

' Raising again inside the handler sends the error to the caller with the original number and
' source.
funImportaNaturezaDespesaErro:
        Call Err.Raise(Err.Number, Err.Source, "Erro durante a importação das Naturezas da Despesa: " & vbNewLine & Err.Description)

' Releases the local containers and the module-level business and persistence objects, so no later
' call sees them from this import.
funImportaNaturezaDespesaFim:
        locRecord = Nothing
        locConteudoNaturezaDespesa = Nothing
        locConteudoNaturezaDespesaOcorrencia = Nothing
        glfVigenciaBD = Nothing
        glfVigenciaNaturezaDespesaNegocio = Nothing
        glfNaturezaDespesaBD = Nothing
        glfNaturezaDespesaNegocio = Nothing

    End Function

End Module
