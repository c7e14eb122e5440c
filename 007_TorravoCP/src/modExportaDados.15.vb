' Imports one conta corrente package from an extracted zip into four tables, in a fixed order:
' PPACC_TCE first, then PPACC_TCE_Contas, PPACC_TCE_Elementos and PPACC_TCE_Regras. For each
' table, the matching .expdad file is extracted to the origin folder and loaded into a container.
' Existing rows with the same conta corrente code and dtAlteracao are then deleted, and the loaded
' rows are bulk-inserted. The child tables find their parent's local code by looking up
' cdProtocoloIdentificacao in PPACC_TCE, so PPACC_TCE must be written before them. A copy of the
' PPACC_TCE rows is kept and used again when the Regras table is cleared.
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop
Imports Torravo.CP.Xbrl.App
Imports Torravo.CP.Xbrl.Importador
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao

Partial Public Module modExportaDados

    ''' <summary>
    ''' Returns True only if every database step succeeds. A missing contábil account or LCP does
    ''' not make it return False: it is written to parTabMsgErro and only blocks that table's
    ''' insert.
    ''' </summary>
    Public Function funImportaCC(ByVal glfArquivoZip As clsZIP,
                                 ByVal glfListaTabelas As clsContainer,
                                 ByVal glfArquivoOrigem As String,
                                 ByRef parTabMsgErro() As typMsgErroAtualiza,
                                 ByVal parMascaraNivel As String,
                                 Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        ' Reused for each of the four tables. Each stage calls Inicializar on it again before
        ' extracting and loading that table's file.
        Dim wfdContainerDB As New clsContainerDB
        ' Holds the insert for the current table. It is recreated before each child table so one
        ' table's rows are not carried into the next insert.
        Dim wfdContainerDBGravacao As New clsContainerDB
        ' Snapshot of the PPACC_TCE rows. It is read only in the second Regras pass, and stays
        ' empty if the PPACC_TCE file fails to load.
        Dim wfdContainer As New SULibrary.clsContainer
        Dim wfdReClc As New RecordSetFinanceira
        Dim wfdSQL As String = ""
        Dim wfdCodigoCC As Integer
        Dim wfdProtocoloIdentificacao As String = ""
        Dim wfdCodigoLCP As Integer
        ' Set when a row in Contas or Regras cannot be matched locally. While it is True, that
        ' table's final insert is skipped.
        Dim wfdErro As Boolean

        ' Defaults to False, so every GoTo Erro leaves the function returning False.
        funImportaCC = False


        ' Locate moves the current record of the table list, so the FieldByName calls below read
        ' nmTabela and idDataBase for PPACC_TCE.
        glfListaTabelas.Locate("nmTabela", "PPACC_TCE")

        Call wfdContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                        glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                        SULibrary.TipoParametro.IntegracaoCP)


        ' These fields are added to the container before LoadXML runs. cdProtocoloIdentificacaoPai
        ' is read in the pre-2016 code check below.
        Call wfdContainerDB.Data.AddField("Nivel", enuContainerDataType.enuString)
        Call wfdContainerDB.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.enuString)

        ' Extraction writes the file as "<origin folder>\<table>.expdad", and LoadXML reads it
        ' from that same path.
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        ' If the file fails to load, this whole table stage is skipped without error and the next
        ' table is processed.
        If wfdContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then
            ' For exercises up to 2018, and only when either of the two checks below holds, every
            ' loaded row with idTipo 2 gets idSituacao set to 0 before it is saved.
            If (modConstantesGerais.glbExercicio <= 2018) Then
                If funSouPilotoMSC() Or fugUtilizaControleContaCorrente(False, True, False) Then
                    wfdContainerDB.Data.MoveFirst()
                    While Not wfdContainerDB.Data.EOF()
                        If wfdContainerDB.Data.FieldByName("idTipo").AsInteger = 2 Then
                            wfdContainerDB.Data.FieldByName("idSituacao").AsInteger = 0
                        End If
                        wfdContainerDB.Data.MoveNext()
                    End While
                End If
            End If


            ' Before 2016, each incoming conta corrente's code is compared with the code already
            ' stored for the same protocol. The protocol used is the parent's protocol when one is
            ' set, otherwise the row's own. A mismatch is only logged and the import goes on; a
            ' failed query aborts.
            If (modConstantesGerais.glbExercicio < 2016) Then
                wfdContainerDB.Data.MoveFirst()
                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(wfdContainerDB.Data.Count(), "Atualizando Conta Corrente")
                End If

                While (Not wfdContainerDB.Data.EOF)
                    ' Trim treats a parent protocol of spaces only as absent, so the row's own
                    ' cdProtocoloIdentificacao is used instead.
                    wfdProtocoloIdentificacao = If(Trim(wfdContainerDB.Item("cdProtocoloIdentificacaoPai").AsString) = "", wfdContainerDB.Item("cdProtocoloIdentificacao").AsString, wfdContainerDB.Item("cdProtocoloIdentificacaoPai").AsString)
                    ' Single quotes are doubled so a protocol containing an apostrophe still forms
                    ' a valid string literal.
                    wfdSQL = "SELECT cdContaCorrenteTCE FROM PPACC_TCE WHERE cdProtocoloIdentificacao = '" & Replace(wfdProtocoloIdentificacao, "'", "''") & "'"
                    wfdReClc = New RecordSetFinanceira
                    wfdReClc.setSQL(wfdSQL)
                    If wfdReClc.Exec Then
                        If Not wfdReClc.EOF Then
                            ' Runs only when the protocol already exists locally. New protocols
                            ' have nothing to compare against.
                            If wfdReClc("cdContaCorrenteTCE") <> wfdContainerDB.Data.FieldByName("cdContaCorrenteTCE").AsInteger Then
                                glfMsg = "Código da Conta Corrente na base de dados (" &
                                         wfdReClc("cdContaCorrenteTCE") & ") do sistema é diferente do código da base de origem (" &
                                         wfdContainerDB.Data.FieldByName("cdContaCorrenteTCE").AsInteger & ")."
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunCC, parTabMsgErro, 1)
                            End If
                        End If
                        wfdReClc = Nothing
                        If Not parAtualizaInformacoes Is Nothing Then
                            parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        End If
                        wfdContainerDB.Data.MoveNext()
                    Else
                        GoTo Erro
                    End If
                End While
            End If

            'Deleta os registros antigos
            wfdContainerDB.Data.MoveFirst()
            ' Deletes any local row with the same code and dtAlteracao as an incoming row, so
            ' re-importing the same package replaces rows instead of adding copies.
            While (Not wfdContainerDB.Data.EOF)
                glbSQL = "DELETE FROM PPACC_TCE WHERE cdContaCorrenteTCE = " & wfdContainerDB.Item("cdContaCorrenteTCE").AsInteger & " AND dtAlteracao = " & wfdContainerDB.Item("dtAlteracao").SQLDate
                If supCreateRecordset(glbSQL, enuPesquisa.enuDirect, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuExecute, glbPlataforma) Then
                    wfdContainerDB.Data.MoveNext()
                Else
                    GoTo Erro
                End If
            End While

            ' Copies the loaded PPACC_TCE rows before the insert, so the second Regras pass can
            ' walk every imported conta corrente.
            wfdContainer.LoadFromContainer(wfdContainerDB.Data, "", False)

            'Guarda o codigo Antigo 
            'Inclui o novo registro
            wfdContainerDBGravacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, SULibrary.TipoParametro.IntegracaoCP)
            wfdContainerDBGravacao.Servico = enumContainerDBServico.enuInsert
            wfdContainerDBGravacao.Data.LoadFromContainer(wfdContainerDB.Data, "", False)
            ' PPACC_TCE is inserted with the codes from the file. The lookups in the later stages
            ' depend on these rows already being stored.
            If Not wfdContainerDBGravacao.Executar() Then GoTo Erro
        End If

        ' Same pattern for the accounts table. The file's conta corrente code is replaced by the
        ' local code found through cdProtocoloIdentificacao.
        glfListaTabelas.Locate("nmTabela", "PPACC_TCE_Contas")

        wfdContainerDBGravacao = New clsContainerDB

        Call wfdContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                        glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                        SULibrary.TipoParametro.IntegracaoCP)


        Call wfdContainerDB.Data.AddField("cdNivelContabil", enuContainerDataType.enuString)
        Call wfdContainerDB.Data.AddField("cdProtocoloIdentificacao", enuContainerDataType.enuString)

        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        If wfdContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

            ' Runs before the PPAPlanoConta lookup, so any change it makes to cdNivelContabil
            ' affects the values searched below.
            subCorrigeMascaraNivel(wfdContainerDB, parMascaraNivel)

            wfdContainerDB.Data.MoveFirst()

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(wfdContainerDB.Data.Count, "Atualizando Conta Corrente - Contas")
            End If

            wfdErro = False

            While (Not wfdContainerDB.Data.EOF)

                wfdSQL = "SELECT cdContaCorrenteTCE FROM PPACC_TCE WHERE cdProtocoloIdentificacao = '" & Replace(wfdContainerDB.Item("cdProtocoloIdentificacao").AsString, "'", "''") & "'"
                wfdReClc = New RecordSetFinanceira
                wfdReClc.setSQL(wfdSQL)
                If wfdReClc.Exec Then
                    ' Takes the local code that PPACC_TCE holds for this row's protocol, inserted
                    ' in the first stage.
                    wfdCodigoCC = wfdReClc("cdContaCorrenteTCE")
                    wfdReClc = Nothing
                Else
                    GoTo Erro
                End If

                ' Rows with a blank level skip the account lookup and keep the cdCodigo value from
                ' the file.
                If Trim(wfdContainerDB.Item("cdNivelContabil").AsString) <> "" Then

                    wfdSQL = "" & _
                             "         SELECT cdContaContabil " & _
                             "  FROM PPAPlanoConta " & _
                             " WHERE cdNivelContabil = '" & Replace(wfdContainerDB.Item("cdNivelContabil").AsString, "'", "''") & "'"
                    ' Chooses the plan-of-accounts vigência whose dtreferencia is the latest one
                    ' not after the row's dtAlteracao. For example, with vigências starting in two
                    ' consecutive years and a row altered between them, the earlier vigência is
                    ' used.
                    wfdSQL += " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia " & _
                              "                               FROM PPAPlanoContaVigencia" & _
                              "                               WHERE dtreferencia <= " & funSQLAjustaData(wfdContainerDB.Item("dtAlteracao").AsDate) & " " & _
                              "                            ORDER BY dtreferencia DESC)"

                    wfdReClc = New RecordSetFinanceira
                    wfdReClc.setSQL(wfdSQL)
                    If wfdReClc.Exec Then
                        If Not wfdReClc.EOF Then
                            ' Stores the local account code found for the level in cdCodigo.
                            wfdContainerDB.Data.FieldByName("cdCodigo").AsInteger = wfdReClc("cdContaContabil")
                        Else
                            glfMsg = "Conta Contábil " &
                                     wfdContainerDB.Item("cdNivelContabil").AsString & " não cadastrada."
                            Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunCC, parTabMsgErro, 1)

                            ' The loop keeps going so every unknown account gets logged in one
                            ' run, but the Contas insert below will not execute.
                            wfdErro = True
                        End If
                        wfdReClc = Nothing
                    Else
                        GoTo Erro
                    End If
                End If


                ' Uses the local code resolved above, not the file's code, so it removes exactly
                ' the rows the insert will recreate.
                glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString &
                         " WHERE cdContaCorrenteTCE = " & wfdCodigoCC &
                         " AND dtAlteracao = " & funSQLAjustaData(wfdContainerDB.Item("dtAlteracao").AsDate)
                If supCreateRecordset(glbSQL, enuPesquisa.enuDirect, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuExecute, glbPlataforma) Then
                    ' Overwrites the row's code only after the delete succeeds, so the inserted
                    ' rows carry the local parent key.
                    wfdContainerDB.Data.FieldByName("cdContaCorrenteTCE").AsInteger = wfdCodigoCC
                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If
                    wfdContainerDB.Data.MoveNext()
                Else
                    GoTo Erro
                End If
            End While
            'Inclui o novo registro
            wfdContainerDBGravacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                            glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                            SULibrary.TipoParametro.IntegracaoCP)
            wfdContainerDBGravacao.Servico = enumContainerDBServico.enuInsert
            wfdContainerDBGravacao.Data.LoadFromContainer(wfdContainerDB.Data, "", False)
            ' If any account level was missing, the Contas insert is skipped and the function
            ' still continues to the following tables.
            If Not wfdErro Then
                If Not wfdContainerDBGravacao.Executar() Then GoTo Erro
            End If
        End If


        ' Elementos follow the Contas pattern without the account lookup. The parent code is
        ' resolved by protocol, old rows are deleted, then all rows are inserted.
        glfListaTabelas.Locate("nmTabela", "PPACC_TCE_Elementos")

        wfdContainerDBGravacao = New clsContainerDB

        Call wfdContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                        glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                        SULibrary.TipoParametro.IntegracaoCP)


        Call wfdContainerDB.Data.AddField("cdProtocoloIdentificacao", enuContainerDataType.enuString)

        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        If wfdContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

            wfdContainerDB.Data.MoveFirst()

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(wfdContainerDB.Data.Count, "Atualizando Conta Corrente - Elementos")
            End If

            While (Not wfdContainerDB.Data.EOF)

                wfdSQL = "SELECT cdContaCorrenteTCE FROM PPACC_TCE WHERE cdProtocoloIdentificacao = '" & Replace(wfdContainerDB.Item("cdProtocoloIdentificacao").AsString, "'", "''") & "'"
                wfdReClc = New RecordSetFinanceira
                wfdReClc.setSQL(wfdSQL)
                If wfdReClc.Exec Then
                    ' Same protocol-to-local-code resolution as in the Contas stage. It relies on
                    ' PPACC_TCE having been written first.
                    wfdCodigoCC = wfdReClc("cdContaCorrenteTCE")
                    wfdReClc = Nothing
                Else
                    GoTo Erro
                End If

                glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString &
                         " WHERE cdContaCorrenteTCE = " & wfdCodigoCC &
                         " AND dtAlteracao = " & funSQLAjustaData(wfdContainerDB.Item("dtAlteracao").AsDate)

                If supCreateRecordset(glbSQL, enuPesquisa.enuDirect, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuExecute, glbPlataforma) Then
                    wfdContainerDB.Data.FieldByName("cdContaCorrenteTCE").AsInteger = wfdCodigoCC
                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If
                    wfdContainerDB.Data.MoveNext()
                Else
                    GoTo Erro
                End If
            End While
            'Inclui o novo registro
            wfdContainerDBGravacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                               glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                               SULibrary.TipoParametro.IntegracaoCP)
            wfdContainerDBGravacao.Servico = enumContainerDBServico.enuInsert
            wfdContainerDBGravacao.Data.LoadFromContainer(wfdContainerDB.Data, "", False)
            If Not wfdContainerDBGravacao.Executar() Then GoTo Erro
        End If

        ' Rules need two local keys: the conta corrente, found by protocol in PPACC_TCE, and the
        ' standardized entry (LCP), found by protocol in PPALancamentoPadronizado.
        glfListaTabelas.Locate("nmTabela", "PPACC_TCE_Regras")

        wfdContainerDBGravacao = New clsContainerDB

        Call wfdContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                        glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                        SULibrary.TipoParametro.IntegracaoCP)


        Call wfdContainerDB.Data.AddField("cdProtocoloIdentificacao", enuContainerDataType.enuString)
        Call wfdContainerDB.Data.AddField("cdProtocoloIdentificacaoLCP", enuContainerDataType.enuString)

        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        If wfdContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

            wfdErro = False

            wfdContainerDB.Data.MoveFirst()

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(wfdContainerDB.Data.Count, "Atualizando Conta Corrente - Regras (Parte 1)")
            End If

            While (Not wfdContainerDB.Data.EOF)
                wfdSQL = "SELECT cdContaCorrenteTCE FROM PPACC_TCE WHERE cdProtocoloIdentificacao = '" & Replace(wfdContainerDB.Item("cdProtocoloIdentificacao").AsString, "'", "''") & "'"
                wfdReClc = New RecordSetFinanceira
                wfdReClc.setSQL(wfdSQL)
                If wfdReClc.Exec Then
                    wfdCodigoCC = wfdReClc("cdContaCorrenteTCE")
                    wfdReClc = Nothing
                Else
                    GoTo Erro
                End If

                wfdSQL = "SELECT idLancamento FROM PPALancamentoPadronizado WHERE cdProtocoloIdentificacao = '" & Replace(wfdContainerDB.Item("cdProtocoloIdentificacaoLCP").AsString, "'", "''") & "'"
                wfdReClc = New RecordSetFinanceira
                wfdReClc.setSQL(wfdSQL)
                If wfdReClc.Exec Then
                    If Not wfdReClc.EOF Then
                        ' idLancamento is the local entry id. It is written into the rule row once
                        ' the delete below succeeds.
                        wfdCodigoLCP = wfdReClc("idLancamento")
                    Else
                        glfMsg = "LCP " & wfdContainerDB.Item("cdProtocoloIdentificacaoLCP").AsString & " não cadastrado."
                        ' An unknown LCP is logged and blocks the Regras insert, but the loop
                        ' continues so other missing LCPs are reported too.
                        wfdErro = True
                        Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunCC, parTabMsgErro, 1)
                    End If
                    wfdReClc = Nothing
                Else
                    GoTo Erro
                End If

                glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString &
         " WHERE cdContaCorrenteTCE = " & wfdCodigoCC &
         " AND dtAlteracao = " & funSQLAjustaData(wfdContainerDB.Item("dtAlteracao").AsDate)

                If supCreateRecordset(glbSQL, enuPesquisa.enuDirect, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuExecute, glbPlataforma) Then
                    wfdContainerDB.Data.FieldByName("cdContaCorrenteTCE").AsInteger = wfdCodigoCC
                    wfdContainerDB.Data.FieldByName("idLancamento").AsInteger = wfdCodigoLCP
                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If
                    wfdContainerDB.Data.MoveNext()
                Else
                    GoTo Erro
                End If
            End While

            ' Second pass over the PPACC_TCE snapshot. It deletes Regras rows for every imported
            ' conta corrente and dtAlteracao, including accounts that have no rule rows in the
            ' file.
            wfdContainer.MoveFirst()

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(wfdContainer.Count, "Atualizando Conta Corrente - Regras (Parte 2)")
            End If

            While (Not wfdContainer.EOF)
                wfdSQL = "SELECT cdContaCorrenteTCE FROM PPACC_TCE WHERE cdProtocoloIdentificacao = '" & Replace(wfdContainer.FieldByName("cdProtocoloIdentificacao").AsString, "'", "''") & "'"
                wfdReClc = New RecordSetFinanceira
                wfdReClc.setSQL(wfdSQL)
                If wfdReClc.Exec Then
                    ' The protocol comes from the snapshot row, so this is the same local code
                    ' that PPACC_TCE received in the first stage.
                    wfdCodigoCC = wfdReClc("cdContaCorrenteTCE")
                    wfdReClc = Nothing
                Else
                    GoTo Erro
                End If

                glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString &
         " WHERE cdContaCorrenteTCE = " & wfdCodigoCC &
         " AND dtAlteracao = " & funSQLAjustaData(wfdContainer.FieldByName("dtAlteracao").AsDate)

                ' No fields are changed here. This loop only deletes, and the rows inserted below
                ' come from wfdContainerDB.
                If supCreateRecordset(glbSQL, enuPesquisa.enuDirect, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuExecute, glbPlataforma) Then
                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If
                    wfdContainer.MoveNext()
                Else
                    GoTo Erro
                End If
            End While

            'Inclui o novo registro
            wfdContainerDBGravacao.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString,
                                               glfListaTabelas.FieldByName("idDataBase").AsInteger,
                                               SULibrary.TipoParametro.IntegracaoCP)
            wfdContainerDBGravacao.Servico = enumContainerDBServico.enuInsert
            wfdContainerDBGravacao.Data.LoadFromContainer(wfdContainerDB.Data, "", False)
            ' As with Contas, a missing LCP leaves the rules uninserted, while the function can
            ' still return True.
            If Not wfdErro Then
                If Not wfdContainerDBGravacao.Executar() Then GoTo Erro
            End If


        End If

        ' Reached only when no GoTo Erro was taken. Errors recorded in parTabMsgErro do not change
        ' this result.
        funImportaCC = True

        'libera memoria
        wfdContainerDB = Nothing

' Every database failure jumps here with the result still False. Nothing after the failed step
' runs.
Erro:

        Exit Function

    End Function


End Module
