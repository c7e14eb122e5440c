' Imports exported data tables from a zip package into the database, one table per call, driven by
' the current row of a table list that supplies the table name (nmTabela) and its database id.
' Validation-rule and annex tables go through funImportaDadosTabelaValidacoes, which extracts the
' table's .expdad file, loads it and then upserts it by key, deletes dependent rows first, or
' writes row by row through RegrasValidacoesDAO. Funding-source imports for SICONFI and SIGFIS
' first renumber once per run, guarded by the shared glfExecutouRecalculo flag, and then call
' funImportaFonteDestinacao. That function writes vigência, nível, fonte, ocorrência, hierarquia
' and relacionamento in that order, carrying old-to-new ID dictionaries forward so child rows
' point at the parents' new IDs. The SICONFI matrix and SIGFIS nature imports use module flags so
' their heavy work runs once, and on SQLite databases every import entry point returns True
' without importing.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel
Imports Torravo.CP.Servicos
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Servicos.Validacao
Imports GARMETIX.Financeira.Dominio.Contabilidade
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Utils

Partial Public Module modExportaDados

#Region "Regras Validações"

    ''' <summary>
    ''' Returns False as soon as any delete, upsert or DAO write fails, and True otherwise. If the
    ''' extracted file does not load, nothing is written and the function still returns True.
    ''' parCamposChave is used only by the two upsert paths, and parTexto only labels the progress
    ''' bar in the PPAAnexoFonteItem path.
    ''' </summary>
    Private Function funImportaDadosTabelaValidacoes(parCamposChave As String, glfArquivoZip As SULibrary.clsZIP, glfListaTabelas As SULibrary.clsContainer,
                                                     glfArquivoOrigem As String, Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing,
                                                     Optional parTexto As String = "") As Boolean

        ' glfTabelaDB holds the rows loaded from the package, and glfTabelaAntiga is
        ' re-initialised and reused for every delete against the two dependent tables.
        Dim glfTabelaDB As New clsContainerDB
        Dim glfTabelaAntiga As New clsContainerDB
        Dim glfServico As RegrasValidacoesDAO
        Dim glfTabela As SULibrary.clsContainer
        funImportaDadosTabelaValidacoes = False

        ' The same nmTabela value selects the target table, the zip entry name and the extracted
        ' file name. The database id is cast to enuBancoFinanceira, so it must be a valid member
        ' of that enum.
        glfTabelaDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), SULibrary.TipoParametro.TabelaContainer)
        ' Extracts "<nmTabela>.expdad" into the glfArquivoOrigem folder. For nmTabela
        ' "PPAAnexoFonte" the file is written to glfArquivoOrigem & "\PPAAnexoFonte.expdad", and
        ' that is the path LoadXML reads next.
        glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        If glfTabelaDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

            ' Incoming item rows replace existing ones, so each row first deletes its matching
            ' rows in PPAAnexoFonteItem_RelGastosEducacao and PPAAnexoFonteItem_RelLRFGastosSaude
            ' by cdFonte, cdItem and dtVigencia. Only after all those deletes does the whole file
            ' get upserted.
            If glfListaTabelas.FieldByName("nmTabela").AsString = "PPAAnexoFonteItem" Then

                glfTabelaDB.Data.MoveFirst()

                If parAtualizaInformacoes IsNot Nothing Then
                    ' The progress maximum equals the number of incoming rows, and the loop
                    ' advances the bar once per row after both deletes.
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDB.Data.Count, "Atualizando Validações - " & parTexto)
                End If

                While Not glfTabelaDB.Data.EOF()

                    If glfListaTabelas.FieldByName("nmTabela").AsString = "PPAAnexoFonteItem" Then

                        ' Inicializar is called again for every row and every table before the
                        ' service, keys and key values are set, so each Executar deletes by the
                        ' current row's keys only.
                        glfTabelaAntiga.Inicializar("PPAAnexoFonteItem_RelGastosEducacao", enuBancoFinanceira.enumBPrimario, SULibrary.TipoParametro.TabelaContainer)
                        glfTabelaAntiga.Servico = enumContainerDBServico.enuDelete
                        glfTabelaAntiga.CamposChave = "cdFonte,cdItem,dtVigencia"

                        ' cdFonte is read and written as currency on both sides, so the key value
                        ' keeps the same type it had in the loaded file.
                        glfTabelaAntiga.Data.FieldByName("cdFonte").AsCurrency = glfTabelaDB.Data.FieldByName("cdFonte").AsCurrency
                        glfTabelaAntiga.Data.FieldByName("cdItem").AsInteger = glfTabelaDB.Data.FieldByName("cdItem").AsInteger
                        glfTabelaAntiga.Data.FieldByName("dtVigencia").AsDate = glfTabelaDB.Data.FieldByName("dtVigencia").AsDate

                        ' A failed delete returns False before the upsert runs. Deletes already
                        ' executed for earlier rows are not undone by this function.
                        If Not glfTabelaAntiga.Executar() Then
                            Exit Function
                        End If

                        glfTabelaAntiga.Inicializar("PPAAnexoFonteItem_RelLRFGastosSaude", enuBancoFinanceira.enumBPrimario, SULibrary.TipoParametro.TabelaContainer)
                        glfTabelaAntiga.Servico = enumContainerDBServico.enuDelete
                        glfTabelaAntiga.CamposChave = "cdFonte,cdItem,dtVigencia"

                        glfTabelaAntiga.Data.FieldByName("cdFonte").AsCurrency = glfTabelaDB.Data.FieldByName("cdFonte").AsCurrency
                        glfTabelaAntiga.Data.FieldByName("cdItem").AsInteger = glfTabelaDB.Data.FieldByName("cdItem").AsInteger
                        glfTabelaAntiga.Data.FieldByName("dtVigencia").AsDate = glfTabelaDB.Data.FieldByName("dtVigencia").AsDate

                        If Not glfTabelaAntiga.Executar() Then
                            Exit Function
                        End If
                        If parAtualizaInformacoes IsNot Nothing Then
                            parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        End If
                    End If

                    glfTabelaDB.Data.MoveNext()
                End While
                glfTabelaAntiga = Nothing
                ' Update-or-insert by the caller's key list. For this table the key list is
                ' "cdFonte,cdItem,dtVigencia", the same columns used by the deletes above.
                glfTabelaDB.Servico = enumContainerDBServico.enuUpdateInsert
                glfTabelaDB.CamposChave = parCamposChave

                ' The container's own progress bar is used only above 5000 rows. With 5000 rows it
                ' is off, and with 5001 it is on.
                glfTabelaDB.UsaBarraProgresso = (glfTabelaDB.Data.Count > 5000)

                If Not glfTabelaDB.Executar() Then
                    Exit Function
                End If
            ElseIf glfListaTabelas.FieldByName("nmTabela").AsString = "PPARegrasValidacoesPeriodos" Then
                ' Period rows cannot be upserted as loaded because their two ID columns must point
                ' at records already in the database. Each row is therefore copied into a one-row
                ' container, given IDs looked up through RegrasValidacoesDAO, and saved
                ' individually.
                glfTabela = New SULibrary.clsContainer
                glfServico = New RegrasValidacoesDAO

                glfTabelaDB.Data.MoveFirst()

                While Not glfTabelaDB.Data.EOF

                    ' DeleteAll, then Insert, then LoadRecordFromContainer leaves glfTabela
                    ' holding exactly the current source row, so the DAO never sees rows from
                    ' earlier iterations.
                    glfTabela.DeleteAll()
                    glfTabela.Insert()
                    glfTabela.LoadRecordFromContainer(glfTabelaDB.Data)

                    ' ID_PPAREGRASVALIDACOES is resolved from idRegra plus dtVigencia, which ties
                    ' the period to its parent rule as stored in the database.
                    glfTabela.FieldByName("ID_PPAREGRASVALIDACOES").AsInteger = glfServico.ObterIDRegra(glfTabela.FieldByName("idRegra").AsString,
                                                                                                        glfTabela.FieldByName("dtVigencia").AsDate)

                    ' The row ID is resolved from idRegra, dtVigencia and idMes. CShort throws an
                    ' OverflowException if idMes is outside the Short range.
                    glfTabela.FieldByName("ID").AsInteger = glfServico.ObterIDRegraPeriodos(glfTabela.FieldByName("idRegra").AsString,
                                                                                            glfTabela.FieldByName("dtVigencia").AsDate, CShort(glfTabela.FieldByName("idMes").AsInteger))

                    ' A failed save returns False. Period rows saved in earlier iterations stay
                    ' saved.
                    If Not glfServico.GravaRegraPeriodos(glfTabela) Then
                        Exit Function
                    End If

                    glfTabelaDB.Data.MoveNext()

                End While
            Else
                ' Default path for every other validation table: a plain update-or-insert of the
                ' whole file keyed by parCamposChave.
                glfTabelaDB.Servico = enumContainerDBServico.enuUpdateInsert
                glfTabelaDB.CamposChave = parCamposChave

                glfTabelaDB.UsaBarraProgresso = (glfTabelaDB.Data.Count > 5000)

                If Not glfTabelaDB.Executar() Then
                    Exit Function
                End If
            End If

        End If

        ' Reached after a successful write, and also when the file did not load.
        funImportaDadosTabelaValidacoes = True

        glfTabelaDB = Nothing
        glfTabelaAntiga = Nothing
        glfServico = Nothing
        glfTabela = Nothing

    End Function

    ''' <summary>
    ''' Maps each supported table name to its key columns and progress label and delegates the
    ''' import. A failed import leaves via Exit Function before the result is assigned, so it
    ''' returns False. A table name not listed here imports nothing and returns True.
    ''' </summary>
    Public Function funImportaRegrasValidacoesDemaisTabelas(glfArquivoZip As SULibrary.clsZIP, glfListaTabelas As SULibrary.clsContainer,
                                                            glfArquivoOrigem As String, Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        Dim glfRetorno As Boolean = False

        Select Case glfListaTabelas.FieldByName("nmTabela").AsString
            Case "RegrasValidacoesFiltros"
                ' The label passed here is shown only by the PPAAnexoFonteItem path, so for this
                ' table it does not reach the progress bar.
                If Not funImportaDadosTabelaValidacoes("cdCodigo,dtVigencia", glfArquivoZip, glfListaTabelas, glfArquivoOrigem, parAtualizaInformacoes, "Regras") Then
                    Exit Function
                End If

            Case "PPARegrasValidacoesPeriodos"
                ' The key list is passed for uniformity only, because this table takes the
                ' row-by-row DAO path, which ignores parCamposChave.
                If Not funImportaDadosTabelaValidacoes("idRegra,dtVigencia,idMes", glfArquivoZip, glfListaTabelas, glfArquivoOrigem, parAtualizaInformacoes, "Regras") Then
                    Exit Function
                End If

            Case "PPAAnexoFonte"
                If Not funImportaDadosTabelaValidacoes("cdFonte,dtVigencia", glfArquivoZip, glfListaTabelas, glfArquivoOrigem, parAtualizaInformacoes, "Anexos") Then
                    Exit Function
                End If

            Case "PPAAnexoFonteItem"
                ' This table name triggers the delete-then-upsert path in
                ' funImportaDadosTabelaValidacoes.
                If Not funImportaDadosTabelaValidacoes("cdFonte,cdItem,dtVigencia", glfArquivoZip, glfListaTabelas, glfArquivoOrigem, parAtualizaInformacoes, "Anexos - Itens") Then
                    Exit Function
                End If

            Case "PPAAnexoFonteItem_RelGastosEducacao"
                If Not funImportaDadosTabelaValidacoes("cdFonte,cdItem,dtVigencia", glfArquivoZip, glfListaTabelas, glfArquivoOrigem, parAtualizaInformacoes, "Anexos - Itens - Gastos com Saúde") Then
                    Exit Function
                End If

            Case "PPAAnexoFonteItem_RelLRFGastosSaude"

                If Not funImportaDadosTabelaValidacoes("cdFonte,cdItem,dtVigencia", glfArquivoZip, glfListaTabelas, glfArquivoOrigem, parAtualizaInformacoes, "Anexos - Itens - Gastos com Saúde - LRF") Then
                    Exit Function
                End If

        End Select

        ' Also reached when the table name matches no case, so unknown tables count as
        ' successfully imported.
        funImportaRegrasValidacoesDemaisTabelas = True


    End Function

#End Region

#Region "Importa Fonte Recurso SICONFI"
    ''' <summary>
    ''' Only the FONTEDESTINACAO entry of the list starts the SICONFI funding-source import, and
    ''' every other entry returns True. Any exception is rethrown as a new Exception that carries
    ''' the caught error's description as text but not the original as InnerException.
    ''' </summary>
    Public Function funImportaFonteRecursoSICONFI(parArquivoZip As SULibrary.clsZIP, parListaTabelas As SULibrary.clsContainer, parArquivoOrigem As String,
                                                  ByRef parTabMsgErro() As typMsgErroAtualiza, Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Try

            If (fugRetornaTipoBaseDados() = enuTipoBaseDados.SQLite) Then
                Return True
            End If


            If parAtualizaInformacoes IsNot Nothing Then
                ' The 5000 maximum is fixed here; funImportaFonteDestinacao later resets it to
                ' each table's real row count.
                parAtualizaInformacoes.subSetMaxProgressBarParcial(5000, "Atualizando Fontes de Recurso SICONFI")
            End If

            ' glfExecutouRecalculo is shared with the SIGFIS import, so the renumbering runs at
            ' most once for both origins until the flag is cleared again. A failed renumbering
            ' returns False and leaves the flag False, so the next call tries again.
            If Not glfExecutouRecalculo Then

                If Not fugRecalculaProximaNumeracaoFonteDestinacao() Then
                    Return False
                End If

                glfExecutouRecalculo = True

            End If

            Select Case parListaTabelas.FieldByName("nmTabela").AsString
                Case "FONTEDESTINACAO"
                    ' The origin enum decides which package tables are read and which label is
                    ' shown, and it tells the relationship service which base to work on.
                    Return funImportaFonteDestinacao(parArquivoZip, parListaTabelas, parArquivoOrigem, parTabMsgErro, parAtualizaInformacoes, enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi)
                Case Else
                    Return True
            End Select

        Catch ex As Exception
            Throw New Exception("Erro durante a importação das Fontes de Recurso SICONFI" & ": " & vbNewLine & Err.Description)
        End Try
    End Function
#End Region

#Region "Importa Fonte Recurso SIGFIS"

    ''' <summary>
    ''' Same flow as the SICONFI variant, sharing its renumbering flag, but it imports the SIGFIS
    ''' tables and, on success, also updates the SIGFIS vigências.
    ''' </summary>
    Public Function funImportaFonteRecursoSIGFIS(parArquivoZip As SULibrary.clsZIP, parListaTabelas As SULibrary.clsContainer, parArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza,
                                                 Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        Try

            If (fugRetornaTipoBaseDados() = enuTipoBaseDados.SQLite) Then
                Return True
            End If
            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(5000, "Atualizando Fontes de Recurso SIGFIS")
            End If

            If Not glfExecutouRecalculo Then

                If Not fugRecalculaProximaNumeracaoFonteDestinacao() Then
                    Return False
                End If

                glfExecutouRecalculo = True

            End If

            Select Case parListaTabelas.FieldByName("nmTabela").AsString

                Case "FONTEDESTINACAO"

                    Return funImportaFonteDestinacao(parArquivoZip, parListaTabelas, parArquivoOrigem, parTabMsgErro, parAtualizaInformacoes, enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Sigfis)

                Case Else
                    Return True

            End Select

        Catch ex As Exception
            Throw New Exception("Erro durante a importação das Fontes de Recurso SIGFIS" & ": " & vbNewLine & Err.Description)
        End Try

    End Function
#End Region

#Region "Importa SICONFI"

    ''' <summary>
    ''' Imports the SICONFI natures and chart of accounts at most once per run, guarded by
    ''' glfGerouPlanoContaSiconfi. Explicit failures return False, and runtime errors are rethrown
    ''' through TrataErro.
    ''' </summary>
    Public Function funImportaSICONFI(parArquivoZip As SULibrary.clsZIP, parListaTabelas As SULibrary.clsContainer, parArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza,
                                      Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        Dim glfVigenciaSiconfiDAO As New VigenciaSiconfiDAO

        ' Exercises up to 2018 are skipped unless one of the two checks holds. With glbExercicio =
        ' 2018 and both checks False the function returns True at once, while with 2019 it
        ' continues.
        If glbExercicio <= 2018 AndAlso Not funSouPilotoMSC() AndAlso Not fugUtilizaControleContaCorrente(False, True, False) Then
            Return True
        End If

        ' The PLANO_CONTA_OCORRENCIA entry clears the once-only flag, so processing that entry
        ' runs the full import again even if an earlier entry already did.
        If parListaTabelas.FieldByName("nmTabela").AsString = "PLANO_CONTA_OCORRENCIA" Then
            glfGerouPlanoContaSiconfi = False
        End If

        funImportaSICONFI = False
        ' Every error raised after this point jumps to TrataErro. Paths that leave through Exit
        ' Function return False because the result was set to False just before.
        On Error GoTo TrataErro

        If (fugRetornaTipoBaseDados() = enuTipoBaseDados.SQLite) Then
            ' Setting the flag on SQLite makes later calls skip the import too.
            glfGerouPlanoContaSiconfi = True
            Return True
        End If
        If Not glfGerouPlanoContaSiconfi Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(5000, "Atualizando Matriz de Saldos Contábeis")
            End If

            ' The renumbering runs before either import, and a failure stops the import with the
            ' flag still False.
            If Not fugRecalculaProximaNumeracaoSiconfi() Then
                Exit Function
            End If

            '-----------------------------------------------------------------------------------------------------------
            'DECRETO 2975.2013A
            'Conforme Decreto 2975/2013 esta rotina é executada 1 vez apenas para a base todas as UGs
            'Foi criado uma variável de trava que começa com false, quando executa esta rotina, variável
            'de trava é alterada para TRUE.
            '-----------------------------------------------------------------------------------------------------------

            If Not funImportaSICONFINatureza(parArquivoZip, parListaTabelas, parArquivoOrigem, parTabMsgErro, parAtualizaInformacoes) Then
                ' Natures are imported before the chart of accounts. If either step fails, the
                ' flag stays False, so a later call repeats both.
                Exit Function
            End If

            If Not funImportaSICONFIPlanoConta(parArquivoZip, parListaTabelas, parArquivoOrigem, parTabMsgErro, parAtualizaInformacoes) Then
                Exit Function
            End If

            glfGerouPlanoContaSiconfi = True

        End If

        Return True

' Only the On Error handler reaches this label, because the normal path returns before it.
TrataErro:
        Throw New Exception("Erro durante a importação da Matriz de Saldos Contábeis" & ": " & vbNewLine & Err.Description)

    End Function

#End Region

#Region "Importa Natureza SIGFIS"

    ''' <summary>
    ''' Imports the SIGFIS natures once, guarded by glfImportouNaturezaSIGFIS, which is set only
    ''' after a successful import or on SQLite. The exercise check works as in funImportaSICONFI: up
    ''' to 2018 it returns True unless one of the two checks holds.
    ''' </summary>
    Public Function funImportaNaturezaSIGFIS(parArquivoZip As SULibrary.clsZIP, parListaTabelas As SULibrary.clsContainer, parArquivoOrigem As String,
                                             ByRef parTabMsgErro() As typMsgErroAtualiza, Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Try

            If glbExercicio <= 2018 AndAlso Not funSouPilotoMSC() AndAlso Not fugUtilizaControleContaCorrente(False, True, False) Then
                Return True
            End If
            If (fugRetornaTipoBaseDados() = enuTipoBaseDados.SQLite) Then
                glfImportouNaturezaSIGFIS = True
                Return True
            End If

            If Not glfImportouNaturezaSIGFIS Then

                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(5000, "Atualizando Naturezas do SIGFIS")
                End If

                If Not fugRecalculaProximaNumeracaoNatureza() Then
                    Exit Function
                End If

                If Not funImportaSIGFISNatureza(parArquivoZip, parListaTabelas, parArquivoOrigem, parTabMsgErro, parAtualizaInformacoes) Then
                    Exit Function
                End If

                glfImportouNaturezaSIGFIS = True

            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Erro durante a importação das Naturezas do SIGFIS" & ": " & vbNewLine & Err.Description)
        End Try

    End Function


#End Region

    ''' <summary>
    ''' Loads eight containers from the package, reading the tables with the "_SIGFIS" suffix for
    ''' the SIGFIS origin, and writes them parents first. New IDs are carried through dictionaries:
    ''' vigência, then nível, then fonte, then ocorrência, hierarquia and relacionamento. Exit
    ''' Function paths return False, while integrity and relationship failures throw.
    ''' </summary>
    Private Function funImportaFonteDestinacao(parArquivoZip As SULibrary.clsZIP, parListaTabelas As SULibrary.clsContainer, parArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza,
                                               parAtualizaInformacoes As clsAtualizaInformacoes, parOrigemFonte As enuOrigemFonteDestinacao) As Boolean
'--------------------------------------------------------------------------------------------------
        Dim glfTabelaDBFonte As clsContainerDB
        Dim glfTabelaDBVigencia As clsContainerDB
        Dim glfTabelaDBNivel As clsContainerDB
        Dim glfTabelaDBOriginal As clsContainerDB
        Dim glfTabelaDBOcorrencia As clsContainerDB
        Dim glfTabelaDBOcorrenciaFilho As clsContainerDB
        Dim glfTabelaDBRelacionamento As New clsContainerDB
        Dim glfNmOrigem As String = ""

        ' This value is read before anything is written, so it records whether a vigência for the
        ' exercise existed before this import. It is set only for SIGFIS and is later passed to
        ' funAtualizaFontesSIGFIS.
        Dim glfVigencia As Boolean = False
        ' This list receives the existing parent;child ID pairs, and incoming hierarchy rows whose
        ' pair is already in it are skipped.
        Dim glfListaHierarquiaAux As New List(Of String)

        If parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Sigfis Then
            glfVigencia = funExisteVigenciaExercicio()
        End If

        ' There is one integrity helper per written table. Each one builds its structure from the
        ' container after that container has been written.
        Dim glfIntegridadeFonte As CriptoGlobal = New CriptoGlobal
        Dim glfIntegridadeOcorrencia As CriptoGlobal = New CriptoGlobal
        Dim glfIntegridadeRelacionamento As CriptoGlobal = New CriptoGlobal

        glfIntegridadeFonte.Inicializar(enuCriptoTabela.enmFonteDestinacao)
        glfIntegridadeOcorrencia.Inicializar(enuCriptoTabela.enmFonteDestinacaoOcorrencia)
        glfIntegridadeRelacionamento.Inicializar(enuCriptoTabela.enmFonteDestinacaoRelacionamento)

        'Cria a Fonte Destinação SICONFI

        glfTabelaDBFonte = funImportaConfiguraCarregaFonteDestinacaoOrigem(parArquivoZip, parListaTabelas, parArquivoOrigem, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO_ORIGEM", "FONTEDESTINACAO_ORIGEM_SIGFIS"))
        glfTabelaDBVigencia = funImportaConfiguraCarregaFonteDestinacaoVigencia(parArquivoZip, parListaTabelas, parArquivoOrigem, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO_VIGENCIA", "FONTEDESTINACAO_VIGENCIA_SIGFIS"))
        glfTabelaDBNivel = funImportaConfiguraCarregaFonteDestinacaoNivel(parArquivoZip, parListaTabelas, parArquivoOrigem, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO_NIVEL", "FONTEDESTINACAO_NIVEL_SIGFIS"))
        glfTabelaDBOriginal = funImportaConfiguraCarregaFonteDestinacao(parArquivoZip, parListaTabelas, parArquivoOrigem, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO", "FONTEDESTINACAO_SIGFIS"))
        glfTabelaDBOcorrencia = funImportaConfiguraCarregaFonteDestinacaoOcorrencia(parArquivoZip, parListaTabelas, parArquivoOrigem, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO_OCORRENCIA", "FONTEDESTINACAO_OCORRENCIA_SIGFIS"))
        ' The hierarchy table is loaded twice with a different last argument. The first container
        ' is only read and remapped, and the second receives just the pairs that still need
        ' inserting.
        glfTabelaDBOcorrenciaFilho = funImportaConfiguraCarregaFonteDestinacaoHierarquia(parArquivoZip, parListaTabelas, parArquivoOrigem, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO_HIERARQUIA", "FONTEDESTINACAO_HIERARQUIA_SIGFIS"), True)
        Dim glfTabelaDBOcorrenciaFilhoRegras As clsContainerDB = funImportaConfiguraCarregaFonteDestinacaoHierarquia(parArquivoZip, parListaTabelas, parArquivoOrigem, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO_HIERARQUIA", "FONTEDESTINACAO_HIERARQUIA_SIGFIS"), False)
        glfTabelaDBRelacionamento = funImportaConfiguraCarregaFonteDestinacaoRelacionamento(parArquivoZip, parListaTabelas, parArquivoOrigem, parOrigemFonte, If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "FONTEDESTINACAO_RELACIONAMENTO", "FONTEDESTINACAO_RELACIONAMENTO_SIGFIS"))

        glfNmOrigem = If(parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Siconfi, "Matriz de Saldos Contábeis", "SIGFIS")

        ' The origin table is written before any dictionary is built and takes no part in the ID
        ' remapping.
        If glfTabelaDBFonte.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDBFonte.Data.Count, "Atualizando " & glfNmOrigem & " (Fonte Destinação)")
            End If

            If Not glfTabelaDBFonte.Executar() Then
                Exit Function
            End If

        End If

        Dim glfDicionarioVigencia As VBLibrary.VB6Dictionary
        Dim glfDicionarioVigenciaTemp As VBLibrary.VB6Dictionary

        If glfTabelaDBVigencia.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDBVigencia.Data.Count, "Atualizando " & glfNmOrigem & " (Fonte Destinação)")
            End If


            ' The first pass maps DESCRICAO to the ID in the file. After Executar, the second pass
            ' reads ID again and maps the file ID to the ID the row now has. For example,
            ' DESCRICAO "X" with ID 7 in the file and ID 12 after the write gives the entry 7 ->
            ' 12 in glfDicionarioVigenciaTemp. DESCRICAO must be unique within the file for this
            ' to work.
            glfDicionarioVigencia = New VBLibrary.VB6Dictionary

            glfTabelaDBVigencia.Data.MoveFirst()

            While Not glfTabelaDBVigencia.Data.EOF

                glfDicionarioVigencia.Add(glfTabelaDBVigencia.Data.FieldByName("DESCRICAO").AsString,
                                          glfTabelaDBVigencia.Data.FieldByName("ID").AsInteger)

                glfTabelaDBVigencia.Data.MoveNext()

            End While


            If Not glfTabelaDBVigencia.Executar() Then
                Exit Function
            Else

                glfDicionarioVigenciaTemp = New VBLibrary.VB6Dictionary

                glfTabelaDBVigencia.Data.MoveFirst()

                While Not glfTabelaDBVigencia.Data.EOF

                    glfDicionarioVigenciaTemp.Add(glfDicionarioVigencia(glfTabelaDBVigencia.Data.FieldByName("DESCRICAO").AsString),
                                              glfTabelaDBVigencia.Data.FieldByName("ID").AsInteger)

                    glfTabelaDBVigencia.Data.MoveNext()

                End While

            End If

        End If

        Dim glfDicionarioNivelTemp As VBLibrary.VB6Dictionary

        If glfTabelaDBNivel.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDBNivel.Data.Count, "Atualizando " & glfNmOrigem & " (Fonte Destinação)")
            End If
            Dim glfDicionarioNivel = New VBLibrary.VB6Dictionary

            glfTabelaDBNivel.Data.MoveFirst()

            While Not glfTabelaDBNivel.Data.EOF

                ' Each nível row's vigência reference is rewritten to the vigência's new ID before
                ' it is stored. This relies on glfDicionarioVigenciaTemp, which exists only when
                ' the vigência file had rows.
                glfTabelaDBNivel.Data.FieldByName("ID_FONTEDESTINACAO_VIGENCIA").AsInteger = glfDicionarioVigenciaTemp(glfTabelaDBNivel.Data.FieldByName("ID_FONTEDESTINACAO_VIGENCIA").AsInteger)

                ' The key combines DESCRICAO with the already remapped vigência ID, such as
                ' "N1-12", so equal descriptions under different vigências stay distinct. The
                ' lookup after the write builds the same text.
                glfDicionarioNivel.Add(glfTabelaDBNivel.Data.FieldByName("DESCRICAO").AsString & "-" & CStr(glfTabelaDBNivel.Data.FieldByName("ID_FONTEDESTINACAO_VIGENCIA").AsInteger),
                        glfTabelaDBNivel.Data.FieldByName("ID").AsInteger)

                glfTabelaDBNivel.Data.MoveNext()

            End While

            If Not glfTabelaDBNivel.Executar() Then
                Exit Function
            Else
                glfDicionarioNivelTemp = New VBLibrary.VB6Dictionary

                glfTabelaDBNivel.Data.MoveFirst()

                While Not glfTabelaDBNivel.Data.EOF

                    glfDicionarioNivelTemp.Add(glfDicionarioNivel(glfTabelaDBNivel.Data.FieldByName("DESCRICAO").AsString & "-" & glfTabelaDBNivel.Data.FieldByName("ID_FONTEDESTINACAO_VIGENCIA").AsInteger),
                        glfTabelaDBNivel.Data.FieldByName("ID").AsInteger)

                    glfTabelaDBNivel.Data.MoveNext()

                End While
            End If

        End If

        Dim glfDicionarioOriginalTemp As VBLibrary.VB6Dictionary
        Dim glfDicionarioOriginal As VBLibrary.VB6Dictionary

        If glfTabelaDBOriginal.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDBOriginal.Data.Count, "Atualizando " & glfNmOrigem & " (Fonte Destinação)")
            End If

            ' Here IDs are assigned explicitly from the table's next number rather than read back
            ' after the write. Before the change, CODIGO is recorded with the file ID, and the
            ' nível reference is remapped through glfDicionarioNivelTemp.
            glfDicionarioOriginalTemp = New VBLibrary.VB6Dictionary

            glfTabelaDBOriginal.Data.MoveFirst()

            While Not glfTabelaDBOriginal.Data.EOF

                glfDicionarioOriginalTemp.Add(glfTabelaDBOriginal.Data.FieldByName("CODIGO").AsString, glfTabelaDBOriginal.Data.FieldByName("ID").AsInteger)

                glfTabelaDBOriginal.Data.FieldByName("ID_FONTEDESTINACAO_NIVEL").AsInteger = glfDicionarioNivelTemp(glfTabelaDBOriginal.Data.FieldByName("ID_FONTEDESTINACAO_NIVEL").AsInteger)

                glfTabelaDBOriginal.Data.FieldByName("ID").AsInteger = fugObterProximaNumeracaoTabelaCampo("FONTEDESTINACAO", "ID", 0, glbCdUgCriacao)

                glfTabelaDBOriginal.Data.MoveNext()
            End While

            If Not glfTabelaDBOriginal.Executar() Then
                Exit Function
            End If

            ' Maps the file ID to the new ID through CODIGO. For example, CODIGO "1500" with file
            ' ID 40 that received 903 gives 40 -> 903, and the child tables below use this map.
            glfDicionarioOriginal = New VBLibrary.VB6Dictionary

            glfTabelaDBOriginal.Data.MoveFirst()

            While Not glfTabelaDBOriginal.Data.EOF

                glfDicionarioOriginal.Add(glfDicionarioOriginalTemp(glfTabelaDBOriginal.Data.FieldByName("CODIGO").AsString),
                                          glfTabelaDBOriginal.Data.FieldByName("ID").AsInteger)

                glfTabelaDBOriginal.Data.MoveNext()
            End While

            ' An integrity failure throws instead of returning False, which aborts the import
            ' after the fonte rows are already stored.
            If Not glfIntegridadeFonte.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfTabelaDBOriginal) Then
                Throw New System.Exception("Falha indeterminada durante a atualização da integridade")
            End If

        End If

        If glfTabelaDBOcorrencia.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDBOcorrencia.Data.Count, "Atualizando " & glfNmOrigem & " (Ocorrência Fonte Destinação)")
            End If

            glfTabelaDBOcorrencia.Data.MoveFirst()

            While Not glfTabelaDBOcorrencia.Data.EOF

                ' Only references to fontes imported in this run are remapped, and any other ID is
                ' kept as given in the file. This step needs glfDicionarioOriginal, which is built
                ' only when the fonte file had rows.
                If glfDicionarioOriginal.Exists(glfTabelaDBOcorrencia.Data.FieldByName("ID_FONTEDESTINACAO").AsInteger) Then
                    glfTabelaDBOcorrencia.Data.FieldByName("ID_FONTEDESTINACAO").AsInteger = glfDicionarioOriginal.Item(glfTabelaDBOcorrencia.Data.FieldByName("ID_FONTEDESTINACAO").AsInteger)
                End If

                ' Every occurrence row gets a fresh ID from the table's numbering, whatever ID it
                ' had in the file.
                glfTabelaDBOcorrencia.Data.FieldByName("ID").AsInteger = fugObterProximaNumeracaoTabelaCampo("FONTEDESTINACAO_OCORRENCIA", "ID", 0, glbCdUgCriacao)

                glfTabelaDBOcorrencia.Data.MoveNext()
            End While

            glfTabelaDBOcorrencia.Data.MoveFirst()

            If Not glfTabelaDBOcorrencia.Executar() Then
                Exit Function
            End If

            If Not glfIntegridadeOcorrencia.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfTabelaDBOcorrencia) Then
                Throw New Exception("Falha indeterminada durante a atualização da integridade")
            End If
        End If

        ' Both ends of each link are remapped to the new fonte IDs. The link is then compared as
        ' "pai;filho" text, such as "903;910", against the pairs already stored, and only missing
        ' pairs are copied into the second container with a new ID.
        If glfTabelaDBOcorrenciaFilho.Data.Count > 0 Then

            If Not funRetornaHierarquiaFonteDestinacao(glfListaHierarquiaAux) Then
                Return False
            End If

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDBOcorrenciaFilho.Data.Count, "Atualizando " & glfNmOrigem & " (Hierarquia Fonte Destinação)")
            End If

            glfTabelaDBOcorrenciaFilho.Data.MoveFirst()

            While Not glfTabelaDBOcorrenciaFilho.Data.EOF

                If glfDicionarioOriginal.Exists(glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_PAI").AsInteger) Then
                    glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_PAI").AsInteger = glfDicionarioOriginal.Item(glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_PAI").AsInteger)
                End If

                If glfDicionarioOriginal.Exists(glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_FILHO").AsInteger) Then
                    glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_FILHO").AsInteger = glfDicionarioOriginal.Item(glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_FILHO").AsInteger)
                End If

                glfTabelaDBOcorrenciaFilho.Data.MoveNext()

            End While

            glfTabelaDBOcorrenciaFilho.Data.MoveFirst()
            While Not glfTabelaDBOcorrenciaFilho.Data.EOF
                Dim glfItem As String = glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_PAI").AsString & ";" & glfTabelaDBOcorrenciaFilho.Data.FieldByName("ID_FONTEDESTINACAO_FILHO").AsString
                If Not glfListaHierarquiaAux.Contains(glfItem) Then
                    glfTabelaDBOcorrenciaFilhoRegras.Data.Insert()
                    glfTabelaDBOcorrenciaFilhoRegras.Data.LoadRecordFromContainer(glfTabelaDBOcorrenciaFilho.Data)
                    glfTabelaDBOcorrenciaFilhoRegras.Data.FieldByName("ID").AsInteger = fugObterProximaNumeracaoTabelaCampo("FONTEDESTINACAO_HIERARQUIA", "ID", 0, glbCdUgCriacao)
                End If
                glfTabelaDBOcorrenciaFilho.Data.MoveNext()
            End While

            ' Nothing is written when every incoming pair already exists, and a failed write
            ' returns False.
            If glfTabelaDBOcorrenciaFilhoRegras.Data.Count > 0 Then
                glfTabelaDBOcorrenciaFilhoRegras.Data.MoveFirst()

                glfTabelaDBOcorrenciaFilhoRegras.UsaBarraProgresso = (glfTabelaDBOcorrenciaFilhoRegras.Data.Count > 5000)

                If Not glfTabelaDBOcorrenciaFilhoRegras.Executar() Then
                    Return False
                End If
            End If
        End If

        If parAtualizaInformacoes IsNot Nothing Then
            ' The progress bar is reset even when the file has no relationship rows, in which case
            ' its maximum is zero.
            parAtualizaInformacoes.subSetMaxProgressBarParcial(glfTabelaDBRelacionamento.Data.Count, "Atualizando " & glfNmOrigem & " (Relacionamento Fonte Destinação)")
        End If


        If glfTabelaDBRelacionamento.Data.Count > 0 Then

            Dim glfServicoFonteDestinacao As FonteDestinacaoServico = New FonteDestinacaoServico
            ' The service is scoped to 1 January of the exercise and to this origin, so its
            ' delete, existence check and default relationship apply only to this base.
            glfServicoFonteDestinacao.Inicializar(New Date(glbExercicio, 1, 1), parOrigemFonte)

            ' The existing relationships are backed up before the origin's relationships are
            ' deleted, and the imported ones replace them.
            If Not funRealizarBackupRelacionamentoFonteDestinacao() Then
                Return False
            End If

            If Not glfServicoFonteDestinacao.excluirRelacionamentosBaseOrigem() Then
                Throw New System.Exception("Falha ao realizar o relacionamento automático da fonte destinação " & glfNmOrigem)
            End If

            glfTabelaDBRelacionamento.Data.MoveFirst()

            While Not glfTabelaDBRelacionamento.Data.EOF

                If glfDicionarioOriginal.Exists(glfTabelaDBRelacionamento.Data.FieldByName("ID_FONTEDESTINACAO").AsInteger) Then
                    glfTabelaDBRelacionamento.Data.FieldByName("ID_FONTEDESTINACAO").AsInteger = glfDicionarioOriginal.Item(glfTabelaDBRelacionamento.Data.FieldByName("ID_FONTEDESTINACAO").AsInteger)
                End If

                glfTabelaDBRelacionamento.Data.MoveNext()

            End While

            glfTabelaDBRelacionamento.Data.MoveFirst()

            If Not glfTabelaDBRelacionamento.Executar() Then
                Exit Function
            End If

            ' If no fonte ends up related after the import, the service's default relationship is
            ' created, and a failure here throws.
            If Not glfServicoFonteDestinacao.ExisteFonteDestinacaoRelacionada() Then
                If Not glfServicoFonteDestinacao.FunRealizarRelacionamentoPadrao(True, True) Then
                    Throw New System.Exception("Falha ao realizar o relacionamento automático da fonte destinação " & glfNmOrigem)
                End If
            End If

            If Not glfIntegridadeRelacionamento.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfTabelaDBRelacionamento) Then
                Throw New System.Exception("Falha indeterminada durante a atualização da integridade")
            End If
        End If


        '---------------------------------------------------------------------------------------------
        'Atualizar VIGENCIA dos SIGFIS
        '---------------------------------------------------------------------------------------------

        If (parOrigemFonte = enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Sigfis AndAlso glfTabelaDBVigencia.Data.Count > 0) Then
            ' Runs only for SIGFIS, and only when the package carried vigência rows. It receives
            ' whether the exercise's vigência existed before this import.
            If Not funAtualizaFontesSIGFIS(glfVigencia) Then
                Return False
            End If
        End If
        'FINAL SICIONFI/SIGFIS

        funImportaFonteDestinacao = True

    End Function

    ''' <summary>
    ''' Looks up the SIGFIS vigência for 1 January of glbExercicio. It returns False when the lookup
    ''' fails or when the vigência found has Id 0, which this code treats as not found.
    ''' </summary>
    Private Function funExisteVigenciaExercicio() As Boolean
        Dim glfServico As New Servicos.FonteDestinacaoServico

        Dim dtVigencia As DateTime = New DateTime(glbExercicio, 1, 1)

        glfServico.Inicializar(dtVigencia, enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Sigfis)

        Dim glfVigencia As New FonteDestinacaoVigencia

        Dim glfRetorno As Boolean = glfServico.ObterVigencia(glfVigencia)

        If Not glfRetorno Then
            Return False
        End If

        Return glfVigencia.Id <> 0

    End Function

End Module
