Imports System.Data.SqlClient
Imports SULibrary.modSUSQL
Imports System.Runtime.InteropServices
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.PCG
Imports GARMETIX.Financeira.PL.Dominio
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Servicos.Aplicacao
Imports GARMETIX.Financeira.Aplicacao

Partial Public Module modExportaDados

#Region "[Importação de Tabela LCP]"

    ''' <summary>
    ''' Returns True only when no query, delete or container execution fails on the way to the end
    ''' and the temporary table is dropped; each such failure jumps to Final. glfListaTabelas must
    ''' let Locate find the entry table and must have the validity table on the following row.
    ''' Unknown accounts or references are written to parTabMsgErro and do not stop the import.
    ''' </summary>
    Public Function funImportaLCP(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, parMascaraPlano As String, Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim glfContainerOrigem As clsContainerDB
        Dim glfContainerDestino As clsContainerDB
        Dim glfRecordset As RecordSetFinanceira
        Dim glfSQL As String
        Dim glfRetorno As Boolean
        ' Highest idLancamento already in the target table, raised by one for each imported entry
        ' whose protocol isn't found there.
        Dim glfUltimoId As Int32
        Dim glfIdLancamento As Int32
        Dim glfcdProtocoloIdentificacaoPai As String = ""
        ' Accounts currently stored for the matched entry, passed to funTrataContaContabilLCPDDR;
        ' reset to 0 for every row so a new entry passes 0.
        Dim glfCdContaDebitoAtual, glfCdContaCreditoAtual As Int32
        ' Set per row by funEhNovoLCPDDR and cleared when an account lookup fails, which skips the
        ' extra account treatment for that side.
        Dim glfNovaRegraVigencia As Boolean

        glfRetorno = False

        glfContainerOrigem = New clsContainerDB
        glfContainerDestino = New clsContainerDB
        glfRecordset = New RecordSetFinanceira

        'obter ultimo idLancamento
        glfSQL = "Select COALESCE(MAX(idLancamento),0) ultimoId from PPALancamentoPadronizado"
        ' COALESCE makes an empty table yield 0, so the first new entry gets id 1.
        glfRecordset.setSQL(glfSQL)
        ' If this query fails nothing is imported and the function returns False after the
        ' temporary table is dropped.
        If glfRecordset.Exec Then
            glfUltimoId = glfRecordset.fields("ultimoId")

            glfRecordset = Nothing

            ' The current row of glfListaTabelas supplies the table name and database id for
            ' everything that follows, so this Locate must land on the entry table; its result
            ' isn't checked.
            glfListaTabelas.Locate("nmTabela", "PPALancamentoPadronizado")
            glfContainerDestino = New clsContainerDB

            glfContainerOrigem.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger)

            ' Extra columns read below: the two level codes feed the plan account lookups, the
            ' credit and debit protocols feed the reference lookups, and the parent protocol
            ' chooses which id a row receives.
            glfContainerOrigem.Data.AddField("Nivel", enuContainerDataType.enuInteger)

            glfContainerOrigem.Data.AddField("cdNivelContabilCredito", enuContainerDataType.enuInteger)
            glfContainerOrigem.Data.AddField("cdNivelContabilDebito", enuContainerDataType.enuInteger)

            glfContainerOrigem.Data.AddField("cdProtocoloIdentificacaoCredito", enuContainerDataType.enuInteger)
            glfContainerOrigem.Data.AddField("cdProtocoloIdentificacaoDebito", enuContainerDataType.enuInteger)
            glfContainerOrigem.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.enuInteger)

            ' The file is extracted into glfArquivoOrigem under the table name and read back from
            ' that path.
            glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad", glfArquivoOrigem + "\" + glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad")

            ' If loading fails the entry phase is skipped, but the validity phase below still runs
            ' and the function can still return True.
            If glfContainerOrigem.Data.LoadXML(glfArquivoOrigem + "\" + glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad") Then

                ' Runs with the plan mask before any lookup reads the level columns.
                subCorrigeMascaraNivel(glfContainerOrigem, parMascaraPlano)
                glfContainerOrigem.Data.MoveFirst()

                If parAtualizaInformacoes IsNot Nothing Then
                    ' The partial progress bar gets one step per row; each loop below resets its
                    ' maximum and increments once per row.
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainerOrigem.Data.Count, "Atualizando LCP")
                End If

                ' The per-user configuration table is created only here, after the file loads; if
                ' creation fails, Final drops whatever was left.
                If funTrataTabelaTemporariaConfiguracao(glfArquivoZip, glfArquivoOrigem, True) = False Then
                    GoTo Final
                End If


                ' This pass writes nothing to the database; it only rewrites ids and account codes
                ' in the loaded rows.
                Do While glfContainerOrigem.Data.EOF = False 'percorre a tabela para verificar se registro já existe

                    'se LCP actual não existir, então existe alguma LCP com este (cdprotocoloidentificacao = cdprotocoloidentificacaopai de algum registro), logo é para actualizar ainda o id
                    If Trim(glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacaoPai").AsString) = "" Then
                        ' Rows without a parent are keyed by their own protocol, so a parent row
                        ' and its children look up the same cdProtocoloIdentificacao and share one
                        ' idLancamento.
                        glfcdProtocoloIdentificacaoPai = glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacao").AsString
                    Else
                        glfcdProtocoloIdentificacaoPai = glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacaoPai").AsString
                    End If

                    ' Quotes are doubled so a protocol containing an apostrophe stays inside the
                    ' SQL literal.
                    glfSQL = "SELECT idLancamento, cdContaDebito, cdContaCredito FROM PPALancamentoPadronizado WHERE cdProtocoloIdentificacao = '" & Replace(glfcdProtocoloIdentificacaoPai, "'", "''") & "'"

                    glfCdContaCreditoAtual = 0
                    glfCdContaDebitoAtual = 0

                    glfRecordset = New RecordSetFinanceira
                    glfRecordset.setSQL(glfSQL)
                    If glfRecordset.Exec() = True Then

                        ' No stored entry for this protocol: a fresh id. Example: glfUltimoId 40
                        ' gives 41 to the first unmatched row and 42 to the next.
                        If glfRecordset.EOF = True Then
                            glfUltimoId = glfUltimoId + 1
                            glfIdLancamento = glfUltimoId
                        Else
                            ' Existing entry: its id is kept, so the delete pass below replaces
                            ' its rows for the same dtVigencia instead of adding a second entry.
                            glfIdLancamento = glfRecordset.fields("idLancamento")

                            If glfNovaRegraVigencia = True Then
                                glfCdContaDebitoAtual = glfRecordset.fields("cdContaDebito")
                                glfCdContaCreditoAtual = glfRecordset.fields("cdContaCredito")

                            End If

                        End If
                        glfRecordset = Nothing
                    Else
                        ' A failed lookup aborts the whole import.
                        GoTo Final
                    End If

                    ' Evaluated from the file's own idLancamento and dtVigencia, before that id is
                    ' overwritten at the end of the loop.
                    glfNovaRegraVigencia = funEhNovoLCPDDR(glfContainerOrigem.Data.FieldByName("idLancamento").AsInteger, glfContainerOrigem.Data.FieldByName("dtVigencia").AsDate)

                    'converter conta credito
                    Dim glfcdContaCredito As Int32 = 0
                    ' Only types 1 and 3 are converted; any other credit type keeps the
                    ' cdContaCredito read from the file.
                    If glfContainerOrigem.Data.FieldByName("idTipoCredito").AsInteger = 1 Then
                        ' The subquery picks the plan version in force on dtVigencia, the latest
                        ' dtreferencia not after it. Example: versions starting on day 10 and day
                        ' 50 with dtVigencia on day 30 select the day-10 version.
                        glfSQL = "         SELECT cdContaContabil "
                        glfSQL = glfSQL & "  FROM PPAPlanoConta "
                        glfSQL = glfSQL & " WHERE cdNivelContabil = '" & Replace(glfContainerOrigem.Data.FieldByName("cdNivelContabilCredito").AsString, "'", "''") & "'"
                        glfSQL = glfSQL & " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia "
                        glfSQL = glfSQL & "                               FROM PPAPlanoContaVigencia"
                        glfSQL = glfSQL & "                               WHERE dtreferencia <= " & funSQLAjustaData(glfContainerOrigem.Data.FieldByName("dtVigencia").AsDate) & " "
                        glfSQL = glfSQL & "                            ORDER BY dtreferencia DESC)"

                        glfRecordset = New RecordSetFinanceira
                        glfRecordset.setSQL(glfSQL)

                        If glfRecordset.Exec() = True Then
                            If glfRecordset.EOF = False Then
                                glfcdContaCredito = glfRecordset.fields("cdContaContabil")

                            Else
                                'erro
                                glfMsg = "Conta Contábil " & glfContainerOrigem.Data.FieldByName("cdNivelContabilCredito").AsString & " não cadastrada."

                                ' The message level is 1 when glbExercicio is before 2016 and 2
                                ' otherwise; the credit stays 0.
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunLCP, parTabMsgErro, If(glbExercicio < 2016, 1, 2))

                                glfNovaRegraVigencia = False
                            End If

                            glfRecordset = Nothing

                            If glfNovaRegraVigencia = True Then
                                ' Under the new rule the account may be replaced, based on the
                                ' level code, the account just found, the account stored for the
                                ' matched entry and the file's idLancamento.
                                glfcdContaCredito = funTrataContaContabilLCPDDR(glfContainerOrigem.Data.FieldByName("cdNivelContabilCredito").AsString, glfcdContaCredito, glfCdContaCreditoAtual, CInt(glfContainerOrigem.Data.FieldByName("idLancamento").AsString), glfContainerOrigem.Data.FieldByName("dtVigencia").AsDate, parTabMsgErro)
                            End If

                            ' Written back into the row so the insert stores the local account
                            ' code.
                            glfContainerOrigem.Data.FieldByName("cdContaCredito").AsInteger = glfcdContaCredito
                        Else
                            GoTo Final
                        End If
                    ElseIf glfContainerOrigem.Data.FieldByName("idTipoCredito").AsInteger = 3 Then
                        ' Type 3 credits store the local idContabilizacaoReferencia found through
                        ' the reference's protocol.
                        glfSQL = "SELECT TOP 1 idContabilizacaoReferencia FROM PPAContabilizacaoReferencia WHERE cdProtocoloIdentificacao = '" & Replace(glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacaoCredito").AsString, "'", "''") & "'"

                        glfRecordset = New RecordSetFinanceira
                        glfRecordset.setSQL(glfSQL)
                        If glfRecordset.Exec() = True Then

                            If glfRecordset.EOF = False Then
                                glfcdContaCredito = glfRecordset.fields("idContabilizacaoReferencia")

                            ElseIf glbTipoInstituicao <> TipoInstituicao.Municipal And funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) <> enuTipoBaseDados.BaseDados Then

                                ' A missing reference is reported only for non-municipal
                                ' institutions whose UG doesn't use the BaseDados accounting form;
                                ' in the other cases it passes without a message.
                                glfMsg = "Contabilização por Referência " & glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacaoCredito").AsString & " do LCP " & glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacao").AsString & " não cadastrada."

                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunLCP, parTabMsgErro, 1)

                            End If

                            glfRecordset = Nothing

                            ' Written even when nothing was found, so an unmatched reference
                            ' stores 0.
                            glfContainerOrigem.Data.FieldByName("cdContaCredito").AsInteger = glfcdContaCredito

                        Else
                            GoTo Final
                        End If
                    End If

                    'converter conta debito
                    Dim glfcdContaDebito As Int32 = 0
                    ' The debit side repeats the credit conversion with the debit columns and the
                    ' debit account of the matched entry.
                    If glfContainerOrigem.Data.FieldByName("idTipoDebito").AsInteger = 1 Then
                        glfSQL = "         SELECT cdContaContabil "
                        glfSQL = glfSQL & "  FROM PPAPlanoConta "
                        glfSQL = glfSQL & " WHERE cdNivelContabil = '" & Replace(glfContainerOrigem.Data.FieldByName("cdNivelContabilDebito").AsString, "'", "''") & "'"
                        glfSQL = glfSQL & " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia "
                        glfSQL = glfSQL & "                               FROM PPAPlanoContaVigencia"
                        glfSQL = glfSQL & "                               WHERE dtreferencia <= " & funSQLAjustaData(glfContainerOrigem.Data.FieldByName("dtVigencia").AsDate) & " "
                        glfSQL = glfSQL & "                            ORDER BY dtreferencia DESC)"

                        glfRecordset = New RecordSetFinanceira
                        glfRecordset.setSQL(glfSQL)

                        If glfRecordset.Exec() = True Then
                            If glfRecordset.EOF = False Then
                                glfcdContaDebito = glfRecordset.fields("cdContaContabil")

                            Else
                                'erro
                                glfMsg = "Conta Contábil " & glfContainerOrigem.Data.FieldByName("cdNivelContabilDebito").AsString & " não cadastrada."

                                ' Same message level rule as the credit side: 1 before 2016, 2
                                ' from then on; the debit stays 0.
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunLCP, parTabMsgErro, If(glbExercicio < 2016, 1, 2))

                                glfNovaRegraVigencia = False
                            End If

                            glfRecordset = Nothing


                            If glfNovaRegraVigencia = True Then
                                ' Uses the debit account currently stored for the matched entry.
                                glfcdContaDebito = funTrataContaContabilLCPDDR(glfContainerOrigem.Data.FieldByName("cdNivelContabilDebito").AsString, glfcdContaDebito, glfCdContaDebitoAtual, CInt(glfContainerOrigem.Data.FieldByName("idLancamento").AsString), glfContainerOrigem.Data.FieldByName("dtVigencia").AsDate, parTabMsgErro)
                            End If

                            glfContainerOrigem.Data.FieldByName("cdContaDebito").AsInteger = glfcdContaDebito
                        Else
                            GoTo Final
                        End If
                    ElseIf glfContainerOrigem.Data.FieldByName("idTipoDebito").AsInteger = 3 Then
                        ' Type 3 debits store the local idContabilizacaoReferencia found through
                        ' the debit protocol.
                        glfSQL = "SELECT TOP 1 idContabilizacaoReferencia FROM PPAContabilizacaoReferencia WHERE cdProtocoloIdentificacao = '" & Replace(glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacaoDebito").AsString, "'", "''") & "'"

                        glfRecordset = New RecordSetFinanceira
                        glfRecordset.setSQL(glfSQL)
                        If glfRecordset.Exec() = True Then

                            If glfRecordset.EOF = False Then
                                glfcdContaDebito = glfRecordset.fields("idContabilizacaoReferencia")

                            ElseIf glbTipoInstituicao <> TipoInstituicao.Municipal And funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) <> enuTipoBaseDados.BaseDados Then

                                glfMsg = "Contabilização por Referência " & glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacaoDebito").AsString & " do LCP " & glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacao").AsString & " não cadastrada."

                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunLCP, parTabMsgErro, 1)

                            End If

                            glfRecordset = Nothing

                            ' 0 when no reference was found, as on the credit side.
                            glfContainerOrigem.Data.FieldByName("cdContaDebito").AsInteger = glfcdContaDebito

                        Else

                            GoTo Final
                        End If
                    End If

                    'Actualizar valor único do codigo do lcp
                    glfContainerOrigem.Data.FieldByName("idLancamento").asinteger = glfIdLancamento

                    ' One progress step per converted row.
                    If parAtualizaInformacoes IsNot Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    glfContainerOrigem.Data.MoveNext()

                Loop

                ' Second pass over the same rows, now carrying the final ids.
                glfContainerOrigem.Data.MoveFirst()

                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainerOrigem.Data.Count, "Atualizando LCP - Vigência")
                End If

                ' Each (idLancamento, dtVigencia) pair is deleted first, so an entry imported
                ' again replaces its rows for that date.
                Do While glfContainerOrigem.Data.EOF = False
                    'exclui registro antes de importar
                    glbSQL = ""
                    glbSQL = glbSQL & "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & " "
                    glbSQL = glbSQL & " WHERE idLancamento = " & CStr(glfContainerOrigem.Data.FieldByName("idLancamento").AsInteger) & " "
                    glbSQL = glbSQL & "   AND dtVigencia = " & glfContainerOrigem.Data.FieldByName("dtVigencia").SQLDate

                    ' supCreateRecordset signals failure with True here; the lookups at the bottom
                    ' of the module read their recordset only when it returns False.
                    If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                        GoTo Final
                    End If


                    If parAtualizaInformacoes IsNot Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    glfContainerOrigem.Data.MoveNext()
                Loop

                ' The destination container copies all converted rows and inserts them in one
                ' Executar call; a False result aborts.
                glfContainerDestino.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger)

                glfContainerDestino.Servico = enumContainerDBServico.enuInsert

                glfContainerDestino.Data.LoadFromContainer(glfContainerOrigem.Data, "", False)

                If glfContainerDestino.Executar() = False Then
                    GoTo Final
                End If
            End If


            ''LCPVIgencia
            glfListaTabelas.MoveNext()

            ' The validity table is taken as the row right after the entry table in
            ' glfListaTabelas.
            glfContainerDestino = New clsContainerDB

            glfContainerOrigem.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger)
            ' The file links each validity row to its entry by the entry's protocol, not by its
            ' id.
            glfContainerOrigem.Data.AddField("cdProtocoloIdentificacaoLCP", enuContainerDataType.enuInteger)

            glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad", glfArquivoOrigem + "\" + glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad")

            If glfContainerOrigem.Data.LoadXML(glfArquivoOrigem + "\" + glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad") Then
                glfContainerOrigem.Data.MoveFirst()

                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainerOrigem.Data.Count, "Atualizando LCP - Vigência")
                End If

                Do While glfContainerOrigem.Data.EOF = False
                    ' Runs after the entry insert, so entries added above are found here with
                    ' their new ids.
                    glfSQL = "SELECT idLancamento FROM PPALancamentoPadronizado WHERE cdProtocoloIdentificacao = '" & Replace(glfContainerOrigem.Data.FieldByName("cdProtocoloIdentificacaoLCP").AsString, "'", "''") & "'"

                    glfRecordset = New RecordSetFinanceira
                    glfRecordset.setSQL(glfSQL)
                    If glfRecordset.Exec() = True Then
                        ' The target entry's id replaces the file's idLancamento for both the
                        ' delete and the insert.
                        glfIdLancamento = glfRecordset.fields("idLancamento")
                        glfRecordset = Nothing

                        'exclui registro antes de importar
                        glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & " WHERE idLancamento = " & glfIdLancamento & " AND dtVigencia = " & funSQLAjustaData(glfContainerOrigem.Data.FieldByName("dtVigencia").AsDate)

                        ' True means the delete failed, which aborts the import.
                        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                            GoTo Final
                        End If

                        'Actualizar valor único do codigo do lcp
                        glfContainerOrigem.Data.FieldByName("idLancamento").asinteger = glfIdLancamento
                    Else
                        GoTo Final
                    End If

                    If parAtualizaInformacoes IsNot Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    glfContainerOrigem.Data.MoveNext()

                Loop

                ' All validity rows are inserted in one Executar call after every old row was
                ' deleted.
                glfContainerDestino.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger)
                glfContainerDestino.Servico = enumContainerDBServico.enuInsert

                glfContainerDestino.Data.LoadFromContainer(glfContainerOrigem.Data, "", False)

                If glfContainerDestino.Executar() = False Then
                    GoTo Final
                End If
            End If
            ' Reached even when the validity file didn't load; only an earlier jump to Final
            ' leaves False.
            glfRetorno = True
        End If

Final:
        glfContainerOrigem = Nothing

        ' Runs on every exit path, so the per-user temporary table doesn't outlive the import; a
        ' False result overrides an otherwise successful run.
        Dim glfRetornoDropTmp As Boolean = funTrataTabelaTemporariaConfiguracao(glfArquivoZip, glfArquivoOrigem, False)

        If glfRetornoDropTmp = False Then
            glfRetorno = False
        End If

        funImportaLCP = glfRetorno
    End Function

    ''' <summary>
    ''' Returns True only when it reaches the end; any failed step jumps past the assignment and the
    ''' Boolean default False is returned. The table name includes the authenticated user's code, so
    ''' concurrent users get separate tables.
    ''' </summary>
    Private Function funTrataTabelaTemporariaConfiguracao(ByVal glfArquivoZip As SULibrary.clsZIP, parArquivoOrigem As String, parCriaTabela As Boolean) As Boolean
        'Cuidado com esse metodo
        ' Se parCriaTabela = True, criará a tabela temporária(TMP_CONFIGURACAO_LCP_ + usuario atual) com os dados de PPALancamentoPadronizadoConfiguracao.
        ' Se parCriaTabela = False, o método dropará a tabela TMP_CONFIGURACAO_LCP_   + usuario atual se existir

        Dim glfTabelaConfiguracao As String = "TMP_CONFIGURACAO_LCP_" & CInt(glbcdUsuarioAutentica)
        ' Holds the rows read from the package's configuration file while they are inserted into
        ' the temporary table.
        Dim glfContainerOrigem As New clsContainerDB

        ' An existing copy is dropped on both paths, so creation always starts from a fresh table.
        If fugExisteTabela(glfTabelaConfiguracao, glbDataBasePAODBC) Then
            supExecutaSQL("DROP TABLE " & glfTabelaConfiguracao, 128, glbDataBasePAODBC)
        End If

        If parCriaTabela Then
            ' idLancamento<>idLancamento matches no row, so SELECT INTO copies only the columns of
            ' PPALancamentoPadronizadoConfiguracoes and leaves the new table empty.
            If supExecutaSQL("SELECT * INTO " & glfTabelaConfiguracao & " FROM PPALancamentoPadronizadoConfiguracoes where idLancamento<>idLancamento", 128, glbDataBasePAODBC) = False Then GoTo Final

            ' The configuration file is extracted next to the entry files and read back from
            ' there.
            glfArquivoZip.Extrai("PPALancamentoPadronizadoConfiguracoes.expdad", parArquivoOrigem & "\PPALancamentoPadronizadoConfiguracoes.expdad")

            glfContainerOrigem.Inicializar(glfTabelaConfiguracao, enuBancoFinanceira.Prograd)
            glfContainerOrigem.Servico = enumContainerDBServico.enuInsert
            ' The container is emptied so only rows from the package file are inserted.
            glfContainerOrigem.Data.DeleteAll()
            glfContainerOrigem.Data.LoadXML(parArquivoOrigem & "\" & "PPALancamentoPadronizadoConfiguracoes.expdad", False)
            ' A failed insert leaves the function returning False; funImportaLCP then stops before
            ' its entry loop.
            If glfContainerOrigem.Executar = False Then GoTo Final
            glfContainerOrigem = Nothing

        End If

        ' On the drop path this is reached whatever DROP returned, since that result isn't
        ' checked.
        funTrataTabelaTemporariaConfiguracao = True

Final:

    End Function

    ''' <summary>
    ''' Returns the level code of an account from PPAPlanoConta, or Nothing when the query fails or
    ''' finds no row; in this module it only fills messages in funRetornaContaEspecifica.
    ''' </summary>
    Private Function funRetornaNivelContabil(parcdContaContabil As Integer) As String

        Dim glfRecordset As DAORecordset

        ' A False result from supCreateRecordset means the query ran and glfRecordset can be read.
        If supCreateRecordset("SELECT cdNivelContabil FROM PPAPlanoConta WHERE cdContaContabil = " & parcdContaContabil, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.enuSnapShot, glbPlataforma, glfRecordset) = False Then

            If glfRecordset.EOF = False Then
                funRetornaNivelContabil = glfRecordset.Fields("cdNivelContabil").Value
            End If

            glfRecordset.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns the entity account of line paridRegistro of a reference contabilization at the given
    ''' date, or 0 when there is none. When that line was configured under an account other than
    ''' parcdContaContabil, the entity account is kept only if PPAHierarquiaPlanoConta lists
    ''' parcdContaContabil as its parent. Otherwise a level 2 message is logged and 0 is returned.
    ''' </summary>
    Private Function funRetornaContaEspecifica(paridContabilizacaoReferencia As Integer, ByVal parDtVigencia As Date, pardsReferencia As String, paridRegistro As Integer, parcdContaContabil As Integer, ByRef parTabMsgErro() As typMsgErroAtualiza) As Integer

        Dim glfRecordset As DAORecordset

        ' The condition cdContaContabilEntidade > 0 skips lines without an entity account, so
        ' those lines return 0.
        If supCreateRecordset("SELECT cdContaContabil, cdContaContabilEntidade " & _
                              "  FROM PPAContabilizacaoReferenciaContas " & _
                              " WHERE idContabilizacaoReferencia = " & paridContabilizacaoReferencia & _
                              "   AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & _
                              "   AND idRegistro = " & paridRegistro & _
                              "   AND cdContaContabilEntidade > 0", _
                              0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.enuSnapShot, glbPlataforma, glfRecordset) = False Then

            If glfRecordset.EOF = False Then
                funRetornaContaEspecifica = glfRecordset.Fields("cdContaContabilEntidade").Value

                Dim glfCdContaContabilConfiguracao As Integer = glfRecordset.Fields("cdContaContabil").Value

                ' When the configured account equals parcdContaContabil, no hierarchy check is
                ' needed and the entity account is returned as it is.
                If glfCdContaContabilConfiguracao <> parcdContaContabil Then

                    ' Reuses glfRecordset, so the Close below acts on this second recordset.
                    ' Example: configured account 100, new account 200, entity account 150; if
                    ' there is no row with account 150 and parent 200, the message is logged and 0
                    ' is returned.
                    If supCreateRecordset("SELECT TOP 1 1 " &
                                          "FROM PPAHierarquiaPlanoConta " &
                                          "WHERE cdContaContabil = " & glfRecordset.Fields("cdContaContabilEntidade").Value &
                                          " AND cdContaContabilPai = " & parcdContaContabil, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.enuSnapShot, glbPlataforma, glfRecordset) = False Then

                        If glfRecordset.EOF Then
                            ' The message is built before the result is zeroed because it quotes
                            ' the entity account being removed.
                            glfMsg = "Foi realizada a alteração da Conta Contábil " & glfCdContaContabilConfiguracao & " - " & funRetornaNivelContabil(glfCdContaContabilConfiguracao) & " para " & parcdContaContabil & " - " & funRetornaNivelContabil(parcdContaContabil)
                            glfMsg &= " na linha " & paridRegistro & " do cadastro de Contabilização por Referência: " & paridContabilizacaoReferencia & " - " & pardsReferencia & "."
                            glfMsg &= " Mediante esta alteração a Conta da Entidade " & funRetornaContaEspecifica & " - " & funRetornaNivelContabil(funRetornaContaEspecifica) & " foi excluída, pois a Conta da Entidade (" & funRetornaContaEspecifica & ") não é um desdobramento da Conta Contábil (" & parcdContaContabil & ")."
                            funRetornaContaEspecifica = 0

                            Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunReferencia, parTabMsgErro, 2)
                        End If

                    End If

                End If

            End If

            ' Closes whichever recordset glfRecordset holds at this point, the hierarchy check or
            ' the first lookup.
            glfRecordset.Close()
        End If

    End Function

#End Region

End Module
