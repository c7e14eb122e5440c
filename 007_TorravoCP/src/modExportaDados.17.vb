' Imports the accounting plan's subject groups and account relationships from an exported ZIP
' package into the database. Each public function locates its table in glfListaTabelas and
' extracts that table's .expdad file into glfArquivoOrigem. It then loads the file as XML into a
' container, resolves the exported codes of each row against local tables, and writes the rows
' back through container services. Database failures return False, while data problems are
' appended to parTabMsgErro. Queries run through supCreateRecordset, their results are read from
' glbSnapShot, and glbSnapShot is closed before the next query.
Imports SULibrary
Imports Torravo.FM
Imports Torravo.FM.modMovimentacoesFinanceiras

Partial Public Module modExportaDados

    'Importação/Exportação de dados
    '11/03/2011
    '------------------------------------------------------------------------------------------------------
    'Grupo de Assunto do Plano de Contas
    '------------------------------------------------------------------------------------------------------
    Public Function funImportaGrupoAssuntoPlano(ByVal glfArquivoZip As clsZIP, _
                                                ByVal glfListaTabelas As clsContainer, _
                                                ByVal glfArquivoOrigem As String, _
                                                ByVal locCarregaNiveisContasContabeis As String, _
                                                ByRef parTabMsgErro() As typMsgErroAtualiza, _
                                                Optional ByVal parNomeArquivoFisico As String = "", _
                                                Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing, _
                                                Optional ByRef parExecutouRefazHierarquiaPlano As Boolean = True) As Boolean
        'Informação: Por causa de um problema na versão 1.9.07 foram incluídos todos os grupos de assunto padrão
        '            que não estavam incluído, foi nessa versão que os grupos foram redeswenhados para essa finalidade

        Dim locSQLGrupoAssunto As String, _
            locSQL As String, _
            locRsMaxIDGrupoAssunto As RecordSetFinanceira, _
            locUltIDGrupoAssunto As Integer, _
            locContainerOrigem As clsContainerDB, _
            locIdGrupoAssunto As Integer, _
            locIdPlanoContaGrupos As Integer, _
            locContainerDestino As clsContainerDB, _
            locContainerDestinoGrupos As clsContainerDB, _
            locIdPlanoContaGruposContas As Integer, _
            locCdContaContabil As Integer, _
            log As String, _
            locRecalculaNumeroProximoGA As Boolean

        ' The highest existing idPlanoContaGrupos seeds locUltIDGrupoAssunto, and each new id is
        ' the counter plus one; for example, a maximum of 40 gives 41 and 42 to the next two
        ' imported groups that have no local match.
        locSQLGrupoAssunto = "Select MAX(idPlanoContaGrupos) ultimoId from PPAPlanoContaGrupos"

        locRsMaxIDGrupoAssunto = New RecordSetFinanceira
        locContainerOrigem = New clsContainerDB
        locContainerDestino = New clsContainerDB
        locContainerDestinoGrupos = New clsContainerDB
        log = ""

        ' Moves the table list to the PPAPlanoContaGrupos entry, so the later reads of nmTabela
        ' and idDataBase in this block refer to that table.
        glfListaTabelas.Locate("nmTabela", "PPAPlanoContaGrupos")

        'Acha Último ID
        locRsMaxIDGrupoAssunto.setSQL(locSQLGrupoAssunto, 6)

        ' If this first query fails, the whole function falls to its end and returns False,
        ' because the result is only set to True at the very end.
        If locRsMaxIDGrupoAssunto.Exec Then
            locUltIDGrupoAssunto = locRsMaxIDGrupoAssunto("ultimoId")

            locRsMaxIDGrupoAssunto = Nothing

            ' The extra cdGrupoAssunto field holds the exported group code, which is translated
            ' into the local idGrupoAssunto row by row below.
            locContainerOrigem.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, 512)
            locContainerOrigem.Data.AddField("cdGrupoAssunto", 5)

            'Extrai Arquivo do ZIP
            Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

            ' When the XML cannot be loaded, part 1 is skipped, but the numbering recalculation
            ' and the account-link part below still run.
            If locContainerOrigem.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then
                'Inicializa info e insere em todas as empresas
                locContainerOrigem.Data.MoveFirst()

                If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(locContainerOrigem.Data.Count, "Atualizando Plano de Contas - Grupos de Assunto (Parte 1 de 2)")
                ' Part 1 rewrites each exported group row with local ids and removes any existing
                ' copy, so the bulk insert after the loop replaces groups instead of adding
                ' duplicates.
                While Not locContainerOrigem.Data.EOF
                    'Pega idGrupoAssunto
                    glbSQL = "SELECT idGrupoAssunto FROM PPAGrupoAssunto " & _
                             "WHERE cdGrupoAssunto = " & CStr(locContainerOrigem("cdGrupoAssunto").AsInteger)

                    ' A query failure returns False at once, and the deletes already made for
                    ' earlier rows of this loop stay applied.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then Exit Function

                    ' A group code with no local match is reported as an error only for exercises
                    ' before 2016; from 2016 on it passes silently.
                    If Not glbSnapShot.EOF Then
                        locIdGrupoAssunto = glbSnapShot("idGrupoAssunto").Value
                    ElseIf glbExercicio < 2016 Then
                        glfMsg = "Grupo Assunto " & locContainerOrigem("cdGrupoAssunto").AsString & " não cadastrado."

                        'Adiciona Mensagem de erro
                        Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                    End If

                    glbSnapShot.Close()
                    ' A group counts as the same one when its change date, local subject group and
                    ' plan validity all match, and that match decides whether an existing id is
                    ' reused.
                    locSQL = "SELECT idPlanoContaGrupos FROM PPAPlanoContaGrupos " & _
                            "WHERE dtAlteracao = " & funSQLAjustaData(locContainerOrigem("dtAlteracao").AsDate) & " AND " & _
                                    " idGrupoAssunto = " & locIdGrupoAssunto & " AND" & _
                                    " idPlanoContaVigencia = " & locContainerOrigem("idPlanoContaVigencia").AsInteger

                    ' The recordset object was set to Nothing after the first query, so it is
                    ' recreated here before each new query.
                    VBLibrary.VB6SpecialMethods.AutoNew6(locRsMaxIDGrupoAssunto)
                    locRsMaxIDGrupoAssunto.setSQL(locSQL, 6)
                    If Not locRsMaxIDGrupoAssunto.Exec Then Exit Function

                    ' No match means a new group, so the next id comes from the running counter;
                    ' otherwise the existing id is kept and anything that refers to it still finds
                    ' the group after the rewrite.
                    If locRsMaxIDGrupoAssunto.EOF Then
                        locUltIDGrupoAssunto = locUltIDGrupoAssunto + 1

                        locIdPlanoContaGrupos = locUltIDGrupoAssunto
                    Else
                        locIdPlanoContaGrupos = locRsMaxIDGrupoAssunto("idPlanoContaGrupos")
                    End If

                    locRsMaxIDGrupoAssunto = Nothing
                    ' Deleting by id before the bulk insert lets a re-imported group be written
                    ' again under its own id; for a new id the delete simply matches nothing.
                    glbSQL = "DELETE FROM PPAPlanoContaGrupos " & _
                             "WHERE idPlanoContaGrupos = " & locIdPlanoContaGrupos

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then Exit Function

                    'Aplica Variável
                    locContainerOrigem.Data.FieldByName("idGrupoAssunto").AsInteger = locIdGrupoAssunto
                    locContainerOrigem.Data.FieldByName("idPlanoContaGrupos").AsInteger = locIdPlanoContaGrupos
                    ' Packages may lack the replicarfilhas field or leave it blank; a blank value
                    ' is stored as "S", and a missing field is left alone.
                    If locContainerOrigem.Data.FieldExists("replicarfilhas") Then
                        If Trim(locContainerOrigem.Data.FieldByName("replicarfilhas").AsString) = "" Then
                            locContainerOrigem.Data.FieldByName("replicarfilhas").AsString = "S"
                        End If
                    End If


                    ' funExcluiGruposPadrao receives the row's inPadrao flag and its final local
                    ' id, and a False result aborts the import with False.
                    If funExcluiGruposPadrao(locContainerOrigem.Data.FieldByName("inPadrao").AsString, locContainerOrigem.Data.FieldByName("idPlanoContaGrupos").AsInteger, 1) = False Then Exit Function

                    'Processa
                    If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()

                    'Prox Registro
                    locContainerOrigem.Data.MoveNext()
                End While
                '
                '
                'Processa Atualização
                'insere os grupos padrão que não foram criados durante o redesenho dos grupos
                locContainerDestinoGrupos.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, 512)
                ' All rows of the source container, now carrying local ids, are copied into a
                ' container set to insert and written in one Executar call.
                locContainerDestinoGrupos.Servico = enumContainerDBServico.enuInsert
                locContainerDestinoGrupos.Data.LoadFromContainer(locContainerOrigem.Data, "", False)

                If Not locContainerDestinoGrupos.Executar Then Exit Function
            End If

            'Recalcula Numerador
            'Inicializa Variável
            locRecalculaNumeroProximoGA = fugRecalculaProximaNumeracao(64, glbDataBasePAODBC, 0, -1)

            ' Part 2 only runs when the numbering recalculation succeeds; otherwise the function
            ' returns False even though the groups of part 1 were already written.
            If locRecalculaNumeroProximoGA Then
                'Acha Último ID
                glfListaTabelas.Locate("nmTabela", "PPAPlanoContaGruposContas")

                ' The counter is reseeded from PPAPlanoContaGruposContas, so new link ids continue
                ' from that table's maximum and not from the groups' maximum used above.
                locSQLGrupoAssunto = "Select MAX(idPlanoContaGruposContas) ultimoId from PPAPlanoContaGruposContas"
                VBLibrary.VB6SpecialMethods.AutoNew6(locRsMaxIDGrupoAssunto)

                'Acha Último ID
                locRsMaxIDGrupoAssunto.setSQL(locSQLGrupoAssunto, 6)

                If locRsMaxIDGrupoAssunto.Exec Then
                    locUltIDGrupoAssunto = locRsMaxIDGrupoAssunto("ultimoId")

                    locRsMaxIDGrupoAssunto = Nothing

                    ' The three extra fields carry the exported account level, group code and
                    ' change date, which are resolved into cdContaContabil and idPlanoContaGrupos
                    ' below.
                    locContainerDestino.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, 512)
                    locContainerDestino.Data.AddField("cdNivelContabil", 5)
                    locContainerDestino.Data.AddField("cdGrupoAssunto", 5)
                    locContainerDestino.Data.AddField("dtAlteracao", 5)

                    'Extrai Arquivo do ZIP
                    Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

                    ' The cdNivelContabil values go through subCorrigeMascaraNivel with the
                    ' caller's level mask before they are used in the account lookup.
                    If locContainerDestino.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then
                        'Chama função para ajustar a máscara
                        subCorrigeMascaraNivel(locContainerDestino, locCarregaNiveisContasContabeis, "(Missing Value)" & vbVerticalTab & vbFormFeed, "")

                        'Inicializa info e insere em todas as empresas
                        locContainerDestino.Data.MoveFirst()

                        If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(locContainerDestino.Data.Count, "Atualizando Plano de Contas - Grupos de Assunto (Parte 2 de 2)")

                        ' Each resolved row is copied into this separate container, keyed on
                        ' cdContaContabil and idPlanoContaGrupos, and executed on its own instead
                        ' of in bulk.
                        Dim locContainer As New clsContainerDB
                        locContainer.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, 512)
                        locContainer.Servico = enumContainerDBServico.enuSomenteInsert
                        locContainer.CamposChave = "cdContaContabil,idPlanoContaGrupos"

                        ' For each exported link, part 2 resolves the local account, then the
                        ' subject group, then the group row, and finally the link id itself.
                        While Not locContainerDestino.Data.EOF
                            'Pega idPlanoContaGrupos
                            glbSQL = "SELECT cdContaContabil FROM PPAPlanoConta " & _
                                     "WHERE cdNivelContabil = '" & Replace(locContainerDestino("cdNivelContabil").AsString, "'", "''") & "'"
                            ' The account is taken from the plan validity in force on the change
                            ' date, meaning the latest idplanocontavigencia whose dtreferencia is
                            ' on or before dtAlteracao; with validities referenced on days 10 and
                            ' 20 and a change on day 15, the day-10 validity is used.
                            glbSQL = glbSQL & " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia"
                            glbSQL = glbSQL & "                               FROM PPAPlanoContaVigencia"
                            glbSQL = glbSQL & "                              WHERE dtreferencia <= " & funSQLAjustaData(locContainerDestino("dtAlteracao").AsDate) & " "
                            glbSQL = glbSQL & "                              ORDER BY dtreferencia DESC) "

                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then Exit Function

                            ' A level with no account in that validity is not written; the row is
                            ' removed from the container with Data.Delete and the loop continues.
                            If Not glbSnapShot.EOF Then
                                locCdContaContabil = glbSnapShot("cdContaContabil").Value
                            Else
                                locContainerDestino.Data.Delete()

                                glbSnapShot.Close()
                                Continue While
                            End If

                            glbSnapShot.Close()
                            glbSQL = "SELECT idGrupoAssunto FROM PPAGrupoAssunto " & _
                                     "WHERE cdGrupoAssunto = " & CStr(locContainerDestino("cdGrupoAssunto").AsInteger)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then Exit Function

                            ' As in part 1, an unknown group code is only reported for exercises
                            ' before 2016.
                            If Not glbSnapShot.EOF Then
                                locIdGrupoAssunto = glbSnapShot("idGrupoAssunto").Value
                            ElseIf glbExercicio < 2016 Then
                                glfMsg = "Grupo Assunto " & locContainerDestino("cdGrupoAssunto").AsString & " não cadastrado."

                                'Adiciona Mensagem de erro
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                            End If

                            glbSnapShot.Close()
                            ' Unlike part 1, the group row is matched only by change date and
                            ' local subject group, without the plan validity; a missing row is
                            ' reported, not fatal.
                            glbSQL = "SELECT idPlanoContaGrupos FROM PPAPlanoContaGrupos " & _
                                     "WHERE dtAlteracao = " & funSQLAjustaData(locContainerDestino("dtAlteracao").AsDate) & " AND " & _
                                           "idGrupoAssunto = " & CStr(locIdGrupoAssunto)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then Exit Function

                            If Not glbSnapShot.EOF Then
                                locIdPlanoContaGrupos = glbSnapShot("idPlanoContaGrupos").Value
                            Else
                                glfMsg = "PPAPlanoContaGrupos " & CStr(locIdGrupoAssunto) & " não cadastrado."

                                'Adiciona Mensagem de erro
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                            End If

                            glbSnapShot.Close()
                            ' An existing link between this group and this account keeps its id;
                            ' otherwise the counter seeded from PPAPlanoContaGruposContas supplies
                            ' the next one.
                            locSQL = "SELECT idPlanoContaGruposContas FROM PPAPlanoContaGruposContas " & _
                                    "WHERE idPlanoContaGrupos = " & locIdPlanoContaGrupos & " AND " & _
                                            "cdContaContabil = " & locCdContaContabil

                            VBLibrary.VB6SpecialMethods.AutoNew6(locRsMaxIDGrupoAssunto)
                            locRsMaxIDGrupoAssunto.setSQL(locSQL, 6)
                            If Not locRsMaxIDGrupoAssunto.Exec Then Exit Function

                            ' Example: with a maximum of 500 in PPAPlanoContaGruposContas, the
                            ' first two unmatched links get 501 and 502.
                            If locRsMaxIDGrupoAssunto.EOF Then
                                locUltIDGrupoAssunto = locUltIDGrupoAssunto + 1

                                locIdPlanoContaGruposContas = locUltIDGrupoAssunto
                            Else
                                locIdPlanoContaGruposContas = locRsMaxIDGrupoAssunto("idPlanoContaGruposContas")
                            End If

                            locRsMaxIDGrupoAssunto = Nothing
                            'Chegou até aqui
                            'Atualiza Variavel
                            locContainerDestino.Data.FieldByName("cdContaContabil").AsInteger = locCdContaContabil
                            locContainerDestino.Data.FieldByName("idPlanoContaGrupos").AsInteger = locIdPlanoContaGrupos
                            locContainerDestino.Data.FieldByName("idPlanoContaGruposContas").AsInteger = locIdPlanoContaGruposContas
                            'Faz Inserção
                            If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()
                            ' Only the current record is loaded into the insert container, and a
                            ' failed Executar returns False with the earlier rows already written.
                            locContainer.Data.LoadRecordFromContainer(locContainerDestino.Data)
                            If Not locContainer.Executar Then Exit Function

                            'Prox Registro
                            locContainerDestino.Data.MoveNext()
                        End While
                    End If

                    'Recalcula Numerador
                    'Inicializa Variável
                    locRecalculaNumeroProximoGA = fugRecalculaProximaNumeracao(42, glbDataBasePAODBC, 0, -1)

                    ' After the second numbering recalculation, children of the plan's subject
                    ' groups are added from both containers, and a failure of
                    ' fugRetiraFonteRecursoPlanoContas is only logged.
                    If locRecalculaNumeroProximoGA Then
                        Call subAdicionaFilhosGrupoAssunto(locContainerDestino, enuTipoGruposAssunto.enutGAPlanoContas, glfListaTabelas.FieldByName("nmTabela").AsString, locContainerOrigem, parAtualizaInformacoes)

                        If Not fugRetiraFonteRecursoPlanoContas(0, log, True, "") Then
                            Call subAlimentaTabelaErro(log, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                        End If

                        ' True is returned only when the first query, both numbering
                        ' recalculations and every row of part 2 succeeded.
                        funImportaGrupoAssuntoPlano = True
                        locContainerDestino = Nothing
                    End If
                End If
            End If
        End If
    End Function

    '------------------------------------------------------------------------------------------------------
    'De Para Conta Contábil por Nível
    '------------------------------------------------------------------------------------------------------
    Public Function funImportaDeParaCC(ByVal glfArquivoZip As clsZIP, _
                                        ByVal glfListaTabelas As clsContainer, _
                                        ByVal glfArquivoOrigem As String, _
                                        ByRef parTabMsgErro() As typMsgErroAtualiza,
                                        Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing, _
                                        Optional ByVal parMascaraNiveisContasContabeis As String = "", _
                                        Optional ByRef parExecutouRefazHierarquiaPlano As Boolean = True) As Boolean


        Dim locContainerDe_Para As clsContainerDB, _
            locContainerDestino As clsContainerDB, _
            locMsg As String

        'inicializa variáveis
        locContainerDe_Para = New clsContainerDB
        locContainerDestino = New clsContainerDB
        locMsg = ""

        ' Starting as False makes every Exit Function below report failure, while the
        ' FimImportacao label sets True, so data problems written to parTabMsgErro still end in
        ' True.
        funImportaDeParaCC = False

        locContainerDe_Para.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, 512)
        locContainerDe_Para.Data.AddField("Nivel", 5)

        'Extrai Arquivo do ZIP
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        ' If the XML cannot be loaded, nothing is changed and control falls through to
        ' FimImportacao, which returns True.
        If locContainerDe_Para.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then
            'Chama subrotina que gera a hierarquia do plano de contas
            If parExecutouRefazHierarquiaPlano = False Then
                ' The flag is ByRef and set before the rebuild, so a caller passing the same flag
                ' to later imports has the plan hierarchy rebuilt only once.
                parExecutouRefazHierarquiaPlano = True

                If Not fugRefazHierarquiaPlanoContas() Then Exit Function

            End If

            locMsg = ""
            'inicia a máscara
            locContainerDe_Para.Data.MoveFirst()
            ' A non-empty locMsg from the mask correction stops the import before any delete, logs
            ' the message and still returns True.
            subCorrigeMascaraNivel(locContainerDe_Para, parMascaraNiveisContasContabeis, "(Missing Value)" & vbVerticalTab & vbFormFeed, locMsg)

            If locMsg <> "" Then
                Call subAlimentaTabelaErro(locMsg, enuFuncionalidade.enuFunDeParaCC, parTabMsgErro, 1)

                GoTo FimImportacao
            End If

            'Inicializa info e insere em todas as empresas
            locContainerDe_Para.Data.MoveFirst()

            ' The partial progress bar gets two steps, matching the two increments after the
            ' delete and after the bulk insert.
            If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(2, "Atualizando Plano de Contas - De / Para")
            ' The first pass checks each row and clears old data: idTipo 1 rows only have their
            ' exercise checked, while other rows delete the existing relationships of their
            ' exercise.
            While Not locContainerDe_Para.Data.EOF
                ' Only the year before the current exercise is accepted; with glbExercicio 2016, a
                ' row for 2015 passes, and a row for 2014 logs an error and jumps to
                ' FimImportacao, leaving the deletes already made for earlier rows in place.
                If locContainerDe_Para("idTipo").AsInteger = 1 Then
                    If locContainerDe_Para.Data.FieldByName("dtExercicio").AsInteger <> (glbExercicio - 1) Then
                        Call subAlimentaTabelaErro("Para o exercício de " & glbExercicio & " somente é possível importar o relacionamento de " & CStr(glbExercicio - 1), enuFuncionalidade.enuFunDeParaCC, parTabMsgErro, 2)

                        GoTo FimImportacao
                    End If
                Else
                    ' Type 0 rows up to exercise 2015 clear PPADeParaContaContabilNivel, and every
                    ' other case clears only the PPADeParaManutencaoTCE rows flagged
                    ' ehExecutarTransferencia = 'S' for that exercise.
                    If (locContainerDe_Para("idTipo").AsInteger = 0 And glbExercicio <= 2015) Then
                        glbSQL = "DELETE FROM PPADeParaContaContabilNivel " & _
                                 "WHERE dtExercicio = " & CStr(locContainerDe_Para("dtExercicio").AsInteger)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then Exit Function
                    Else
                        glbSQL = "DELETE FROM PPADeParaManutencaoTCE "
                        glbSQL = glbSQL & " WHERE ehExecutarTransferencia = 'S' "
                        glbSQL = glbSQL & "   AND dtExercicio = " & CStr(locContainerDe_Para("dtExercicio").AsInteger)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then Exit Function
                    End If
                End If

                locContainerDe_Para.Data.MoveNext()
            End While

            'Deleta registro da empresa destino
            glbSQL = "DELETE FROM PPADeParaContaContabilNivel " & _
                     "WHERE dtExercicio = " & CStr(locContainerDe_Para("dtExercicio").AsInteger)
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then Exit Function

            If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()

            'Insere as Informações
            locContainerDestino.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, 512)
            ' Every loaded row is inserted in one Executar call, whatever its idTipo, and a
            ' failure returns False.
            locContainerDestino.Servico = enumContainerDBServico.enuInsert

            locContainerDestino.Data.LoadFromContainer(locContainerDe_Para.Data, "", False)

            If Not locContainerDestino.Executar Then Exit Function

            If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()
            'Processa Atualização
            locContainerDe_Para.Data.MoveFirst()

            If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(locContainerDe_Para.Data.Count, "Atualizando Relacionamento de Contas Contábeis")

            ' From exercise 2016, each row also becomes a relationship: idTipo 1 rows go through
            ' funGravaRelacionamentoContaContabil and the rest through funInsereManutencaoTCE,
            ' both with the exercise and the from/to level codes. A False from either stops the
            ' loop, but the function still returns True.
            If glbExercicio >= 2016 Then
                'gerar o relacionamento entre o exercicio 2015 e 2016 em PPARelacionamentoContaContabil
                While Not locContainerDe_Para.Data.EOF

                    If locContainerDe_Para("idTipo").AsInteger = 1 Then
                        If Not funGravaRelacionamentoContaContabil(locContainerDe_Para("dtExercicio").AsInteger, locContainerDe_Para("idNivelDe").AsString, locContainerDe_Para("idNivelPara").AsString, parTabMsgErro, 0, 0, 0, False) Then Exit While

                    Else
                        If Not funInsereManutencaoTCE(locContainerDe_Para("dtExercicio").AsInteger, locContainerDe_Para("idNivelDe").AsString, locContainerDe_Para("idNivelPara").AsString, parTabMsgErro) Then Exit While
                    End If
                    If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()

                    locContainerDe_Para.Data.MoveNext()
                End While
            End If
        End If

' Reached by normal completion, by an unreadable file and by both GoTo exits, and in each of these
' cases the result is True.
FimImportacao:
        funImportaDeParaCC = True

        'apaga a memória dos Containers
        locContainerDe_Para = Nothing

    End Function

    '----------------------------------------------------------------------------------------------------------------------------
    'Rotina criada para gerar o pacote de atualização "antiga" do CLP
    '----------------------------------------------------------------------------------------------------------------------------
    Private Sub subAtualizaCLP_Vigencia2015(ByVal parNomeArquivoFisico As String)
        Dim locSQL As String

        ' Only the four listed package file names trigger the update; any other name returns
        ' without touching the database.
        If Not {"CP_MG_01012015_a_01012015_V15.dad", "CP_RJ_01012015_a_01012015_V18.dad", "CP_PA_01012015_a_01012015_V18.dad", "CP_MS_01012015_a_01012015_V18.dad"}.Contains(parNomeArquivoFisico) Then Return

        ' Each fixed standardized set with idSituacao 0 and a validity in 2015 gets idSituacao 1
        ' and a 'D_' prefix on its protocol, and the result of the call is not checked.
        locSQL = "UPDATE PPAConjuntoLancamentoPadronizado SET idSituacao = 1, cdProtocoloIdentificacao = 'D_' + cdProtocoloIdentificacao"
        locSQL = locSQL & " WHERE Year(dtVigencia) = 2015"
        locSQL = locSQL & "   AND inFixa = 1"
        locSQL = locSQL & "   AND idSituacao = 0"
        ' The NOT EXISTS clause limits the change to the earliest validity of each
        ' idConjuntoLancamento, so a 2015 row that has an older row with the same id is left
        ' alone.
        locSQL = locSQL & "   AND NOT EXISTS (SELECT 1 FROM PPAConjuntoLancamentoPadronizado Pai"
        locSQL = locSQL & "                    WHERE Pai.idConjuntoLancamento = PPAConjuntoLancamentoPadronizado.idConjuntoLancamento"
        locSQL = locSQL & "                      AND Pai.dtVigencia < PPAConjuntoLancamentoPadronizado.dtVigencia)"
        Call supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)
    End Sub

End Module
