' Two routines manage revenue nature (Natureza da Receita) data. The first runs in one
' transaction. It copies each of the entity's revenue nature occurrences from years before
' glbExercicio into an occurrence dated January 1 of that exercise, but only for natures that have
' no occurrence in that year yet. The second unpacks subject-group data from a zip in two parts:
' first the groups themselves, then their links to natures. Each part resolves codes to local ids,
' reuses or allocates ids, writes the rows and then recalculates the next numbering. A code that
' is not registered is recorded in parTabMsgErro, while a failed query or write returns False.
Imports SULibrary
Imports Torravo.SU
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Module modExportaDados

    ''' <summary>
    ''' Returns True only when the query loads and the loop reaches the commit. If LoadFromSQL
    ''' fails, it returns False without opening a transaction. A runtime error jumps to
    ''' locTrataErro, which leaves the default False. When a single record's Grava fails, the record
    ''' is logged and the loop carries on.
    ''' </summary>
    Private Function funReplicaNaturezaReceitaEntidade(ByRef parTabMsgErro() As typMsgErroAtualiza, parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean
        Dim locSQL As String = ""
        Dim locContainer As New SULibrary.clsContainer
        ' Both objects are reused for every row. They are bound to each other only once, by
        ' Inicializar on the first row.
        Dim locBancoNatureza As New clsObjBancoDados
        Dim locNaturezaReceita As New clsNaturezaReceita
        Dim locMsgErro As String = ""

        On Error GoTo locTrataErro

        ' Selects occurrences dated before the exercise whose nature has no occurrence in the
        ' exercise itself. With glbExercicio = 2024, a nature with occurrences from 2019 and 2022
        ' but none in 2024 returns one row per old occurrence. After this routine commits 2024
        ' occurrences, the NOT EXISTS clause keeps those natures out of later runs.
        locSQL = ""
        locSQL += "SELECT NRO.* "
        locSQL += "       ,NR.* "
        locSQL += "  FROM DATAVIEW_NATUREZA_RECEITA NRO "
        locSQL += "  JOIN " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR "
        locSQL += "    ON NR.idNaturezaReceita = NRO.idNaturezaReceita "
        locSQL += " WHERE YEAR(NRO.dtAlteracao) < " & modConstantesGerais.glbExercicio
        locSQL += "   AND NOT EXISTS (SELECT 1 FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia NatExercicioSeguinte"
        locSQL += "                    WHERE NatExercicioSeguinte.idNaturezaReceita = NR.idNaturezaReceita"
        locSQL += "                      AND YEAR(NatExercicioSeguinte.dtAlteracao) = " & modConstantesGerais.glbExercicio & ")"

        If locContainer.LoadFromSQL(locSQL, modConstantesGerais.glbDatabaseMvtoODBC) Then

            ' The transaction opens only after the rows are loaded. It wraps every Grava, so an
            ' error part-way through rolls back all replicated rows.
            Call sugBeginTrans()

            Do While Not locContainer.EOF
                ' Index 1 is the first row. Initialisation and the progress maximum (the row
                ' count) happen there and only there.
                If locContainer.Index = 1 Then
                    Call locBancoNatureza.Inicializar(locNaturezaReceita, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira)

                    If Not IsNothing(parAtualizaInformacoes) Then
                        Call parAtualizaInformacoes.subSetMaxProgressBarParcial(locContainer.Count, "Replicando Naturezas da Receita da entidade")
                    End If
                End If

                ' The query returns NRO.* and NR.* in the same row, so the nature record and its
                ' occurrence record are both filled from one container position.
                Call locBancoNatureza.Dados.LoadRecordFromContainer(locContainer)
                Call locNaturezaReceita.OcorrenciaObjBD.Dados.LoadRecordFromContainer(locContainer)

                ' Day and month are both 1, so "01/01/2024" parses the same under day-first or
                ' month-first cultures. An occurrence dated 2022-05-10 differs from 2024-01-01, so
                ' its id is zeroed and the written occurrence is not identified with the
                ' earlier-year row. An occurrence already dated 2024-01-01 keeps its id.
                If locNaturezaReceita.OcorrenciaObjBD.Dados.Field("dtAlteracao").AsDate <> CDate("01/01/" & CStr(glbExercicio)) Then
                    locNaturezaReceita.OcorrenciaObjBD.Dados.Field("idNaturezaReceitaOcorrencia").AsInteger = 0
                End If

                locNaturezaReceita.OcorrenciaObjBD.Dados.Field("idOrigemNatureza").AsInteger = 0

                ' Stamping January 1 of the exercise is what makes the written row count as that
                ' year's occurrence in the query's YEAR tests.
                locNaturezaReceita.OcorrenciaObjBD.Dados.Field("dtAlteracao").AsDate = CDate("01/01/" & CStr(glbExercicio))

                locMsgErro = ""
                ' Grava is called with False. A failure adds a message with the nature code to
                ' parTabMsgErro and does not stop the loop.
                If Not locBancoNatureza.Grava(False, locMsgErro) Then
                    Call subAlimentaTabelaErro("Não foi possível replicar a Natureza da Receita " & locBancoNatureza.Dados.Field("cdNaturezaReceita").AsString & " da entidade. " & locMsgErro, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
                End If

                If Not IsNothing(parAtualizaInformacoes) Then
                    Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
                End If

                ' Each buffer's current record is deleted and a new one inserted before the next
                ' row is loaded into it.
                locBancoNatureza.Dados.Delete()
                locNaturezaReceita.OcorrenciaObjBD.Dados.Delete()

                locBancoNatureza.Dados.Insert()
                locNaturezaReceita.OcorrenciaObjBD.Dados.Insert()

                Call locContainer.MoveNext()
            Loop

            ' The commit happens only after every row has been processed. Only then is the return
            ' value set to True.
            Call sugCommitTrans()

            funReplicaNaturezaReceitaEntidade = True
        End If

        GoTo funExit
' The rollback is guarded by glbInTransacao because an error can occur before sugBeginTrans, when
' there is nothing to roll back. Execution then falls through to the cleanup at funExit.
locTrataErro:
        If glbInTransacao Then Call sugRollback()
funExit:
        locContainer = Nothing
        locBancoNatureza = Nothing
        locNaturezaReceita = Nothing
    End Function

    ''' <summary>
    ''' Returns True straight away when the table list has no PPANaturezaReceitaGrupos entry.
    ''' Otherwise any failed query, delete, write or renumbering exits with False. Locate moves the
    ''' glfListaTabelas cursor, and its current row supplies the table name and database id used to
    ''' build each container.
    ''' </summary>
    Public Function funImportaNaturezaReceitaGrupo(ByVal glfArquivoZip As clsZip, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
                                                   ByVal locCarregaNiveisReceita As String, ByRef parTabMsgErro() As typMsgErroAtualiza,
                                                   Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim locCdGrupoAssunto As Integer
        Dim locBancoDestino As clsContainerDB
        Dim locBancoCodigoGrupo As clsContainerDB
        Dim locBancoAssociacao As clsContainerDB
        Dim locSQL As String = ""
        Dim locUltimoId As Integer
        Dim locRecordSet As New RecordSetFinanceira
        Dim locCdNaturezaReceita As Integer
        Dim locIdGrupoNatureza As Integer
        Dim locIdNaturezaReceitaGruposRec As Integer

        locBancoDestino = New clsContainerDB
        locBancoCodigoGrupo = New clsContainerDB
        locBancoAssociacao = New clsContainerDB

        If Not glfListaTabelas.Locate("nmTabela", "PPANaturezaReceitaGrupos") Then
            funImportaNaturezaReceitaGrupo = True
            Exit Function
        Else
            ' The highest existing id is read once, and new ids are handed out by incrementing it
            ' in memory. For example, with a maximum of 40, two groups with no existing match
            ' receive 41 and 42.
            locSQL = "Select MAX(idNaturezaReceitaGrupos) ultimoId from PPANaturezaReceitaGrupos"

            Call locRecordSet.setSQL(locSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira)

            If locRecordSet.Exec Then
                locUltimoId = CInt(locRecordSet("ultimoId"))
                locRecordSet = Nothing

                '<CreateBD>
                locBancoCodigoGrupo.Inicializar(glfListaTabelas.Field("nmTabela").AsString, CInt(glfListaTabelas.Field("idDataBase").AsInteger), TipoParametro.enuTPCarregaEstruturaBD)
                '</CreateBD>

                '<LoadDB>
                locBancoCodigoGrupo.Data.AddField("cdGrupoAssunto", enuContainerDataType.enuDTCode)
                ' The export entry is named after the table, e.g. PPANaturezaReceitaGrupos.expdad.
                ' It is extracted into the glfArquivoOrigem folder and then loaded by LoadXML. The
                ' structure comes from the table, and cdGrupoAssunto is added beforehand so the
                ' exported code column can be read too.
                Call glfArquivoZip.Extrai(glfListaTabelas.Field("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.Field("nmTabela").AsString & ".expdad")

                If locBancoCodigoGrupo.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.Field("nmTabela").AsString & ".expdad", False) Then
                    Call locBancoCodigoGrupo.Data.MoveFirst()

                    If Not IsNothing(parAtualizaInformacoes) Then
                        Call parAtualizaInformacoes.subSetMaxProgressBarParcial(locBancoCodigoGrupo.Data.Count, "Atualizando Natureza da Receita - Grupos de Assunto (Parte 1)")
                    End If

                    Do While Not locBancoCodigoGrupo.Data.EOF
                        ' Translates the exported subject code into the local idGrupoAssunto,
                        ' doubling single quotes inside the literal. A missing code is logged only
                        ' for exercises before 2016.
                        glbSQL = "SELECT idGrupoAssunto FROM PPAGrupoAssunto WHERE cdGrupoAssunto = '" & Replace(locBancoCodigoGrupo("cdGrupoAssunto").AsString, "'", "''") & "'"

                        If supCreateRecordset(glbSQL, Nothing, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then
                            If Not glbSnapShot.EOF Then
                                locCdGrupoAssunto = CInt(glbSnapShot("idGrupoAssunto").Value)
                            ElseIf glbExercicio < 2016 Then
                                glfMsg = "Grupo Assunto " & locBancoCodigoGrupo("cdGrupoAssunto").AsString & " não cadastrado."
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
                            End If

                            glbSnapShot.Close()

                            ' A group row counts as the same group when its date, subject and
                            ' vigencia all match. If one is found, its id is reused; otherwise the
                            ' next in-memory id is taken.
                            locSQL = "SELECT idNaturezaReceitaGrupos FROM PPANaturezaReceitaGrupos WHERE dtAlteracao = " & funSQLAjustaData(locBancoCodigoGrupo("dtAlteracao").AsDate) & " AND idGrupoAssunto = " & locCdGrupoAssunto & " AND idNaturezaReceitaVigencia = " & locBancoCodigoGrupo("idNaturezaReceitaVigencia").AsInteger

                            locRecordSet = New RecordSetFinanceira

                            Call locRecordSet.setSQL(locSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira)

                            If locRecordSet.Exec Then
                                If locRecordSet.EOF Then
                                    locUltimoId = locUltimoId + 1
                                    locIdGrupoNatureza = locUltimoId
                                Else
                                    locIdGrupoNatureza = CInt(locRecordSet("idNaturezaReceitaGrupos"))
                                End If

                                locRecordSet = Nothing

                                ' Removes any existing row with that id so the batch insert below
                                ' can recreate it with the imported values. For a newly allocated
                                ' id the delete matches no row.
                                glbSQL = "DELETE FROM PPANaturezaReceitaGrupos WHERE idNaturezaReceitaGrupos = " & CStr(locIdGrupoNatureza)

                                If supCreateRecordset(glbSQL, Nothing, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                                    ' The resolved ids are written into the loaded row so they
                                    ' reach the batch insert.
                                    locBancoCodigoGrupo.Data.Field("idGrupoAssunto").AsInteger = locCdGrupoAssunto
                                    locBancoCodigoGrupo.Data.Field("idNaturezaReceitaGrupos").AsInteger = locIdGrupoNatureza

                                    ' A False result from funExcluiGruposPadrao, called with the
                                    ' row's inPadrao flag and group id, aborts the whole import.
                                    If Not funExcluiGruposPadrao(locBancoCodigoGrupo.Data.Field("inPadrao").AsString,
                                                                 locBancoCodigoGrupo.Data.Field("idNaturezaReceitaGrupos").AsInteger, enuTipoGruposAssunto.enuTGANaturezaReceita) Then
                                        Exit Function
                                    End If

                                    If Not IsNothing(parAtualizaInformacoes) Then
                                        Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
                                    End If

                                    ' The cursor advances only on the success path. Every failure
                                    ' path leaves the function, so the loop cannot spin on the
                                    ' same row.
                                    Call locBancoCodigoGrupo.Data.MoveNext()
                                Else
                                    Exit Function
                                End If
                            Else
                                Exit Function
                            End If
                        Else
                            Exit Function
                        End If

                    Loop

                    ' After every group row is prepared, all of them are copied into a destination
                    ' container and inserted in a single Executar.
                    locBancoDestino.Inicializar(glfListaTabelas.Field("nmTabela").AsString, CInt(glfListaTabelas.Field("idDataBase").AsInteger), TipoParametro.enuTPCarregaEstruturaBDComADConnection)
                    locBancoDestino.Servico = enumContainerDBServico.enuInsert
                    locBancoDestino.Data.LoadFromContainer(locBancoCodigoGrupo.Data)

                    If Not locBancoDestino.Executar() Then
                        Exit Function
                    End If

                    ' Ids were assigned here from MAX + 1, so the table's next-number counter is
                    ' recalculated afterwards.
                    If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.enumPNUMNaturezaReceitaGrupos, glbDataBasePAODBC) Then
                        Exit Function
                    End If
                End If

                ' Part 2 runs whether or not the groups file loaded. The table list cursor is
                ' moved to the association table before its container is built.
                Call glfListaTabelas.Locate("nmTabela", "PPANaturezaReceitaGruposRec")

                '<CreateBD>
                locBancoAssociacao.Inicializar(glfListaTabelas.Field("nmTabela").AsString, CInt(glfListaTabelas.Field("idDataBase").AsInteger), TipoParametro.enuTPCarregaEstruturaBD)
                '</CreateBD>

                '<LoadDB>
                locBancoAssociacao.Data.AddField("cdNaturezaReceita", enuContainerDataType.enuDTCode)
                ' The nature code, subject code and date are added as columns so each exported
                ' link can be translated into local ids.
                locBancoAssociacao.Data.AddField("cdGrupoAssunto", enuContainerDataType.enuDTCode)
                locBancoAssociacao.Data.AddField("dtAlteracao", enuContainerDataType.enuDTDate)
                Call glfArquivoZip.Extrai(glfListaTabelas.Field("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.Field("nmTabela").AsString & ".expdad")
                If locBancoAssociacao.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.Field("nmTabela").AsString & ".expdad", False) Then

                    '<LoadIDDB>
                    locSQL = "Select MAX(idNaturezaReceitaGruposRec) ultimoId from PPANaturezaReceitaGruposRec"

                    ' Association ids have their own maximum. locUltimoId is overwritten with it,
                    ' so the counting here is independent of the group ids.
                    locRecordSet = New RecordSetFinanceira

                    Call locRecordSet.setSQL(locSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira)

                    If locRecordSet.Exec Then
                        locUltimoId = CInt(locRecordSet("ultimoId"))
                        locRecordSet = Nothing

                        locBancoAssociacao.Data.MoveFirst()
                        If Not IsNothing(parAtualizaInformacoes) Then
                            Call parAtualizaInformacoes.subSetMaxProgressBarParcial(locBancoAssociacao.Data.Count, "Atualizando Natureza da Receita - Grupos de Assunto (Parte 2)")
                        End If

                        ' Here rows are written one at a time in insert-only mode. The pair
                        ' idNaturezaReceita and idNaturezaReceitaGrupos is declared as the key.
                        locBancoDestino = New clsContainerDB
                        locBancoDestino.Inicializar(glfListaTabelas.Field("nmTabela").AsString, CInt(glfListaTabelas.Field("idDataBase").AsInteger), TipoParametro.enuTPCarregaEstruturaBDComADConnection)
                        locBancoDestino.Servico = enumContainerDBServico.enuSomenteInsert
                        locBancoDestino.CamposChave = "idNaturezaReceita,idNaturezaReceitaGrupos"

                        Do While Not locBancoAssociacao.Data.EOF
                            ' Only the lengths are compared. A code whose length already equals
                            ' the mask's length is used unchanged, while any other length is
                            ' reformatted by fugAjustaMascaraNaturezaReceita before the lookup.
                            If Len(modConstantesGerais.glbMascaraReceita) <> Len(locBancoAssociacao("cdNaturezaReceita").AsString) Then
                                locBancoAssociacao("cdNaturezaReceita").AsString = modFuncoesGerais.fugAjustaMascaraNaturezaReceita(locBancoAssociacao.Data.Field("cdNaturezaReceita").AsString)
                            End If

                            glbSQL = "SELECT idNaturezaReceita FROM PPANaturezaReceita WHERE cdNaturezaReceita = '" & Replace(locBancoAssociacao("cdNaturezaReceita").AsString, "'", "''") & "'"

                            If supCreateRecordset(glbSQL, Nothing, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then
                                If Not glbSnapShot.EOF Then
                                    locCdNaturezaReceita = CInt(glbSnapShot("idNaturezaReceita").Value)
                                    glbSnapShot.Close()
                                Else
                                    glbSnapShot.Close()
                                    ' A missing nature is reported only when all three conditions
                                    ' hold: the institution type is not 2, the creating UG's
                                    ' accounting base is not WGNF, and the exercise is before
                                    ' 2016. In every other case it is skipped without a message.
                                    If Not (modConstantesGerais.glbTipoInstituicao = 2) And
                                        Not (funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) = GARMETIX.Financeira.Dominio.enuTipoBaseDados.WGNF) And
                                        Not (glbExercicio >= 2016) Then
                                        glfMsg = "Natureza da Receita " & locBancoAssociacao("cdNaturezaReceita").AsString & " não cadastrada."
                                        Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
                                    End If
                                End If
                            Else
                                Exit Function
                            End If

                            glbSQL = "SELECT idGrupoAssunto FROM PPAGrupoAssunto WHERE cdGrupoAssunto = '" & Replace(locBancoAssociacao("cdGrupoAssunto").AsString, "'", "''") & "'"

                            If supCreateRecordset(glbSQL, Nothing, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then
                                If Not glbSnapShot.EOF Then
                                    locCdGrupoAssunto = CInt(glbSnapShot("idGrupoAssunto").Value)
                                ElseIf glbExercicio < 2016 Then
                                    glfMsg = "Grupo Assunto " & locBancoAssociacao("cdGrupoAssunto").AsString & " não cadastrado."
                                    Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
                                End If

                                glbSnapShot.Close()

                                ' Unlike part 1, the group is located by date and subject only,
                                ' without the vigencia.
                                glbSQL = "SELECT idNaturezaReceitaGrupos FROM PPANaturezaReceitaGrupos WHERE dtAlteracao = " & funSQLAjustaData(locBancoAssociacao("dtAlteracao").AsDate) & " AND idGrupoAssunto = " & locCdGrupoAssunto

                                If supCreateRecordset(glbSQL, Nothing, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then
                                    If Not glbSnapShot.EOF Then

                                        locIdGrupoNatureza = CInt(glbSnapShot("idNaturezaReceitaGrupos").Value)
                                    Else
                                        glfMsg = "PPANaturezaReceitaGrupos " & CStr(locCdGrupoAssunto) & " não cadastrado."
                                        Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
                                    End If

                                    glbSnapShot.Close()
                                    ' Looks for an existing link between this group and nature. If
                                    ' one exists, its id is reused; otherwise the next association
                                    ' id is taken.
                                    locSQL = "SELECT idNaturezaReceitaGruposRec FROM PPANaturezaReceitaGruposRec WHERE idNaturezaReceitaGrupos = " & CStr(locIdGrupoNatureza) &
                                             " AND idNaturezaReceita = " & locCdNaturezaReceita

                                    locRecordSet = New RecordSetFinanceira

                                    Call locRecordSet.setSQL(locSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira)

                                    If locRecordSet.Exec Then
                                        If locRecordSet.EOF Then
                                            locUltimoId = locUltimoId + 1
                                            locIdNaturezaReceitaGruposRec = locUltimoId
                                        Else
                                            locIdNaturezaReceitaGruposRec = CInt(locRecordSet("idNaturezaReceitaGruposRec"))
                                        End If

                                        locRecordSet = Nothing

                                        ' The three resolved ids are written into the loaded row
                                        ' before it is copied to the destination.
                                        locBancoAssociacao.Data.Field("idNaturezaReceita").AsInteger = locCdNaturezaReceita

                                        locBancoAssociacao.Data.Field("idNaturezaReceitaGrupos").AsInteger = locIdGrupoNatureza

                                        locBancoAssociacao.Data.Field("idNaturezaReceitaGruposRec").AsInteger = locIdNaturezaReceitaGruposRec

                                        If Not IsNothing(parAtualizaInformacoes) Then
                                            Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
                                        End If

                                        ' Each row is copied into the destination and executed on
                                        ' its own, so earlier rows are already written if a later
                                        ' one fails.
                                        locBancoDestino.Data.LoadRecordFromContainer(locBancoAssociacao.Data)
                                        If Not locBancoDestino.Executar() Then
                                            Exit Function
                                        End If
                                    Else
                                        Exit Function
                                    End If

                                    locBancoAssociacao.Data.MoveNext()
                                Else
                                    Exit Function
                                End If
                            Else
                                Exit Function
                            End If
                        Loop

                        ' The association ids were also assigned from MAX + 1, so the next-number
                        ' counter is recalculated after the loop.
                        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.enumPNUMNaturezaReceitaGruposRec, glbDataBasePAODBC) Then
                            Exit Function
                        End If

                        ' Child groups are added from the loaded association rows. The result of
                        ' this call is not checked.
                        Call subAdicionaFilhosGrupoAssunto(locBancoAssociacao, enuTipoGruposAssunto.enuTGANaturezaReceita, CStr(glfListaTabelas.Field("nmTabela").AsString), Nothing, parAtualizaInformacoes)
                    Else
                        Exit Function
                    End If
                End If
                ' This line is also reached when the associations file does not load. In that case
                ' part 2 is skipped and the import still returns True.
                funImportaNaturezaReceitaGrupo = True
            Else
                Exit Function
            End If
            ' These references are released only on the path that reaches this point. The early
            ' Exit Function paths skip it.
            locRecordSet = Nothing
            locBancoCodigoGrupo = Nothing
            locBancoAssociacao = Nothing
        End If
    End Function

End Module
