' Imports two pairs of planning tables from an export zip: year-end closing entries with their
' debit, credit and balance-origin accounts, and identical-balance level rules with their
' accounts. Each table follows the same path. Its row is located in the table list, its .expdad
' file is extracted beside the source path and loaded into a container. The rows are walked to map
' each exported protocol to a local key, either the stored key or the next one after the table's
' current maximum, and matching database rows are deleted. The container is then handed to a
' second container set to insert. A parent table is always processed before its account table,
' because account rows reach their parent key through the parent's protocol. Account levels are
' passed through subCorrigeMascaraNivel with a level mask and then resolved to account codes
' through the chart of accounts.
Option Strict Off
Option Explicit On

Imports CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary

Partial Public Module modExportaDados

#Region "Funções - Importação"
    ''' <summary>
    ''' Imports the closing entries and then their accounts. Returns True only when the initial
    ''' maximum-key query runs and no later query, delete, hierarchy rebuild or insert fails; a
    ''' table whose file cannot be loaded is passed over without error. parMascaraNivel is written
    ''' back with the debit level of the account file's current row right after loading, and
    ''' parTabMsgErro collects messages. With parVerifica True the rows are still matched and
    ''' checked, but nothing is deleted or inserted. parExecutouRefazHierarquiaPlano defaults to
    ''' True, so the chart hierarchy is rebuilt only when the caller passes False.
    ''' </summary>
    Public Function funImportaEncerramentoExercicio(ByVal glfArquivoZip As SULibrary.clsZIP,
                                                    ByVal glfListaTabelas As SULibrary.clsContainer,
                                                    ByVal glfArquivoOrigem As String,
                                                    ByRef parTabMsgErro() As typMsgErroAtualiza,
                                                    ByRef parMascaraNivel As String,
                                                    Optional ByVal parVerifica As Boolean = False,
                                                    Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing,
                                                    Optional ByRef parExecutouRefazHierarquiaPlano As Boolean = True) As Boolean

        ' Holds the parent rows once their local keys have been written. It stays loaded through
        ' the account step, which searches it by protocol.
        Dim objArquivoImportacao As New SULibrary.clsContainerDB
        Dim objArquivoImportacaoContas As New SULibrary.clsContainerDB
        ' Insert-only container. It is used first for the parent table and replaced by a new
        ' instance before the account table.
        Dim objArquivoParaNovoContas As New SULibrary.clsContainerDB
        Dim rsPesquisa As New RecordSetFinanceira
        Dim txtSql As String
        Dim mAchou As Boolean
        ' Highest key in use. Each protocol not found in the database takes the next value, so new
        ' keys stay above every stored one.
        Dim mIdAux As Integer
        Dim mCodigoLancamento As Integer
        Dim mDsLancamento As String = ""
        Dim mCodigoProtocolo As String = ""
        ' Starts as the file's date. For a matched entry it becomes the stored date of the row
        ' with the same key and date, and is then passed to funExisteMesmaDataAtivo.
        Dim mDtVigencia As Date
        Dim mCodigoContaDebito As Integer
        Dim mCodigoContaCredito As Integer
        Dim mCodigoContaOrigemSaldo As Integer
        Dim mIdSituacao As Integer
        Dim mMsgAcerto As String = ""

        mAchou = False
        ' COALESCE turns an empty table into 0, so the first new entry gets key 1. If this query
        ' fails, the function returns False without touching any table.
        rsPesquisa.setSQL("Select COALESCE(MAX(cdLancamento),0) ultimoId from PPALancamentoEncerramentoExercicio", enuBancoFinanceira.Principal)
        If rsPesquisa.Exec = True Then
            mIdAux = rsPesquisa("ultimoId")
            rsPesquisa = Nothing

            ' Locate moves the list's cursor to this table. Every FieldByName read below takes the
            ' table name and database id from that row.
            Call glfListaTabelas.Locate("nmTabela", "PPALancamentoEncerramentoExercicio")

            Call objArquivoImportacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                  glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                  SULibrary.TipoParametro.enuComAtividade)

            ' Declared before loading so the parent protocol can be read on every row. A blank
            ' value falls back to the row's own protocol.
            objArquivoImportacao.Data.AddField("cdProtocoloIdentificacaoPai", SULibrary.enuContainerDataType.enuInt)

            'Extrai o arquivo do zip
            Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem &
                                      "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

            'Carrega o arquivo de exportação no objeto.
            If objArquivoImportacao.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) = True Then
                ' The ByRef flag is set before the rebuild, so a caller sharing it across imports
                ' runs the rebuild only once. A failed rebuild aborts the import.
                If Not parExecutouRefazHierarquiaPlano Then
                    parExecutouRefazHierarquiaPlano = True
                    If Not fugRefazHierarquiaPlanoContas() Then Return False
                End If

                objArquivoImportacao.Data.MoveFirst()

                ' The partial progress bar is sized to the number of loaded rows and advanced once
                ' per row processed.
                If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(objArquivoImportacao.Data.Count, "Atualizando Encerramento do Exercício")

                Do While objArquivoImportacao.Data.EOF = False
                    mIdSituacao = 0
                    mDtVigencia = objArquivoImportacao.Data.FieldByName("dtVigencia").AsDate
                    ' A row exported as a child of another entry is filed under the parent's
                    ' protocol and so shares its key. When a parent protocol is present it wins;
                    ' otherwise the row's own protocol is used.
                    mCodigoProtocolo = If(Trim(objArquivoImportacao("cdProtocoloIdentificacaoPai").AsString) = "", objArquivoImportacao("cdProtocoloIdentificacao").AsString,
                                         objArquivoImportacao("cdProtocoloIdentificacaoPai").AsString)
                    'Primeiro faz a inclusão/atualização das informações principais do lançamento automático

                    txtSql = "SELECT cdLancamento FROM PPALancamentoEncerramentoExercicio WHERE cdProtocoloIdentificacao = " &
                                funSQLAjustaString(mCodigoProtocolo)
                    ' The recordset was released above. AutoNew6 gives a fresh instance before
                    ' each query.
                    VB6SpecialMethods.AutoNew6(rsPesquisa)
                    rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                    If Not rsPesquisa.Exec Then Return False

                    ' No stored entry has this protocol, so a new key is taken. Example: with a
                    ' stored maximum of 40, the first two unknown protocols get 41 and 42.
                    If rsPesquisa.EOF = True Then
                        mIdAux += 1
                        mCodigoLancamento = mIdAux
                    Else
                        mCodigoLancamento = rsPesquisa("cdLancamento")
                        rsPesquisa = Nothing

                        ' For an existing key, the stored row with the same vigencia date supplies
                        ' the situation and date. If there is none, the situation stays 0 and the
                        ' file's date is kept.
                        txtSql = "SELECT idSituacao, dtVigencia FROM PPALancamentoEncerramentoExercicio WHERE " &
                                    "cdLancamento = " & mCodigoLancamento & " AND dtVigencia = " &
                                    objArquivoImportacao("dtVigencia").SQLDate

                        VB6SpecialMethods.AutoNew6(rsPesquisa)
                        rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                        If Not rsPesquisa.Exec Then Return False
                        If rsPesquisa.EOF = False Then
                            mIdSituacao = rsPesquisa("idSituacao")
                            mDtVigencia = rsPesquisa("dtVigencia")
                        End If
                    End If
                    ' When either the stored or the incoming situation is 1, the incoming row
                    ' takes the stored value. Example: stored 1 and file 0 gives 1; no stored row
                    ' (0) and file 1 gives 0. Otherwise, with no stored situation, the row becomes
                    ' 1 when funExisteMesmaDataAtivo returns True for the row's own protocol, the
                    ' date and this table.
                    If mIdSituacao = 1 Or objArquivoImportacao.Data.FieldByName("idSituacao").AsInteger = 1 Then
                        objArquivoImportacao.Data.FieldByName("idSituacao").AsInteger = mIdSituacao
                    ElseIf mIdSituacao = 0 AndAlso funExisteMesmaDataAtivo(objArquivoImportacao("cdProtocoloIdentificacao").AsString, mDtVigencia, "PPALancamentoEncerramentoExercicio") Then
                        objArquivoImportacao.Data.FieldByName("idSituacao").AsInteger = 1
                    End If
                    rsPesquisa = Nothing
                    ' In verification mode the stored row is left in place and only the in-memory
                    ' rows are updated.
                    If Not parVerifica Then
                        'Se existir, executa o delete antes do insert
                        glbSQL = "DELETE FROM PPALancamentoEncerramentoExercicio WHERE cdLancamento = " & mCodigoLancamento &
                                " AND dtVigencia = " &
                                objArquivoImportacao("dtVigencia").SQLDate
                        ' supCreateRecordset runs the delete, and a failure aborts the import.
                        ' Removing the stored row for this key and date first lets the batch
                        ' insert re-create it without a duplicate.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.enuSnapshot, glbPlataforma) Then Return False

                    End If

                    'Atualiza o código do lançamento no objeto que será usado na gravação das contas
                    objArquivoImportacao.Data.FieldByName("cdLancamento").AsInteger = mCodigoLancamento

                    If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    objArquivoImportacao.Data.MoveNext()
                Loop

                'Agora move o incremento do objArquivoImportacao para o objArquivoParaNovo para executar o servico de insert
                'Isso é feito pois como eu uso o loadFromContainer, a inclusão ou atualizaçao é definido pelo servico do objArquivoParaNovo, e 
                'com isso esta gravando tudo como se estivesse atualizando
                If Not parVerifica Then
                    ' Runs once after the loop, so every row, with its rewritten key and
                    ' situation, is inserted in one Executar call.
                    objArquivoParaNovoContas.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                     glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                     SULibrary.TipoParametro.enuComAtividade)
                    objArquivoParaNovoContas.Servico = enumContainerDBServico.enuInsert
                    objArquivoParaNovoContas.Data.LoadFromContainer(objArquivoImportacao.Data, "", False)
                    If objArquivoParaNovoContas.Executar = False Then Return False

                End If

            Else
                'Se não tem o arquivo é uma versão antiga e não exportou esta tabela
            End If

            ' The account table is located whether or not the parent file existed.
            ' objArquivoImportacao still holds the parent rows for the protocol search below.
            Call glfListaTabelas.Locate("nmTabela", "PPALancamentoEncerramentoExercicioContas")

            ' A new instance so the parent insert's state does not carry into the account insert.
            objArquivoParaNovoContas = New SULibrary.clsContainerDB

            Call objArquivoImportacaoContas.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                        glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                        SULibrary.TipoParametro.enuComAtividade)
            ' Declared before loading so each row exposes the debit, credit and balance-origin
            ' levels and the parent protocol. The loop resolves these levels to account codes.
            objArquivoImportacaoContas.Data.AddField("cdNivelDebito", SULibrary.enuContainerDataType.enuInt)
            objArquivoImportacaoContas.Data.AddField("cdNivelCredito", SULibrary.enuContainerDataType.enuInt)
            objArquivoImportacaoContas.Data.AddField("cdNivelOrigemSaldo", SULibrary.enuContainerDataType.enuInt)
            objArquivoImportacaoContas.Data.AddField("cdProtocoloIdentificacaoPai", SULibrary.enuContainerDataType.enuInt)

            'Extrai o arquivo do zip
            Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem &
                                      "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

            'Carrega o arquivo de exportação no objeto.
            If objArquivoImportacaoContas.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) = True Then
                ' Read from the row current right after loading. These values stand in for any row
                ' whose parent protocol is not found, and mDtVigencia keeps this value for the
                ' deletes inside the loop.
                mCodigoLancamento = objArquivoImportacaoContas("cdLancamento").AsInteger
                mDtVigencia = objArquivoImportacaoContas("dtVigencia").AsDate
                ' This debit level is returned to the caller as the level mask and is passed to
                ' subCorrigeMascaraNivel together with the literal marker text.
                parMascaraNivel = objArquivoImportacaoContas("cdNivelDebito").AsString
                subCorrigeMascaraNivel(objArquivoImportacaoContas, parMascaraNivel, "(Missing Value)" & Chr(11) & Chr(12), mMsgAcerto)

                ' A correction message stops the whole account table. It goes to the error table,
                ' and no account row is deleted or inserted.
                If mMsgAcerto <> "" Then
                    subAlimentaTabelaErro(mMsgAcerto, enuFuncionalidade.enuFunEncerramentoExercicio, parTabMsgErro)
                Else

                    objArquivoImportacaoContas.Data.MoveFirst()

                    If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(objArquivoImportacaoContas.Data.Count, "Atualizando Encerramento do Exercício - Contas")

                    Do While objArquivoImportacaoContas.Data.EOF = False

                        ' Finds the parent in the already processed parent container by protocol.
                        ' Its cdLancamento is the local key assigned in the first loop. When
                        ' nothing matches, the key and description from the previous row are kept.
                        If objArquivoImportacao.Data.LocateWhere("cdProtocoloIdentificacao = " &
                            funSQLAjustaString(objArquivoImportacaoContas("cdProtocoloIdentificacaoPai").AsString), True) Then
                            mCodigoLancamento = objArquivoImportacao("cdLancamento").AsInteger
                            mDsLancamento = objArquivoImportacao("dsLancamento").AsString
                        End If

                        'Agora devo atualizar a conta de débito do lançamento, usando a mascara
                        txtSql = "SELECT PC.cdContaContabil, idTipoConta FROM PPAPlanoContaOcorrencia PCO, "
                        ' For each account, keeps only its latest occurrence dated on or before 31
                        ' December of the row's vigencia year. It then takes the account whose
                        ' level equals the row's debit level.
                        txtSql = txtSql & "      PPAPlanoConta PC "
                        txtSql = txtSql & " WHERE PCO.cdContaContabil = PC.cdContaContabil "
                        txtSql = txtSql & "   AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
                        txtSql = txtSql & "                              FROM PPAPlanoContaOcorrencia PPAOC "
                        txtSql = txtSql & "                              WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "

                        ' Example: a row valid on 30/06/2015 uses occurrences dated up to
                        ' 31/12/2015.
                        txtSql = txtSql & "                              And PPAOC.dtAlteracao <= " & funSQLAjustaData(VB6Methods.CDate6("31/12/" & Year(objArquivoImportacaoContas("dtVigencia").AsDate))) & " ) "
                        txtSql = txtSql & "   AND PC.cdNivelContabil = " & funSQLAjustaString(objArquivoImportacaoContas("cdNivelDebito").AsString)
                        VB6SpecialMethods.AutoNew6(rsPesquisa)
                        rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                        If Not rsPesquisa.Exec Then Return False
                        If rsPesquisa.EOF = False Then
                            mCodigoContaDebito = rsPesquisa("cdContaContabil")
                        Else
                            ' Messages are recorded only for exercises before 2016, but the row is
                            ' removed in every year so it is never inserted.
                            If glbExercicio < 2016 Then
                                glfMsg = "Conta Contábil " & objArquivoImportacaoContas("cdNivelDebito").AsString & " não cadastrada."
                                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunEncerramentoExercicio, parTabMsgErro)
                            End If

                            'Tira o registro para não gravar
                            objArquivoImportacaoContas.Data.Delete()
                            ' Removing the row replaces the usual advance, so the jump goes past
                            ' MoveNext.
                            GoTo prxItem
                        End If

                        rsPesquisa = Nothing

                        'Agora devo atualizar a conta de crédito do lançamento, usando a mascara
                        txtSql = "SELECT PC.cdContaContabil, idTipoConta FROM PPAPlanoContaOcorrencia PCO,"
                        txtSql = txtSql & "      PPAPlanoConta PC"
                        txtSql = txtSql & " WHERE PCO.cdContaContabil = PC.cdContaContabil"
                        txtSql = txtSql & "   AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
                        txtSql = txtSql & "                              FROM PPAPlanoContaOcorrencia PPAOC "
                        txtSql = txtSql & "                              WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "
                        txtSql = txtSql & "                              And PPAOC.dtAlteracao <= " & funSQLAjustaData(VB6Methods.CDate6("31/12/" & Year(objArquivoImportacaoContas("dtVigencia").AsDate))) & " ) "
                        txtSql = txtSql & "   AND PC.cdNivelContabil = " & funSQLAjustaString(objArquivoImportacaoContas("cdNivelCredito").AsString)
                        VB6SpecialMethods.AutoNew6(rsPesquisa)
                        rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                        If Not rsPesquisa.Exec Then Return False
                        ' The credit account is resolved with the same occurrence cutoff as the
                        ' debit account.
                        If rsPesquisa.EOF = False Then
                            mCodigoContaCredito = rsPesquisa("cdContaContabil")
                        Else
                            If glbExercicio < 2016 Then
                                If objArquivoImportacaoContas("cdNivelCredito").AsString = "" Then
                                    glfMsg = "Não foi informada a Conta Contábil de Crédito para o Encerramento do Exercício"
                                Else
                                    glfMsg = "Conta Contábil " & objArquivoImportacaoContas("cdNivelCredito").AsString & " não cadastrada."
                                End If
                            End If

                            ' Only a blank credit level removes the row and reports it. A
                            ' non-blank level with no matching account leaves the row in the batch
                            ' and moves on to the balance-origin step.
                            If objArquivoImportacaoContas("cdNivelCredito").AsString = "" Then
                                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunEncerramentoExercicio, parTabMsgErro)
                                If objArquivoImportacaoContas("cdNivelCredito").AsString = "" Then
                                    ' The criticism lines identify the entry by key and
                                    ' description and list its debit and balance-origin levels, so
                                    ' the user can find the row that lacks a credit account.
                                    subAdicionaDadosCritica(16, "Lançamento Base Origem: " & mCodigoLancamento & " " & mDsLancamento)
                                    subAdicionaDadosCritica(16, "Débito: " & objArquivoImportacaoContas("cdNivelDebito").AsString)
                                    subAdicionaDadosCritica(16, "Origem Saldo: " & objArquivoImportacaoContas("cdNivelOrigemSaldo").AsString)
                                End If
                                objArquivoImportacaoContas.Data.Delete()
                                GoTo prxItem
                            End If
                        End If

                        rsPesquisa = Nothing

                        ' Reset for each row because the balance origin is optional: a blank level
                        ' stores 0.
                        mCodigoContaOrigemSaldo = 0
                        If objArquivoImportacaoContas("cdNivelOrigemSaldo").AsString <> "" Then
                            'Agora devo atualizar a conta de origem de saldo do lançamento, usando a mascara
                            txtSql = "SELECT PC.cdContaContabil, idTipoConta FROM PPAPlanoContaOcorrencia PCO,"
                            txtSql = txtSql & "      PPAPlanoConta PC"
                            txtSql = txtSql & " WHERE PCO.cdContaContabil = PC.cdContaContabil"
                            txtSql = txtSql & "   AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
                            txtSql = txtSql & "                              FROM PPAPlanoContaOcorrencia PPAOC "
                            txtSql = txtSql & "                              WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "
                            txtSql = txtSql & "                              And PPAOC.dtAlteracao <= " & funSQLAjustaData(VB6Methods.CDate6("31/12/" & Year(objArquivoImportacaoContas("dtVigencia").AsDate))) & " ) "
                            txtSql = txtSql & "   AND PC.cdNivelContabil = " & funSQLAjustaString(objArquivoImportacaoContas("cdNivelOrigemSaldo").AsString)
                            VB6SpecialMethods.AutoNew6(rsPesquisa)
                            rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                            If Not rsPesquisa.Exec Then Return False
                            ' A level that is given but matches no account removes the row. It is
                            ' reported only for exercises before 2016.
                            If rsPesquisa.EOF = False Then
                                mCodigoContaOrigemSaldo = rsPesquisa("cdContaContabil")
                            Else
                                If glbExercicio < 2016 Then
                                    glfMsg = "Conta Contábil " & objArquivoImportacaoContas("cdNivelOrigemSaldo").AsString & " não cadastrada."
                                    subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunEncerramentoExercicio, parTabMsgErro)
                                End If
                                objArquivoImportacaoContas.Data.Delete()
                                GoTo prxItem
                            End If
                            rsPesquisa = Nothing
                        End If

                        ' Deletes every stored account row for the key and date before the batch
                        ' insert. The insert runs only after the loop, so repeating this delete
                        ' for each account of the same entry removes only previously stored rows,
                        ' never rows from this file. The date is mDtVigencia as read before the
                        ' loop.
                        If Not parVerifica Then
                            'Se existir, executa o delete antes do insert
                            'Faço Delet de tudo dessa chave para evitar incosistências com tabelas
                            'que importradas por exercicios ja encerrados
                            glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & " WHERE cdLancamento = " & mCodigoLancamento &
                                     " AND dtVigencia = " & funSQLAjustaData(mDtVigencia)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.enuSnapshot, glbPlataforma) Then Return False
                        End If

                        'Atualiza o código do lançamento no objeto que será usado na gravação das contas
                        objArquivoImportacaoContas.Data.FieldByName("cdLancamento").AsInteger = mCodigoLancamento
                        ' The resolved account codes replace the exported values, so the insert
                        ' stores local account codes.
                        objArquivoImportacaoContas.Data.FieldByName("cdContaContabilDebito").AsInteger = mCodigoContaDebito
                        objArquivoImportacaoContas.Data.FieldByName("cdContaContabilCredito").AsInteger = mCodigoContaCredito
                        objArquivoImportacaoContas.Data.FieldByName("cdContaContabilOrigemSaldo").AsInteger = mCodigoContaOrigemSaldo
                        If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        objArquivoImportacaoContas.Data.MoveNext()
prxItem:
                    Loop

                    'Agora move o incremento do objArquivoImportacaoContas para o objArquivoParaNovoContas para executar o servico de insert
                    'Isso é feito pois como eu uso o loadFromContainer, a inclusão ou atualizaçao é definido pelo servico do objArquivoParaNovoContas, e 
                    'com isso esta gravando tudo como se estivesse atualizando
                    If Not parVerifica Then
                        ' Same single batch insert as for the parent table. Rows removed in the
                        ' loop are no longer in the container and are not written.
                        objArquivoParaNovoContas.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                         glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                         SULibrary.TipoParametro.enuComAtividade)
                        objArquivoParaNovoContas.Servico = enumContainerDBServico.enuInsert
                        objArquivoParaNovoContas.Data.LoadFromContainer(objArquivoImportacaoContas.Data, "", False)
                        If objArquivoParaNovoContas.Executar = False Then Return False
                    End If
                End If
            Else
                'Se não tem o arquivo é uma versão antiga e não exportou esta tabela
            End If

            ' Set after both tables even when neither file could be loaded. Only failures return
            ' False earlier.
            mAchou = True
            objArquivoImportacaoContas = Nothing
            objArquivoImportacao = Nothing
        End If

        Return (mAchou)

    End Function

    ''' <summary>
    ''' Imports identical-balance rules and then their accounts. There is no verification mode:
    ''' matched rows are always deleted and the batch inserted. parMascaraNivel is only read, to
    ''' pass to subCorrigeMascaraNivel for the account levels. Returns True when the maximum-key
    ''' query runs and no later step fails; missing files are passed over.
    ''' </summary>
    Public Function funImportaNiveisSaldosIdenticos(ByVal glfArquivoZip As SULibrary.clsZIP,
                                                ByVal glfListaTabelas As SULibrary.clsContainer,
                                                ByVal glfArquivoOrigem As String,
                                                ByRef parTabMsgErro() As typMsgErroAtualiza,
                                                ByVal parMascaraNivel As String,
                                                Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        Dim objArquivoImportacao As New SULibrary.clsContainerDB
        Dim objArquivoParaNovoContas As New SULibrary.clsContainerDB
        Dim rsPesquisa As New RecordSetFinanceira
        Dim txtSql As String
        Dim mAchou As Boolean
        Dim mIdAux As Integer
        Dim mIdRegra As Integer
        Dim mDtVigencia As Date
        Dim mCodigoContaContabil As Integer
        Dim mIdSituacao As Short

        mAchou = False
        ' COALESCE turns an empty table into 0, so the first new rule gets key 1. A failed query
        ' returns False with nothing changed.
        rsPesquisa.setSQL("Select COALESCE(MAX(idRegra),0) ultimoId from PPANiveisSaldosIdenticos", enuBancoFinanceira.Principal)
        If rsPesquisa.Exec = True Then
            mIdAux = rsPesquisa("ultimoId")
            rsPesquisa = Nothing

            Call glfListaTabelas.Locate("nmTabela", "PPANiveisSaldosIdenticos")

            Call objArquivoImportacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                  glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                  SULibrary.TipoParametro.enuComAtividade)

            'Extrai o arquivo do zip
            Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem &
                                      "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

            'Carrega o arquivo de exportação no objeto.
            If objArquivoImportacao.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) = True Then
                objArquivoImportacao.Data.MoveFirst()

                If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(objArquivoImportacao.Data.Count, "Atualizando Níveis de Saldos Idênticos")

                Do While objArquivoImportacao.Data.EOF = False

                    'Primeiro faz a inclusão/atualização das informações principais do lançamento automático

                    txtSql = "SELECT idRegra, idSituacao, dtVigencia FROM PPANiveisSaldosIdenticos "
                    txtSql = txtSql & " WHERE cdProtocoloIdentificacao = " & funSQLAjustaString(objArquivoImportacao("cdProtocoloIdentificacao").AsString)
                    VB6SpecialMethods.AutoNew6(rsPesquisa)
                    rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                    If Not rsPesquisa.Exec Then Return False

                    ' A new protocol takes the next key (a stored maximum of 7 gives 8), while a
                    ' known one keeps its stored key. Only the key is written back into the row.
                    If rsPesquisa.EOF = True Then
                        mIdAux += 1
                        mIdRegra = mIdAux
                        mDtVigencia = objArquivoImportacao.Data.FieldByName("dtVigencia").AsDate
                    Else
                        mIdRegra = rsPesquisa("IdRegra")
                        mDtVigencia = rsPesquisa("dtVigencia")
                    End If

                    rsPesquisa = Nothing

                    'Se existir, executa o delete antes do insert
                    txtSql = "DELETE FROM PPANiveisSaldosIdenticos"
                    txtSql = txtSql & " WHERE cdProtocoloIdentificacao =  " & funSQLAjustaString(objArquivoImportacao("cdProtocoloIdentificacao").AsString)
                    ' Deletes by protocol, so every stored row of the rule goes regardless of date
                    ' before the batch insert replaces them.
                    If Not supCreateRecordset(txtSql, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.enuSnapshot, glbPlataforma) Then Return False

                    objArquivoImportacao.Data.FieldByName("idRegra").AsInteger = mIdRegra

                    If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    objArquivoImportacao.Data.MoveNext()
                Loop

                'Agora move o incremento do objArquivoImportacao para o objArquivoParaNovo para executar o servico de insert
                'Isso é feito pois como eu uso o loadFromContainer, a inclusão ou atualizaçao é definido pelo servico do objArquivoParaNovo, e 
                'com isso esta gravando tudo como se estivesse atualizando
                objArquivoParaNovoContas.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                 glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                 SULibrary.TipoParametro.enuComAtividade)
                ' The rules must be stored by this insert before the account loop, which looks its
                ' parents up in the database.
                objArquivoParaNovoContas.Servico = enumContainerDBServico.enuInsert
                objArquivoParaNovoContas.Data.LoadFromContainer(objArquivoImportacao.Data, "", False)
                If objArquivoParaNovoContas.Executar = False Then Return False

            Else
                'Se não tem o arquivo é uma versão antiga e não exportou esta tabela
            End If

            ' Located even when the rules file was missing.
            Call glfListaTabelas.Locate("nmTabela", "PPANiveisSaldosIdenticosContas")

            objArquivoParaNovoContas = New SULibrary.clsContainerDB

            ' Reinitializing the same container drops the rule rows. The account loop reads its
            ' parents from the database instead.
            Call objArquivoImportacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                  glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                  SULibrary.TipoParametro.enuComAtividade)
            ' Declared before loading so each account row exposes its level and the protocol of
            ' its rule.
            objArquivoImportacao.Data.AddField("cdNivelContabil", SULibrary.enuContainerDataType.enuInt)
            objArquivoImportacao.Data.AddField("cdProtocoloIdentificacaoPai", SULibrary.enuContainerDataType.enuInt)

            'Extrai o arquivo do zip
            Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem &
                                      "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

            'Carrega o arquivo de exportação no objeto.
            If objArquivoImportacao.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) = True Then

                'Corrige o nível indo para o disco 
                subCorrigeMascaraNivel(objArquivoImportacao, parMascaraNivel, "(Missing Value)" & Chr(11) & Chr(12))

                ' The levels have already been passed through subCorrigeMascaraNivel with the
                ' caller's mask before this scan.
                objArquivoImportacao.Data.MoveFirst()

                If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(objArquivoImportacao.Data.Count, "Atualizando Níveis de Saldos Idênticos - Contas")

                Do While objArquivoImportacao.Data.EOF = False

                    ' Reads the rule stored by the insert above by its protocol. The fields are
                    ' read without an EOF check, so each parent protocol is expected to exist in
                    ' the table.
                    txtSql = "SELECT idRegra, idSituacao, dtVigencia FROM PPANiveisSaldosIdenticos "
                    txtSql = txtSql & " WHERE cdProtocoloIdentificacao = " & funSQLAjustaString(objArquivoImportacao("cdProtocoloIdentificacaoPai").AsString)
                    VB6SpecialMethods.AutoNew6(rsPesquisa)
                    rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                    If Not rsPesquisa.Exec Then Return False
                    mIdSituacao = rsPesquisa("idSituacao")
                    mIdRegra = rsPesquisa("IdRegra")
                    mDtVigencia = rsPesquisa("dtVigencia")
                    rsPesquisa = Nothing


                    ' Account codes are resolved only for exercises before 2016. From 2016 on,
                    ' mCodigoContaContabil is not reassigned in this pass.
                    If glbExercicio < 2016 Then
                        txtSql = "SELECT PC.cdContaContabil, idTipoConta FROM PPAPlanoContaOcorrencia PCO,"
                        txtSql = txtSql & "      PPAPlanoConta PC"
                        txtSql = txtSql & " WHERE PCO.cdContaContabil = PC.cdContaContabil"
                        txtSql = txtSql & "   AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
                        txtSql = txtSql & "                              FROM PPAPlanoContaOcorrencia PPAOC "
                        txtSql = txtSql & "                              WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "

                        ' The occurrence cutoff is the row's own vigencia date, not year end.
                        ' Example: a row dated 01/03/2015 uses occurrences up to that day.
                        txtSql = txtSql & "                              And PPAOC.dtAlteracao <= " & funSQLAjustaData(objArquivoImportacao("dtVigencia").AsDate) & " ) "
                        txtSql = txtSql & "   AND PC.cdNivelContabil = " & funSQLAjustaString(objArquivoImportacao("cdNivelContabil").AsString)
                        VB6SpecialMethods.AutoNew6(rsPesquisa)
                        rsPesquisa.setSQL(txtSql, enuBancoFinanceira.Principal)
                        If Not rsPesquisa.Exec Then Return False
                        If rsPesquisa.EOF = False Then
                            mCodigoContaContabil = rsPesquisa("cdContaContabil")
                            'Não posso criticar a questão do tipo da conta (Sintetica ou analítica), pois isto é sujeito a mudanças ao longo do tempo. Os ids nao podem mudar
                            'Posso apenas em visualizar para ver se o plano de contas atual esta compatível com o do orgão de exporação
                            If rsPesquisa("idTipoConta") = "S" Then
                                glfMsg = "Conta Contábil " & objArquivoImportacao("cdNivelContabil").AsString & " sintética."
                                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNiveisSaldosIdenticos, parTabMsgErro, 2)
                                'Tira o registro para não gravar
                                objArquivoImportacao.Data.Delete()
                                GoTo prxItem
                            End If
                        Else
                            ' A missing account is reported, but the row stays in the batch.
                            glfMsg = "Conta Contábil " & objArquivoImportacao("cdNivelContabil").AsString & " não cadastrada."
                            subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNiveisSaldosIdenticos, parTabMsgErro)
                        End If

                    End If

                    ' Releases the recordset. The next lookup starts from a fresh instance made by
                    ' AutoNew6.
                    rsPesquisa = Nothing

                    'Se existir, executa o delete antes do insert
                    txtSql = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString
                    ' Deletes the stored account row for this rule, date and account before the
                    ' batch insert.
                    txtSql = txtSql & " WHERE idRegra = " & mIdRegra
                    txtSql = txtSql & "   AND dtVigencia = " & funSQLAjustaData(mDtVigencia)
                    txtSql = txtSql & "   AND cdContaContabil = " & mCodigoContaContabil
                    If Not supCreateRecordset(txtSql, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.enuSnapshot, glbPlataforma) Then Return False

                    objArquivoImportacao.Data.FieldByName("idRegra").AsInteger = mIdRegra
                    ' The rule's stored date replaces the file's date, so account rows line up
                    ' with the rule as it is kept in the database.
                    objArquivoImportacao.Data.FieldByName("dtVigencia").AsDate = mDtVigencia
                    objArquivoImportacao.Data.FieldByName("cdContaContabil").AsInteger = mCodigoContaContabil
                    If parAtualizaInformacoes IsNot Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    objArquivoImportacao.Data.MoveNext()
prxItem:
                Loop

                'Agora move o incremento do objArquivoImportacao para o objArquivoParaNovo para executar o servico de insert
                'Isso é feito pois como eu uso o loadFromContainer, a inclusão ou atualizaçao é definido pelo servico do objArquivoParaNovo, e 
                'com isso esta gravando tudo como se estivesse atualizando
                objArquivoParaNovoContas.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                                 glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                                 SULibrary.TipoParametro.enuComAtividade)
                objArquivoParaNovoContas.Servico = enumContainerDBServico.enuInsert
                objArquivoParaNovoContas.Data.LoadFromContainer(objArquivoImportacao.Data, "", False)
                ' A single insert writes every account row still in the container. Rows dropped as
                ' synthetic are no longer there.
                If objArquivoParaNovoContas.Executar = False Then Return False
            Else
                'Se não tem o arquivo é uma versão antiga e não exportou esta tabela
            End If

            ' Reached after both tables whether or not their files existed. Failures return False
            ' earlier.
            mAchou = True
            objArquivoImportacao = Nothing

        End If

        ' True means every step that ran succeeded.
        Return (mAchou)

    End Function

#End Region

End Module
