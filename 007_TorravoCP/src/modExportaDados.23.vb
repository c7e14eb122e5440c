' Imports exported accounting data into the financial database and keeps related account tables
' consistent. The level-relationship import reads one table out of a zip file, deletes stored rows
' that clash with each incoming row, and then inserts the whole file at once. Other routines link
' hierarchy children to subject groups, pick the ledger account an LCP entry should use
' (preferring analytic type "A" accounts), and copy contabilization-reference records to a new
' validity date with one account swapped for another. Validation messages collect in the
' module-level glfDadosCritica container. Several routines share the global glbSQL text and the
' glbExercicio year, and several stop at the first failed database call.
Imports System.ComponentModel
Imports System.Reflection
Imports DataType
Imports CP.Estrutura.Torravo
Imports CP.Estrutura.Torravo.FlagsExporta
Imports ExportadorStimulsoft.Classes
Imports GARMETIX.Financeira.CP.Aplicacao.FasesHistorico
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.PlanoFiscal
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports Microsoft.Office.Interop


Partial Module modExportaDados

    ''' <summary>
    ''' Imports the PPARelacNiveisContabeis rows from the zip. glfListaTabelas must hold a row for
    ''' that table; its idDataBase picks the database. The result stays False when a lookup, delete
    ''' or insert fails. When the XML does not load, nothing is changed and True is returned.
    ''' </summary>
    Function funImportaNiveisContasContabeisRelac(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parMascaraNivel As String, _
                Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim vllRelac As New clsContainerDB
        Dim vlbRelac As New clsContainerDB
        Dim vlrs As New RecordSetFinanceira
        Dim vlSQL As String = ""
        Dim vldtVigencia As Date

        funImportaNiveisContasContabeisRelac = False

        ' FieldByName reads from the current row of the shared table list, so this Locate must run
        ' before the table name is used below.
        Call glfListaTabelas.Locate("nmTabela", "PPARelacNiveisContabeis")
        Call vllRelac.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, _
                                  glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuImportacao)

        ' The file "<table>.expdad" is extracted into the origin folder and then loaded from there
        ' as XML.
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        If vllRelac.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) = True Then
            Call vllRelac.Data.MoveFirst
            If Not parAtualizaInformacoes Is Nothing Then
                ' The partial progress bar gets one step per incoming row, advanced at the end of
                ' each loop pass.
                Call parAtualizaInformacoes.subSetMaxProgressBarParcial(vllRelac.Data.Count, "Atualizando Relacionamento de Níveis Contábeis")
            End If
            Do While Not vllRelac.Data.EOF

                ' Looks for a stored row that matches either the protocol or the validity date.
                ' The stored dtVigencia is taken when one exists; otherwise the incoming date is
                ' taken.
                vlSQL = "SELECT dtVigencia FROM PPARelacNiveisContabeis "
                vlSQL = vlSQL & " WHERE cdProtocoloIdentificacao = " & funSQLAjustaString(vllRelac.Item("cdProtocoloIdentificacao").AsString) & _
                        " or dtVigencia = " & funSQLAjustaData(vllRelac.Item("dtVigencia").AsDate)
                vlrs = New RecordSetFinanceira
                Call vlrs.setSQL(vlSQL)
                If vlrs.Exec() Then
                    If vlrs.EOF Then
                        vldtVigencia = vllRelac.Data.FieldByName("dtVigencia").AsDate
                    Else
                        vldtVigencia = vlrs("dtVigencia")
                    End If
                Else
                    ' Aborting here returns False, but rows deleted in earlier passes stay
                    ' deleted.
                    Exit Function
                End If

                vlrs = Nothing

                ' Removes every stored row that shares the protocol or the date, so the bulk
                ' insert cannot duplicate either key. Example: incoming protocol "X" with date D
                ' removes stored ("X", any date) and also (any protocol, D).
                vlSQL = "DELETE FROM PPARelacNiveisContabeis"
                vlSQL = vlSQL & " WHERE cdProtocoloIdentificacao =  " & funSQLAjustaString(vllRelac.Item("cdProtocoloIdentificacao").AsString)
                vlSQL = vlSQL & "    OR dtVigencia = " & funSQLAjustaData(vllRelac.Item("dtVigencia").AsDate)

                ' supCreateRecordset runs the DELETE statement; a failure ends the import with
                ' False.
                If Not supCreateRecordset(vlSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuDynamic, glbPlataforma) Then
                    Exit Function
                End If

                If Not parAtualizaInformacoes Is Nothing Then
                    Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
                End If
                Call vllRelac.Data.MoveNext()
            Loop

            ' A second container for the same table does the insert, once for all rows, after
            ' every clashing row has been deleted.
            Call vlbRelac.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, _
                                      glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuImportacao)
            vlbRelac.Servico = enumContainerDBServico.enuInsert
            Call vlbRelac.Data.LoadFromContainer(vllRelac.Data, "", False)
            If Not vlbRelac.Executar() Then
                Exit Function
            End If
        End If
        ' Leaves the shared table list positioned on PPARelacNiveisContabeisContas for the caller.
        ' The Locate result is not checked.
        glfListaTabelas.Locate("nmTabela", "PPARelacNiveisContabeisContas")

        funImportaNiveisContasContabeisRelac = True

        vllRelac = Nothing

    End Function

    ''' <summary>
    ''' True when parTabela has a row with idSituacao 0 at the same dtVigencia under a different
    ''' protocol. The table name is concatenated, so it must have the cdLancamento,
    ''' cdProtocoloIdentificacao, dtVigencia and idSituacao columns.
    ''' </summary>
    Private Function funExisteMesmaDataAtivo(ByVal parcdProtocoloIdentificacao As String, ByVal parDtVigencia As Date, ByVal parTabela As String) As Boolean

        Dim vlSQL As String = "SELECT cdLancamento FROM " & parTabela
        Dim vlcontainer As New clsContainer

        Call CarregaSQL_PA(vlSQL & " WHERE cdProtocoloIdentificacao <> " & funSQLAjustaString(parcdProtocoloIdentificacao) _
                           & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia) & " AND idSituacao = 0", vlcontainer, False)

        funExisteMesmaDataAtivo = vlcontainer.Count > 0
    End Function

    ''' <summary>
    ''' Appends one message row to glfDadosCritica and creates its three fields on first use. Each
    ''' row is stamped with the current glfSequenciaErro, which this routine never advances.
    ''' </summary>
    Private Sub subAdicionaDadosCritica(ByVal parInFuncionalidade As Short, ByVal parDescricaoCritica As String)

        If glfDadosCritica Is Nothing Then
            glfDadosCritica = New clsContainer
            glfDadosCritica.AddField("inFuncionalidade", enuContainerDataType.enuInteger)
            glfDadosCritica.AddField("DescricaoCritica", enuContainerDataType.enuString)
            glfDadosCritica.AddField("nrSequenciaErro", enuContainerDataType.enuInteger)
        End If

        ' Insert makes a new current row, and the three assignments below fill it.
        Call glfDadosCritica.Insert()

        glfDadosCritica.FieldByName("inFuncionalidade").AsInteger = parInFuncionalidade

        glfDadosCritica.FieldByName("DescricaoCritica").AsString = parDescricaoCritica

        glfDadosCritica.FieldByName("nrSequenciaErro").AsInteger = glfSequenciaErro

    End Sub

    ''' <summary>
    ''' Empties the rows but keeps the container and its fields. Does nothing if no message was ever
    ''' added.
    ''' </summary>
    Public Sub subLimpaDadosCritica()

        If Not glfDadosCritica Is Nothing Then
            Call glfDadosCritica.DeleteAll()
        End If

    End Sub

    ''' <summary>
    ''' For each group row in parDados, finds the direct hierarchy children of its account or nature
    ''' that are not yet linked to that group, and inserts one link row per child into parTabela.
    ''' parTipoGrupo picks the hierarchy, the group key and the target column, and parTabela must be
    ''' the matching link table.
    ''' </summary>
    Private Sub subAdicionaFilhosGrupoAssunto(ByVal parDados As clsContainerDB, _
                     ByVal parTipoGrupo As enuTipoGruposAssunto, _
                     ByVal parTabela As String, Optional ByVal parPlanoContaGrupos As clsContainerDB = Nothing, _
                     Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing)

        Dim vlrs As RecordSetFinanceira
        Dim vlbGrupos As clsContainerDB
        Dim vlHashPkIncluidos As VBLibrary.VB6Dictionary

        Dim vlPK As String = ""
        Dim vlAlvo As String = ""
        Dim vlCampo As String = ""
        Dim vlFiltro As String = ""

        ' The cursor is reset before the count check. An empty list returns without opening any
        ' database object.
        parDados.Data.MoveFirst()

        If parDados.Data.Count = 0 Then
            Exit Sub
        End If

        'Cria o recordset para retornar a lista de contas do nó alvo
        vlrs = New RecordSetFinanceira
        'Cria o container do banco para inserir os registros
        vlbGrupos = New clsContainerDB
        'Cria o hash para controle da duplicidade
        vlHashPkIncluidos = New VBLibrary.VB6Dictionary

        'Inicializa o container de grupos com os dados da tabela
        Call vlbGrupos.Inicializar(parTabela, enuBancoFinanceira.enuBCF, TipoParametro.enuImportacao)

        'Gera o id vinculado ao alvo e pai
        vlbGrupos.Servico = enumContainerDBServico.enuInsert
        ' The container generates the key named in CamposChave for each inserted row. CamposChave
        ' is set per group type inside the loop.
        vlbGrupos.GeraId = True

        If Not parAtualizaInformacoes Is Nothing Then
            Call parAtualizaInformacoes.subSetMaxProgressBarParcial(parDados.Data.Count, "Atualizando Grupos de Assunto (Registros Filhos)")
        End If

        'Percorre a lista de grupos para incluir os filhos de cada um
        Do While Not parDados.Data.EOF

            ' glbSQL is shared global text, so it is cleared before each group builds its query.
            glbSQL = ""

            ' From exercise 2016, plan-account groups can be marked in parPlanoContaGrupos to skip
            ' replication to child accounts.
            If parTipoGrupo = enuTipoGruposAssunto.enutGAPlanoContas Then
                If glbExercicio >= 2016 Then
                    If Not parPlanoContaGrupos Is Nothing Then
                        ' The check applies only when parPlanoContaGrupos holds more than one row,
                        ' or a row with a nonzero id. A match for this group and dtAlteracao with
                        ' replicarFilhas 'N' skips the group. MoveNext must come before Continue
                        ' Do, otherwise the loop would revisit the same row. Skipped groups do not
                        ' advance the progress bar.
                        If parPlanoContaGrupos.Data.Count > 1 Or parPlanoContaGrupos.Data.FieldByName("idPlanoContaGrupos").AsInteger <> 0 Then
                            vlCampo = " idPlanoContaGrupos=" & parDados("idPlanoContaGrupos").AsInteger _
                                    & " AND dtAlteracao=" & parDados("dtAlteracao").AsDate _
                                    & " AND replicarFilhas = 'N'"
                            If parPlanoContaGrupos.Data.LocateWhere(vlCampo, True) Then
                                Call parDados.Data.MoveNext()
                                Continue Do
                            End If
                        End If
                    End If
                End If

                ' Each branch sets three names. CamposChave is the generated key, vlPK is the
                ' group column copied from parDados, and vlAlvo is the column that receives each
                ' child. Every query aliases the child as cdValorCampo so the insert loop below is
                ' shared.
                vlbGrupos.CamposChave = "idPlanoContaGruposContas"
                vlPK = "idPlanoContaGrupos"
                vlAlvo = "cdContaContabil"

                'Busca as contas filhos da conta atual
                glbSQL = glbSQL & "SELECT HPC.cdContaContabil AS cdValorCampo"
                glbSQL = glbSQL & "  FROM PPAHierarquiaPlanoConta HPC"
                glbSQL = glbSQL & " WHERE HPC.cdContaContabilPai = " & parDados("cdContaContabil").AsInteger
                glbSQL = glbSQL & "   AND NOT EXISTS (SELECT TOP 1 1"
                glbSQL = glbSQL & "                     FROM PPAPlanoContaGruposContas PCGC"
                glbSQL = glbSQL & "                    WHERE PCGC.cdContaContabil = HPC.cdContaContabil"
                glbSQL = glbSQL & "                      AND PCGC.idPlanoContaGrupos = " & parDados("idPlanoContaGrupos").AsInteger & ")"
            ElseIf parTipoGrupo = enuTipoGruposAssunto.enuTGANaturezaReceita Then
                vlbGrupos.CamposChave = "idNaturezaReceitaGruposRec"
                vlPK = "idNaturezaReceitaGrupos"
                vlAlvo = "idNaturezaReceita"
                'Busca as contas filhos da conta atual
                glbSQL = glbSQL & "SELECT HNR.idNaturezaReceita AS cdValorCampo"
                glbSQL = glbSQL & "  FROM PPAHierarquiaNaturezaReceita HNR"
                glbSQL = glbSQL & " WHERE HNR.idNaturezaReceitaPai = " & parDados("idNaturezaReceita").AsInteger
                glbSQL = glbSQL & "   AND NOT EXISTS (SELECT TOP 1 1"
                glbSQL = glbSQL & "                     FROM PPANaturezaReceitaGruposRec NRGR"
                glbSQL = glbSQL & "                    WHERE NRGR.idNaturezaReceita = HNR.idNaturezaReceita"
                glbSQL = glbSQL & "                      AND NRGR.idNaturezaReceitaGrupos = " & parDados("idNaturezaReceitaGrupos").AsInteger & ")"
            ElseIf parTipoGrupo = enuTipoGruposAssunto.enuTGANaturezaDespesa Then
                vlbGrupos.CamposChave = "idNaturezaDespesaGruposDesp"
                vlPK = "idNaturezaDespesaGrupos"
                vlAlvo = "idNaturezaDespesa"
                'Busca as contas filhos da conta atual
                glbSQL = glbSQL & "SELECT HND.idNaturezaDespesa AS cdValorCampo"
                glbSQL = glbSQL & "  FROM PPAHierarquiaNaturezaDespesa HND"
                glbSQL = glbSQL & " WHERE HND.idNaturezaDespesaPai = " & parDados("idNaturezaDespesa").AsInteger
                glbSQL = glbSQL & "   AND NOT EXISTS (SELECT TOP 1 1"
                glbSQL = glbSQL & "                     FROM PPANaturezaDespesaGruposDesp NDGD"
                glbSQL = glbSQL & "                    WHERE NDGD.idNaturezaDespesa = HND.idNaturezaDespesa"
                glbSQL = glbSQL & "                      AND NDGD.idNaturezaDespesaGrupos = " & parDados("idNaturezaDespesaGrupos").AsInteger & ")"
            End If

            ' A failed query ends the whole routine, and links inserted for earlier groups remain.
            If Not vlrs.ExecSQL(glbSQL) Then
                Exit Sub
            End If

            Do While Not vlrs.EOF
                ' The key is "group;child", for example "12;3101". The hash stops the same pair
                ' being inserted twice in one call, such as when parDados lists a group more than
                ' once.
                vlFiltro = parDados(vlPK).AsInteger & ";" & vlrs("cdValorCampo")
                If Not vlHashPkIncluidos.Exists(vlFiltro) Then
                    Call vlHashPkIncluidos.Add(vlFiltro, "")

                    ' The same container is reused for each insert: the two fields are overwritten
                    ' and Executar inserts one row.
                    vlbGrupos.Item(vlAlvo).AsInteger = vlrs("cdValorCampo")
                    vlbGrupos.Item(vlPK).AsInteger = parDados(vlPK).AsInteger

                    If Not vlbGrupos.Executar() Then
                        Exit Sub
                    End If

                End If

                Call vlrs.MoveNext()
            Loop

            If Not parAtualizaInformacoes Is Nothing Then
                Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If
            Call parDados.Data.MoveNext()
        Loop

        'Limpa os objetos da memória
        vlrs = Nothing
        ' The objects are released only on the normal path; the early Exit Sub returns skip this.
        vlbGrupos = Nothing
        vlHashPkIncluidos = Nothing

    End Sub

    ''' <summary>
    ''' True only when the per-user temp table TMP_CONFIGURACAO_LCP_&lt;glbcdUsuarioAutentica&gt;
    ''' has a row for this launch and date with idTipo 1 and idOpcao 14. False when there is no such
    ''' row or the query fails.
    ''' </summary>
    Private Function funEhNovoLCPDDR(ByVal paridLancamento As Integer, _
                                     ByVal parDtVigencia As Date) As Boolean

        'Verficar se há informações relativas ao controle da drenagem disponibilidade dos recursos incluídas no item 8 de lançamento
        Dim vlSql As String = "SELECT 1 FROM TMP_CONFIGURACAO_LCP_" & glbcdUsuarioAutentica
        Dim vlrs As VBLibrary.DAORecordset
        Const idTipoDDR = 1
        Const idOpcaoDDR = 14
        funEhNovoLCPDDR = False

        If supConsultaSQL(vlSql & " WHERE idTipo = " & idTipoDDR _
                          & "   AND idOpcao = " & idOpcaoDDR _
                          & "   AND idLancamento = " & paridLancamento _
                          & "   AND dtVigencia = " & funSQLAjustaData(parDtVigencia), 0, glbDataBasePAODBC, vlrs) Then
            If Not vlrs.EOF Then
                funEhNovoLCPDDR = True
            End If
            ' The recordset is closed only when the query succeeded, because vlrs is set only
            ' then.
            vlrs.Close()
        End If

    End Function

    ''' <summary>
    ''' Chooses the account code for an LCP entry. It starts from the XML account and keeps an
    ''' existing positive LCP account instead when it differs, funValidaEhContaFilho accepts the
    ''' pair, and it has a type at the date. A non-analytic choice is replaced by its single
    ''' analytic child, if there is one. Otherwise an error is logged. Example: XML 100, none
    ''' existing, 100 synthetic with only 101 analytic below it gives 101. With two analytic
    ''' children it logs the error and returns 100.
    ''' </summary>
    Private Function funTrataContaContabilLCPDDR(ByVal parCdNivelContabil As String, _
                                      ByVal parCdContaContabilXML As Integer, _
                                      ByVal parCdContaContabilLCPExistente As Integer, _
                                      ByVal paridLCP As Integer, _
                                      ByVal parDtVigencia As Date, _
                                      ByRef parTabMsgErro() As typMsgErroAtualiza) As Integer
        Dim vlcdContaContabilFinal As Integer
        Dim vlcdContaContabilFilha As Integer

        vlcdContaContabilFinal = parCdContaContabilXML
        If parCdContaContabilLCPExistente > 0 Then
            If parCdContaContabilLCPExistente <> parCdContaContabilXML Then
                If funValidaEhContaFilho(parCdContaContabilLCPExistente, parCdContaContabilXML) Then
                    If funRetornaTipoConta(parCdContaContabilLCPExistente, parDtVigencia) <> "" Then
                        vlcdContaContabilFinal = parCdContaContabilLCPExistente
                    End If
                End If
            End If

            If funRetornaTipoConta(vlcdContaContabilFinal, parDtVigencia, True) <> "A" Then
                ' funVerificaContaFilhaUnica is False only when its query fails. In that case the
                ' account is kept and no message is logged.
                If funVerificaContaFilhaUnica(vlcdContaContabilFilha, parDtVigencia, vlcdContaContabilFinal) Then
                    If vlcdContaContabilFilha > 0 Then
                        vlcdContaContabilFinal = vlcdContaContabilFilha
                    Else
                        glfMsg = "Conta Contábil " & parCdNivelContabil & " utilizada no LCP '" & paridLCP & "' é do tipo sintética. Selecione uma conta analítica no cadastro do LCP."
                        ' The message level passed is 1 before exercise 2016 and 2 from 2016 on.
                        subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunLCP, parTabMsgErro, If(glbExercicio < 2016, 1, 2))
                        ' On this path the fallback discards the existing account chosen above and
                        ' returns the XML account.
                        vlcdContaContabilFinal = parCdContaContabilXML
                    End If
                End If
            End If
        Else
            If funRetornaTipoConta(vlcdContaContabilFinal, parDtVigencia, True) <> "A" Then
                If funVerificaContaFilhaUnica(vlcdContaContabilFilha, parDtVigencia, vlcdContaContabilFinal) Then
                    If vlcdContaContabilFilha > 0 Then
                        vlcdContaContabilFinal = vlcdContaContabilFilha
                    Else
                        glfMsg = "Conta Contábil " & parCdNivelContabil & " utilizada no LCP '" & paridLCP & "' é do tipo sintética. Selecione uma conta analítica no cadastro do LCP."
                        subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunLCP, parTabMsgErro, If(glbExercicio < 2016, 1, 2))
                    End If
                End If
            End If
        End If
        Return vlcdContaContabilFinal
    End Function


    ''' <summary>
    ''' Returns True whenever the query runs. parCdContaFilhaUnica gets the child code only when
    ''' exactly one analytic child exists; for none or several it stays 0. Example: children 101 (A)
    ''' and 102 (A) give 0; only 101 (A) gives 101.
    ''' </summary>
    Private Function funVerificaContaFilhaUnica(ByRef parCdContaFilhaUnica As Integer,
                                                ByVal parDtVigencia As Date,
                                                ByVal parcdContaContabil As Integer) As Boolean

        Dim vlSql As String
        Dim vlrs As RecordSetFinanceira

        vlrs = New RecordSetFinanceira
        vlSql = "SELECT hpc.cdContaContabil "

        funVerificaContaFilhaUnica = True

        ' Reset first so a caller never sees a value left from a previous call.
        parCdContaFilhaUnica = 0

        vlSql = vlSql & "FROM PPAHierarquiaPlanoConta hpc, "
        vlSql = vlSql & "     PPAPlanoContaOCORRENCIA PPAOCOR, "
        vlSql = vlSql & "     PPAPlanoConta PPAPlano, "
        vlSql = vlSql & "     PPAPlanoContaNIVEL PPANIVEL, "
        vlSql = vlSql & "     PPAPlanoContaVigencia PPAVIG "
        ' The children are limited to the plan validity that fugBuscaVigenciaPlanoConta returns
        ' for the date. Rows where the account is its own parent are excluded.
        vlSql = vlSql & "Where hpc.cdContaContabilPai = " & parcdContaContabil
        vlSql = vlSql & "  AND PPAOCOR.idTipoConta = 'A' "
        vlSql = vlSql & "  AND hpc.cdContaContabil <> hpc.cdContaContabilPai "
        vlSql = vlSql & "  AND hpc.cdContaContabil = PPAOCOR.cdContaContabil "
        vlSql = vlSql & "  AND PPAOCOR.cdContaContabil = PPAPlano.cdContaContabil "
        vlSql = vlSql & "  AND PPAPlano.idPlanoContaNivel = PPANIVEL.idPlanoContaNivel "
        vlSql = vlSql & "  AND PPAVIG.idPlanoContaVigencia = PPANIVEL.idPlanoContaVigencia "
        vlSql = vlSql & "  AND PPAVIG.idPlanoContaVigencia = " & fugBuscaVigenciaPlanoConta(parDtVigencia)
        ' Only each account's latest occurrence row is compared, so the type 'A' test uses the
        ' most recent change.
        vlSql = vlSql & "  AND PPAOCOR.dtAlteracao = (SELECT MAX(dtAlteracao) "
        vlSql = vlSql & "                             FROM PPAPlanoContaOCORRENCIA PPAOC "
        vlSql = vlSql & "                             WHERE PPAOCOR.cdContaContabil  = PPAOC.cdContaContabil) "

        vlrs.setSQL(vlSql)
        If Not vlrs.Exec Then
            Return False
        End If

        ' Exactly one row is required. Any other count leaves the output at 0.
        If vlrs.RecordCount = 1 Then
            parCdContaFilhaUnica = vlrs("cdContaContabil")
        End If

        vlrs = Nothing
    End Function

    ''' <summary>
    ''' Moves contabilization references from one account to another at a validity date. For each
    ''' reference whose latest rows cite parContaContabilOrigem, it rebuilds the account rows at
    ''' that date with the destination account. It also copies item, element and header rows forward
    ''' when their latest date is earlier than that date. Returns False only when an exception is
    ''' caught.
    ''' </summary>
    Function funReplicaContabilizacaoReferencia(parContaContabilOrigem As Integer,
                                                Optional parDataVigencia As String = "",
                                                Optional parContaContabilDestino As Integer = 0,
                                                Optional parContainerAlteracoes As clsContainer = Nothing, Optional parSalvaContainer As Boolean = False) As Boolean
        Dim vlrs As New RecordSetFinanceira
        Dim vlSQL As String = ""
        Dim vldtVigencia As Date
        Dim vlcontainerSQL As clsContainer
        Dim vlrsAux As VBLibrary.DAORecordset
        Dim vlrsAux2 As VBLibrary.DAORecordset


        Try
            funReplicaContabilizacaoReferencia = True

            ' An empty date string defaults to January 1 of glbExercicio, so exercise 2023 gives
            ' 01/01/2023.
            vldtVigencia = VBLibrary.VB6Methods.CDate6(If(parDataVigencia <> "", parDataVigencia, "01/01/" & glbExercicio))



            vlcontainerSQL = New clsContainer

            'Identifica o registro do movimento contábil que foi modificado
            vlcontainerSQL.AddField("idPai")

            vlSQL = ""
            ' For each reference, only rows at that reference's latest date are checked for the
            ' origin account. GROUP BY yields one idPai per reference, in ascending order.
            vlSQL = vlSQL & " SELECT idContabilizacaoReferencia as idPai"
            vlSQL = vlSQL & "   FROM PPAContabilizacaoReferenciaContas "
            vlSQL = vlSQL & "  WHERE cdContaOriginal = " & parContaContabilOrigem
            vlSQL = vlSQL & "    AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAContabilizacaoReferenciaContas X "
            vlSQL = vlSQL & "                       WHERE X.idContabilizacaoReferencia = PPAContabilizacaoReferenciaContas.idContabilizacaoReferencia) "
            vlSQL = vlSQL & "  GROUP BY idContabilizacaoReferencia "
            vlSQL = vlSQL & "  ORDER BY idContabilizacaoReferencia "

            vlcontainerSQL.LoadFromSQL(vlSQL, glbDataBasePAODBC, 0, False)
            vlcontainerSQL.MoveFirst()
            'Itera todos os movimentos
            Do While Not vlcontainerSQL.EOF

                vlSQL = ""
                ' Clears this reference's rows for the origin account at the target date, so the
                ' insert below rebuilds them. Rows for other original accounts at that date stay.
                vlSQL = vlSQL & " DELETE FROM PPAContabilizacaoReferenciaContas "
                vlSQL = vlSQL & "  WHERE idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString
                vlSQL = vlSQL & "    AND dtVigencia = " & funSQLAjustaData(vldtVigencia)
                vlSQL = vlSQL & "    AND cdContaOriginal = " & parContaContabilOrigem
                If Not supCreateRecordset(vlSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuDynamic, glbPlataforma) Then
                    Exit Function
                End If

                vlSQL = ""
                ' Copies every row from the latest date that had the origin account, writing the
                ' destination account where cdContaOriginal matches. NOT EXISTS skips idRegistro
                ' values already present at the target date. Example: rows R1 (original 500) and
                ' R2 (original 600), origin 500, destination 510: R1 is re-inserted with 510, and
                ' R2 is copied unchanged only if it is absent.
                vlSQL = vlSQL & " INSERT INTO PPAContabilizacaoReferenciaContas (idContabilizacaoReferencia, dtVigencia, idRegistro, cdContaContabil, cdContaContabilEntidade, cdContaOriginal) "
                vlSQL = vlSQL & " SELECT idContabilizacaoReferencia,"
                vlSQL = vlSQL & "        " & funSQLAjustaData(vldtVigencia) & " as dtVigencia, "
                vlSQL = vlSQL & "        idRegistro, "
                vlSQL = vlSQL & "        CASE WHEN cdContaOriginal = " & parContaContabilOrigem & " THEN " & parContaContabilDestino & " ELSE cdContaContabil END cdContaContabil, "
                vlSQL = vlSQL & "        cdContaContabilEntidade, "
                vlSQL = vlSQL & "        cdContaOriginal "
                vlSQL = vlSQL & "  FROM PPAContabilizacaoReferenciaContas "
                vlSQL = vlSQL & " WHERE idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString
                vlSQL = vlSQL & "   AND dtVigencia = (SELECT Max(dtvigencia) from PPAContabilizacaoReferenciaContas WHERE  idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & " AND cdContaOriginal = " & parContaContabilOrigem & " ) "
                vlSQL = vlSQL & "   AND NOT EXISTS (SELECT 1 FROM PPAContabilizacaoReferenciaContas X "
                vlSQL = vlSQL & "                    WHERE X.idRegistro = PPAContabilizacaoReferenciaContas.idRegistro "
                vlSQL = vlSQL & "                      AND X.dtVigencia = " & funSQLAjustaData(vldtVigencia)
                vlSQL = vlSQL & "                      AND X.idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & ") "

                vlrs.setSQL(vlSQL)
                ' The Exec result is not checked, so a failed insert does not stop the loop.
                vlrs.Exec()


                vlSQL = ""
                vlSQL = vlSQL & " SELECT dtVigencia FROM PPAContabilizacaoReferenciaItens "
                vlSQL = vlSQL & "  WHERE idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString
                vlSQL = vlSQL & "    AND dtVigencia = (SELECT MAX(dtvigencia) FROM PPAContabilizacaoReferenciaItens "
                vlSQL = vlSQL & "                       WHERE idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & " ) "
                If Not supCreateRecordset(vlSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuStatic, glbPlataforma, vlrsAux) Then
                    Exit Function
                End If

                ' Items are copied to the target date only when their latest date is earlier. If
                ' the latest date is equal or later, they are left alone.
                If vlrsAux("dtVigencia").Value < vldtVigencia Then
                    vlSQL = " INSERT INTO PPAContabilizacaoReferenciaItens (idContabilizacaoReferencia, dtVigencia, idRegistro, idElementoComum, dsValor) SELECT idContabilizacaoReferencia, " & funSQLAjustaData(vldtVigencia) _
                    & " as dtVigencia, idRegistro, idElementoComum, dsValor from PPAContabilizacaoReferenciaItens Where idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & "AND dtVigencia = (SELECT Max(dtvigencia) from PPAContabilizacaoReferenciaItens WHERE  idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & " ) "
                    vlrs.setSQL(vlSQL)
                    vlrs.Exec()
                    vlrsAux.Close()
                End If

                vlSQL = ""
                vlSQL = vlSQL & " SELECT dtVigencia FROM PPAContabilizacaoReferenciaElemento "
                vlSQL = vlSQL & "  WHERE idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString
                vlSQL = vlSQL & "    AND dtVigencia = (SELECT MAX(dtvigencia) FROM PPAContabilizacaoReferenciaElemento "
                vlSQL = vlSQL & "                       WHERE idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & " ) "
                If Not supCreateRecordset(vlSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuStatic, glbPlataforma, vlrsAux) Then
                    Exit Function
                End If

                ' The same rule applies to element rows: they are copied forward only when their
                ' latest date precedes the target date.
                If vlrsAux("dtVigencia").Value < vldtVigencia Then
                    vlSQL = " INSERT INTO PPAContabilizacaoReferenciaElemento (idContabilizacaoReferencia, dtVigencia, idElementoComum) SELECT " _
                    & "idContabilizacaoReferencia, " & funSQLAjustaData(vldtVigencia) _
                    & " as dtVigencia, idElementoComum from PPAContabilizacaoReferenciaElemento Where idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & "AND dtVigencia = (SELECT Max(dtvigencia) from PPAContabilizacaoReferenciaElemento WHERE  idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & ") "
                    vlrs.setSQL(vlSQL)
                    vlrs.Exec()
                    vlrsAux.Close()
                End If

                vlSQL = ""
                vlSQL = vlSQL & "SELECT dtVigencia, dsReferencia FROM PPAContabilizacaoReferencia "
                vlSQL = vlSQL & " WHERE idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString
                vlSQL = vlSQL & "   AND dtVigencia = (select max(dtvigencia) from PPAContabilizacaoReferencia "
                vlSQL = vlSQL & "                      where idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & " ) "
                If Not supCreateRecordset(vlSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuStatic, glbPlataforma, vlrsAux2) Then
                    Exit Function
                End If

                ' The copied header keeps the protocol of the earliest-dated header for the
                ' reference and stamps dtAlteracao with GETDATE(), so this SQL needs SQL Server
                ' syntax.
                If vlrsAux2("dtVigencia").Value < vldtVigencia Then
                    vlSQL = " " _
                 & " INSERT INTO PPAContabilizacaoReferencia ( " _
                 & " idContabilizacaoReferencia, " _
                 & " dtVigencia, " _
                 & " idSituacao, " _
                 & " cdProtocoloIdentificacao, " _
                 & " dsReferencia, " _
                 & " cdUsuario, " _
                 & " dtAlteracao, " _
                 & " inFixa" _
                 & " ) select idContabilizacaoReferencia, " _
                 & " " & funSQLAjustaData(vldtVigencia) & " as dtVigencia, " _
                 & "idSituacao, " _
                 & "(SELECT TOP 1 X.cdProtocoloIdentificacao " _
                 & "    FROM PPAContabilizacaoReferencia X " _
                 & "   WHERE X.idContabilizacaoReferencia = PPAContabilizacaoReferencia.idContabilizacaoReferencia " _
                 & "   ORDER BY X.dtVigencia), " _
                 & "dsReferencia, " _
                 & "cdUsuario, " _
                 & "GETDATE() dtAlteracao, " _
                 & "inFixa from PPAContabilizacaoReferencia where idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & "and dtVigencia = (select max(dtvigencia) from PPAContabilizacaoReferencia where idContabilizacaoReferencia = " & vlcontainerSQL.FieldByName("idPai").AsString & " ) "

                    vlrs.setSQL(vlSQL)
                    vlrs.Exec()

                End If

                ' dsReferencia is read from the latest header loaded above, so logging must happen
                ' before vlrsAux2 is closed.
                If parSalvaContainer Then
                    Call funInsereDadoContainerAlteracaoPlanoConta(VBLibrary.VB6Methods.Str6(parContaContabilOrigem), _
                                                                       VBLibrary.VB6Methods.Str6(parContaContabilDestino), _
                                                                       "Contabilizacao Referencia", vlcontainerSQL.FieldByName("idPai").AsString, vlrsAux2("dsReferencia").Value, parContainerAlteracoes)
                End If

                vlrsAux2.Close()

                vlcontainerSQL.MoveNext()

            Loop


        Catch ex As Exception
            ' Work committed before the exception stays in the database; only the result becomes
            ' False.
            vlrs = Nothing
            funReplicaContabilizacaoReferencia = False
        End Try
    End Function


End Module
