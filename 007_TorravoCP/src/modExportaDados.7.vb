' Imports a chart of accounts from a zipped export into the financial database, then disables
' accounts that a query marks as invalid. funImportaPlanoContas extracts the occurrence and
' account .expdad files and loads them into containers. It aligns their level codes to the system
' mask through subCorrigeMascaraNivel and writes each account through the module-level
' glfPlanoContasBD and glfPlanoContasNegocio objects, with the PPAPlanoConta update trigger
' disabled during the writes. It then runs the numbering, TCE, hierarchy and operation-table steps
' in a fixed order. Every outcome is appended to parTabMsgErro through subAlimentaTabelaErro, with
' type 1 for failures and type 2 for successes and notices.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Constantes
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports SULibrary
Imports SULibrary.Utilidades

Partial Public Module modExportaDados

    ''' <summary>
    ''' Rewrites the level codes in the file's rows when the file's mask length differs from the
    ''' system's. Errors come back in parMensagemErro rather than being raised. The cursor of
    ''' parContainerContas is left wherever the pass stops, so callers must rewind before reading
    ''' again.
    ''' </summary>
    Private Sub subCorrigeMascaraNivel(ByVal parContainerContas As clsContainerDB, ByVal parMascara As String, Optional ByVal parPlanoContaOcorrencia As Object = Nothing, Optional ByRef parMensagemErro As String = "")
        Dim mvarResto As Integer
        Dim mvarNivel As String
        Dim mvarMascaraContas As String

        ' Rewinds the container because the loop below walks it until EOF.
        parContainerContas.Data.MoveFirst()

        ' The global mask is only the starting point; when rows carry dtVigencia it is replaced by
        ' the mask in force on that row's date.
        mvarMascaraContas = glbMascaraContabil

        ' Only the lengths are compared, not the patterns. Masks of equal length are treated as
        ' matching, and then nothing is changed.
        If Len(mvarMascaraContas) <> Len(parMascara) Then
            ' A system mask shorter than the file's mask cannot hold the file's codes. This case
            ' is reported and returns before any row is touched.
            If Len(mvarMascaraContas) < Len(parMascara) Then
                parMensagemErro = "A máscara do nível cadastrado no sistema (" & mvarMascaraContas & ") é menor do que a máscara informada no arquivo de atualização (" & parMascara & ")"
                Exit Sub
            End If

            Do While Not parContainerContas.Data.EOF
                ' The mask is looked up for each row's validity date. Once it matches the file
                ' mask's length, the sub returns at once: rows already visited keep their
                ' rewritten codes, and the occurrence pass below is not run. A mask found here
                ' stays in use for the following rows.
                If parContainerContas.Data.FieldExists("dtVigencia") Then
                    mvarMascaraContas = fugRetornaMascaraContaContabil(parContainerContas.Item("dtVigencia").AsDate)
                    If Len(mvarMascaraContas) = Len(parMascara) Then
                        Exit Sub
                    End If
                End If
                ' Every level column below follows the same rule. It is converted only when the
                ' container has that column and the row's value is not empty, and whatever
                ' subRetornaMascaraCorrigida leaves in mvarNivel is written back to the row.
                If parContainerContas.Data.FieldExists("cdNivelContabil") Then
                    If parContainerContas.Data.FieldByName("CdNivelContabil").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("CdNivelContabil").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("CdNivelContabil").AsString = mvarNivel
                    End If
                End If
                If parContainerContas.Data.FieldExists("cdNivelContabilCredito") Then
                    'GLPI 37763
                    If parContainerContas.Data.FieldByName("CdNivelContabilCredito").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("CdNivelContabilCredito").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("CdNivelContabilCredito").AsString = mvarNivel
                    End If
                End If
                If parContainerContas.Data.FieldExists("cdNivelContabilDebito") Then
                    'GLPI 37763
                    If parContainerContas.Data.FieldByName("CdNivelContabilDebito").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("CdNivelContabilDebito").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("CdNivelContabilDebito").AsString = mvarNivel
                    End If
                End If
                If parContainerContas.Data.FieldExists("cdNivelDebito") Then
                    'GLPI 37763
                    If parContainerContas.Data.FieldByName("cdNivelDebito").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("cdNivelDebito").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("cdNivelDebito").AsString = mvarNivel
                    End If
                End If
                If parContainerContas.Data.FieldExists("cdNivelCredito") Then
                    'GLPI 37763
                    If parContainerContas.Data.FieldByName("cdNivelCredito").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("cdNivelCredito").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("cdNivelCredito").AsString = mvarNivel
                    End If
                End If
                If parContainerContas.Data.FieldExists("cdNivelOrigemSaldo") Then
                    'GLPI 37763
                    If parContainerContas.Data.FieldByName("cdNivelOrigemSaldo").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("cdNivelOrigemSaldo").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("cdNivelOrigemSaldo").AsString = mvarNivel
                    End If
                End If
                ' The from/to pair is handled only when both columns exist. Each half is then
                ' converted on its own, and only when it is not empty.
                If parContainerContas.Data.FieldExists("idNivelDe") And parContainerContas.Data.FieldExists("idNivelPara") Then
                    'GLPI 37763
                    If parContainerContas.Data.FieldByName("idNivelDe").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("idNivelDe").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("idNivelDe").AsString = mvarNivel
                    End If
                    If parContainerContas.Data.FieldByName("idNivelPara").AsString <> "" Then
                        mvarNivel = parContainerContas.Data.FieldByName("idNivelPara").AsString
                        subRetornaMascaraCorrigida(mvarNivel, mvarMascaraContas, parMascara)
                        parContainerContas.Data.FieldByName("idNivelPara").AsString = mvarNivel
                    End If
                End If
                parContainerContas.Data.MoveNext()
            Loop

            ' The occurrence container is late-bound (Object). Its codes are not passed to
            ' subRetornaMascaraCorrigida; they are padded with zeros instead. CdNivelContabil is
            ' converted even when empty, while cdNivelContaPassivo is converted only when it has a
            ' value.
            If parPlanoContaOcorrencia IsNot Nothing Then
                parPlanoContaOcorrencia.Data.MoveFirst()
                Do While Not parPlanoContaOcorrencia.Data.EOF
                    mvarNivel = parPlanoContaOcorrencia.Data.FieldByName("CdNivelContabil").AsString
                    mvarNivel = supTiraMascara(mvarNivel, mvarResto)
                    ' The pad is the difference in mask lengths. For example, a system mask of 15
                    ' characters and a file mask of 12 append "000" to the unmasked code before
                    ' the system mask is reapplied. The mask used is the last one assigned in the
                    ' row loop above.
                    mvarNivel = mvarNivel & StrDup(Len(mvarMascaraContas) - Len(parMascara), "0")
                    mvarNivel = supEditaMascara(mvarNivel, mvarMascaraContas)
                    parPlanoContaOcorrencia.Data.FieldByName("CdNivelContabil").AsString = mvarNivel

                    mvarNivel = parPlanoContaOcorrencia.Data.FieldByName("cdNivelContaPassivo").AsString
                    If mvarNivel <> "" Then
                        mvarNivel = supTiraMascara(mvarNivel, mvarResto)
                        mvarNivel = mvarNivel & StrDup(Len(mvarMascaraContas) - Len(parMascara), "0")
                        mvarNivel = supEditaMascara(mvarNivel, mvarMascaraContas)
                        parPlanoContaOcorrencia.Data.FieldByName("cdNivelContaPassivo").AsString = mvarNivel
                    End If
                    parPlanoContaOcorrencia.Data.MoveNext()
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every step succeeds. Any step that fails jumps to Finaliza with the
    ''' result still False, and runtime errors go to TrataErro. glfListaTabelas must contain rows
    ''' named PPAPlanoContaOcorrencia, PPAPlanoConta, PPAPlanoContaFuncionamento and
    ''' PPAPlanoContaFuncionamentoExc, each with an idDataBase. locCarregaNiveisContasContabeis is
    ''' the mask the file's codes were written with.
    ''' </summary>
    Public Function funImportaPlanoContas(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, _
                                           ByVal glfArquivoOrigem As String, _
                                           ByVal locCarregaNiveisContasContabeis As String, _
                                           ByRef parTabMsgErro() As typMsgErroAtualiza, _
                                           Optional ByVal parNomeArquivoFisico As String = "", _
                                           Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing, _
                                           Optional ByVal parExecutouRefazHierarquiaPlano As Boolean = True) As Boolean

        Dim locContainerContas As clsContainerDB
        Dim locContainerNiveis As clsContainerDB
        Dim locMsgConversao As String = ""
        Dim mvarContaRegistro As Integer
        Dim mvarContaRegistroAlterada As Integer
        Dim locSQL As String
        Dim mvarInseriuRegistro As Boolean

        locContainerContas = New clsContainerDB
        locContainerNiveis = New clsContainerDB

        On Error GoTo TrataErro

        Dim locContaContabilIdentMsc As SULibrary.clsContainer

        ' Collects the level codes whose occurrence row has idUltimoNivelTCEBaseOrigem = "S". The
        ' conversion pass after the main loop walks this list.
        locContaContabilIdentMsc = New clsContainer

        locContaContabilIdentMsc.AddField("cdNivelContabil", enuContainerDataType.supContainerDTString)

        Dim locConLeitura As clsContainer

        locConLeitura = New clsContainer


        ' These module-level objects must exist before the main loop, which saves through
        ' glfPlanoContasBD after each funCarregaRegistroPlanoContas call. Finaliza sets them back
        ' to Nothing.
        glfPlanoContasBD = New clsObjBancoDados
        glfPlanoContasNegocio = New clsPlanoConta
        glfPlanoContasNegocio.OcorrenciaObjNegocio.EhAtualizaDados = True
        glfPlanoContasBD.Inicializar(glfPlanoContasNegocio, enuBancoFinanceira.enuBancoFinanceira_PG)
        glfPlanoContasBD.PermiteCamposNulos = True
        glfVigenciaBD = New clsObjBancoDados
        glfVigenciaPlanoContasNegocio = New clsPlanoContaVigencia
        glfVigenciaBD.Inicializar(glfVigenciaPlanoContasNegocio, enuBancoFinanceira.enuBancoFinanceira_PG)

        ' Locate moves glfListaTabelas to the table's row, and the FieldByName reads that follow
        ' take the name and database id from that row. The extra string columns are declared
        ' before the container is cleared and the file is loaded.
        glfListaTabelas.Locate("nmTabela", "PPAPlanoContaOcorrencia")
        locContainerNiveis.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), SULibrary.TipoParametro.tpParNumeric)
        locContainerNiveis.Data.AddField("cdNivelContabil", enuContainerDataType.supContainerDTString)
        locContainerNiveis.Data.AddField("Nivel", enuContainerDataType.supContainerDTString)
        locContainerNiveis.Data.AddField("cdNivelContabilReduzida", enuContainerDataType.supContainerDTString)
        locContainerNiveis.Data.AddField("cdNivelContabilContaReduzidaOrigem", enuContainerDataType.supContainerDTString)

        locContainerNiveis.Data.AddField("cdIdentificadorMSC", enuContainerDataType.supContainerDTString)
        locContainerNiveis.Data.AddField("cdNivelContaPassivo", enuContainerDataType.supContainerDTString)
        locContainerNiveis.Data.AddField("idUltimoNivelTCEBaseOrigem", enuContainerDataType.supContainerDTString)

        locContainerNiveis.Data.DeleteAll()
        ' The entry "<table>.expdad" is extracted into glfArquivoOrigem and read back from there
        ' as XML. For example, PPAPlanoConta is extracted to <origem>\PPAPlanoConta.expdad.
        glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        locContainerNiveis.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)

        glfListaTabelas.Locate("nmTabela", "PPAPlanoConta")
        locContainerContas.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), SULibrary.TipoParametro.tpParNumeric)
        locContainerContas.Data.DeleteAll()
        glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        locContainerContas.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)

        ' An empty account file counts as success. Nothing is written, the trigger is left alone
        ' and none of the follow-up steps run.
        If locContainerContas.Data.Count = 0 Then
            funImportaPlanoContas = True
            Exit Function
        End If

        ' Both counters start one below the current occurrence numbering, clamped at zero. A
        ' current number of 1 gives 0, and a current number of 0 gives -1, which is clamped to 0.
        mvarContaRegistro = fugObterNumeracaoAtual(enumProximaNumeracao.enuPlanoContaOcorrencia, 0, -1) - 1
        If mvarContaRegistro < 0 Then
            mvarContaRegistro = 0
        End If
        mvarContaRegistroAlterada = mvarContaRegistro

        Dim locContaContabil As Integer = locContainerContas.Data.Count

        ' The codes in both the account and occurrence containers are fitted to the system mask
        ' before any record is loaded.
        subCorrigeMascaraNivel(locContainerContas, locCarregaNiveisContasContabeis, locContainerNiveis)

        ' Both cursors are rewound because subCorrigeMascaraNivel leaves them moved.
        locContainerContas.Data.MoveFirst()
        locContainerNiveis.Data.MoveFirst()
        If locContainerContas.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(locContainerContas.Data.Count, "Atualizando Plano de Contas")
            End If

            ' The flag stays raised for the whole bulk write. It is cleared after the product end
            ' dates are updated, and again in Finaliza.
            ImportandoPlanoContasAtualizacaoInformacoes = True

            ' The update trigger is turned off for the bulk writes. If it cannot be disabled, the
            ' import stops before any record is saved.
            If Not supExecutaSQL("DISABLE TRIGGER TR_PlanoConta_UPDATE ON PPAPlanoConta", 0, glbDataBasePAODBC) Then
                GoTo Finaliza
            End If

            ' The loop is driven only by the account container, while the occurrence container
            ' advances in step with it. Row N of the occurrence file is therefore taken to belong
            ' to row N of the account file.
            Do While Not locContainerContas.Data.EOF

                ' Rows with a blank level code are not saved. They still advance both cursors,
                ' count toward progress and are checked for the MSC flag.
                If locContainerContas.Item("cdNivelContabil").AsString <> "" Then
                    If Not funCarregaRegistroPlanoContas(mvarContaRegistroAlterada, _
                                                    locContainerContas, _
                                                    locContainerNiveis, _
                                                    mvarContaRegistro, _
                                                    mvarInseriuRegistro) Then
                        GoTo Finaliza
                    End If

                    Call sugProcessaEventos()
                    glfMsg = ""
                    ' A record is saved only when funCarregaRegistroPlanoContas did not report an
                    ' insertion. Deleting and re-inserting on both layers clears the buffers, so
                    ' the next row starts from an empty record.
                    If Not mvarInseriuRegistro Then
                        If Not glfPlanoContasBD.Grava(True, glfMsg) Then
                            subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                        Else
                            subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 2)
                        End If

                        glfPlanoContasBD.Dados.Delete()
                        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.Delete()
                        glfPlanoContasBD.Dados.Insert()
                        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.Insert()
                    Else
                        If (mvarContaRegistroAlterada = mvarContaRegistro) And mvarInseriuRegistro Then
                            mvarContaRegistro = mvarContaRegistro - 1
                        End If
                    End If
                End If

                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subIncrementaProgressBarParcial()
                End If

                ' The flag is read from the occurrence row at the same position as the current
                ' account.
                If locContainerNiveis.Data.FieldByName("idUltimoNivelTCEBaseOrigem").AsString = "S" Then
                    locContaContabilIdentMsc.Insert()
                    locContaContabilIdentMsc.FieldByName("cdNivelContabil").AsString = locContainerNiveis.Item("cdNivelContabil").AsString
                End If

                locContainerContas.Data.MoveNext()
                locContainerNiveis.Data.MoveNext()
            Loop

            ' Both numbering sequences are recalculated after the bulk writes. A failure here ends
            ' the import with False.
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.enuPlanoContaOcorrencia, glbDataBasePAODBC, 0, -1) Then
                GoTo Finaliza
            End If

            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.enuParamPlanoContaOcorrencia, glbDataBasePAODBC, 0, -1) Then
                GoTo Finaliza
            End If

            ' The TCE steps run only for exercises from 2016 onward, in this order. Any step that
            ' returns False ends the import with False.
            If glbExercicio >= 2016 Then

                If locContainerContas.Data.Count > 0 Then

                    If Not funDesativaContaContabilInvalidaTCE(parTabMsgErro, parAtualizaInformacoes) Then
                        GoTo Finaliza
                    End If

                    If Not funReplicaContaContabilEntidade(parTabMsgErro, parAtualizaInformacoes) Then
                        GoTo Finaliza
                    End If

                    If Not funAtualizaContaContabilEntidade(parTabMsgErro, parAtualizaInformacoes) Then
                        GoTo Finaliza
                    End If

                    If Not funReplicaFonteDeRecursosContasTCE(parTabMsgErro, parAtualizaInformacoes) Then
                        GoTo Finaliza
                    End If

                End If
            End If

            ' Accounts below each flagged level whose origin is not already "created by the
            ' entity" are converted to that origin. Each converted account is logged.
            If locContaContabilIdentMsc.Count > 0 Then

                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(locContaContabilIdentMsc.Count, "Convertendo Contas Contábeis para origem Criada pela Entidade")
                End If

                locContaContabilIdentMsc.MoveFirst()

                Do While Not locContaContabilIdentMsc.EOF

                    locSQL = ""

                    ' The query selects the account and occurrence columns of every descendant of
                    ' the flagged account in the hierarchy view. It excludes the flagged account
                    ' itself and accounts already created by the entity, and keeps only the
                    ' occurrence the view lists. It reads from the movement database.
                    locSQL = locSQL & " SELECT PC.*, PCO.* FROM  " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC,  " & _
                                              modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOCorrencia PCO "
                    locSQL = locSQL & "  WHERE PC.cdContaContabil = PCO.cdContaContabil "
                    locSQL = locSQL & "    AND EXISTS ( SELECT 1 FROM DATAVIEW_HIERARQUIA_PLANO_CONTA A "
                    locSQL = locSQL & "          INNER JOIN DATAVIEW_CONTA_CONTABIL B ON A.cdContaContabil = B.cdContaContabil "
                    locSQL = locSQL & "          WHERE A.cdContaContabilPai = (SELECT X.cdContaContabil FROM DATAVIEW_CONTA_CONTABIL X  "
                    ' Single quotes in the code are doubled so the value stays one SQL literal.
                    ' For example, a'b becomes 'a''b'.
                    locSQL = locSQL & "                                         WHERE X.cdNivelContabil = '" & Replace(locContaContabilIdentMsc.FieldByName("cdNivelContabil").AsString, "'", "''") & "') "
                    locSQL = locSQL & "            AND A.cdContaContabil <> (SELECT X.cdContaContabil FROM DATAVIEW_CONTA_CONTABIL X  "
                    locSQL = locSQL & "                                       WHERE X.cdNivelContabil = '" & Replace(locContaContabilIdentMsc.FieldByName("cdNivelContabil").AsString, "'", "''") & "') "
                    locSQL = locSQL & "            AND B.idOrigemConta <> " & enuOrigemConta.enuOrigemConta_CriadoEntidade
                    locSQL = locSQL & "            AND B.idPlanoContaOcorrencia = PCO.idPlanoContaOcorrencia  "
                    locSQL = locSQL & "            AND A.cdContaContabil = PC.cdContaContabil) "

                    locConLeitura = New clsContainer

                    If Not locConLeitura.LoadFromSQL(locSQL, modConstantesGerais.glbDatabaseMvtoODBC, 0, False) Then
                        GoTo Finaliza
                    End If

                    Do While Not locConLeitura.EOF

                        ' Each row is loaded into both layers with only the origin changed. After
                        ' saving, the buffers are reset the same way as in the main loop.
                        glfPlanoContasBD.Dados.LoadRecordFromContainer(locConLeitura)
                        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.LoadRecordFromContainer(locConLeitura)
                        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idOrigemConta").AsInteger = enuOrigemConta.enuOrigemConta_CriadoEntidade

                        If glfPlanoContasBD.Grava(False, locMsgConversao) Then
                            subAlimentaTabelaErro(supFormataString("A Conta Contábil {0} ({1}) foi convertida para uma origem Criada pela Entidade.", locConLeitura.FieldByName("cdContaContabil").AsInteger, locConLeitura.FieldByName("cdNivelContabil").AsString), enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 2)
                        Else
                            subAlimentaTabelaErro(supFormataString("Não foi possível converter a Conta Contábil {0} ({1}) para uma conta com origem Criada pela Entidade. {2}", locConLeitura.FieldByName("cdContaContabil").AsInteger, locConLeitura.FieldByName("cdNivelContabil").AsString, locMsgConversao), enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                        End If

                        glfPlanoContasBD.Dados.Delete()
                        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.Delete()
                        glfPlanoContasBD.Dados.Insert()
                        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.Insert()

                        locConLeitura.MoveNext()

                        ' Events are processed every fifth row, counted after MoveNext, so at
                        ' Index 5, 10 and so on.
                        If (locConLeitura.Index Mod 5 = 0) Then
                            sugProcessaEventos()
                        End If

                    Loop

                    ' A new reader container is created for each flagged level.
                    locConLeitura = Nothing

                    locContaContabilIdentMsc.MoveNext()

                    If parAtualizaInformacoes IsNot Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                Loop

            End If

            ' The trigger is re-enabled only after the conversion pass, so the conversion writes
            ' also run without it.
            If Not supExecutaSQL("ENABLE TRIGGER TR_PlanoConta_UPDATE ON PPAPlanoConta", 0, glbDataBasePAODBC) Then
                GoTo Finaliza
            End If

            ' The hierarchy is rebuilt and the product end dates are updated only after the
            ' trigger is back on.
            Call subAtualizaHierarquia(parAtualizaInformacoes)

            If Not FunAtualizaDataEncerramentoProdutoFinanceiro() Then
                GoTo Finaliza
            End If

            ImportandoPlanoContasAtualizacaoInformacoes = False

            ' Receives the occurrence rows as already fitted to the system mask.
            subContaContabilComGrupoAssuntoFonteRecurso(locContainerNiveis.Data, parTabMsgErro)

            '---------------------------------------------------------------------------------------------------------------'
            glfListaTabelas.Locate("nmTabela", "PPAPlanoContaFuncionamento")

            ' The Locate just above moves the list to the table row that this call receives. False
            ' selects PPAPlanoContaFuncionamento; the second call passes True for the Exc table.
            If Not funImportaPlanoContaFuncionamento(False, glfArquivoZip, glfListaTabelas, _
                                                     glfArquivoOrigem, parTabMsgErro, locCarregaNiveisContasContabeis, parAtualizaInformacoes) Then
                GoTo Finaliza
            End If

            '---------------------------------------------------------------------------------------------------------------'
            glfListaTabelas.Locate("nmTabela", "PPAPlanoContaFuncionamentoExc")

            If Not funImportaPlanoContaFuncionamento(True, glfArquivoZip, glfListaTabelas, _
                                                     glfArquivoOrigem, parTabMsgErro, locCarregaNiveisContasContabeis, parAtualizaInformacoes) Then
                GoTo Finaliza
            End If


        End If

        ' This is the only place the result is set to True.
        funImportaPlanoContas = True

        GoTo Finaliza

' Re-enables the trigger and re-raises the error with a prefixed description. Because the error
' leaves the function here, the Finaliza cleanup is not run on this path.
TrataErro:
        supExecutaSQL("ENABLE TRIGGER TR_PlanoConta_UPDATE ON PPAPlanoConta", 0, glbDataBasePAODBC)
        Err.Raise(Err.Number, Err.Source, "Erro durante a importação do Plano de Contas: " & vbNewLine & Err.Description)

' Releases the containers and the module-level objects and lowers the import flag.
Finaliza:
        locContainerContas = Nothing
        locContainerNiveis = Nothing
        glfVigenciaBD = Nothing
        glfVigenciaPlanoContasNegocio = Nothing
        glfPlanoContasBD = Nothing
        glfPlanoContasNegocio = Nothing
        locConLeitura = Nothing
        locContaContabilIdentMsc = Nothing

        ImportandoPlanoContasAtualizacaoInformacoes = False

    End Function

    ''' <summary>
    ''' Returns the result of the financial-product service's end-date update on the PAO database.
    ''' funImportaPlanoContas treats False as a failed import.
    ''' </summary>
    Private Function FunAtualizaDataEncerramentoProdutoFinanceiro() As Boolean
        Dim ObjetoFM As GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroServico
        ObjetoFM = New GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroServico(False)

        Return ObjetoFM.AtualizarDataEncerramento(glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Marks every account that parSQL returns as inactive and created by the entity, logging each
    ''' result. Only a failure to load the query returns False. Failed saves are logged with type 1
    ''' and the function still returns True.
    ''' </summary>
    Private Function funDesativaContasInvalidas(ByVal parSQL As String, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean

        Dim locObjBD As clsObjBancoDados
        Dim locObjNegocio As clsPlanoConta
        Dim locMsg As String
        Dim locContainerContas As SULibrary.clsContainer

        locObjBD = New clsObjBancoDados

        locObjNegocio = New clsPlanoConta

        locMsg = ""

        locContainerContas = New clsContainer

        If Not locContainerContas.LoadFromSQL(parSQL, modConstantesGerais.glbDatabaseMvtoODBC, 0, False) Then
            funDesativaContasInvalidas = False
            Exit Function
        End If

        Do While Not locContainerContas.EOF
            ' The database object is initialised and the progress maximum set on the first row
            ' only, so an empty result never initialises it.
            If locContainerContas.Index = 1 Then
                locObjBD.Inicializar(locObjNegocio, enuBancoFinanceira.enuBancoFinanceira_PG)
                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(locContainerContas.Count, "Desativando Contas Contábeis inválidas para o TCE")
                End If
            End If

            locObjBD.Dados.LoadRecordFromContainer(locContainerContas)

            locObjNegocio.OcorrenciaObjNegocio.EhAtualizaDados = True
            locObjNegocio.OcorrenciaObjBD.Dados.LoadRecordFromContainer(locContainerContas)
            ' The day and month are both 1, so the date parses the same whatever the day/month
            ' order; for example, 2024 gives 1 January 2024. An occurrence dated any other day
            ' gets its id zeroed, while one already dated 1 January keeps its id. Both then take
            ' the 1 January date.
            If locObjNegocio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate <> CDate("01/01/" & CStr(glbExercicio)) Then
                locObjNegocio.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
            End If
            locObjNegocio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = CDate("01/01/" & CStr(glbExercicio))
            locObjNegocio.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = enuSituacao.enuSituacao_Inativo
            locObjNegocio.OcorrenciaObjBD.Dados.FieldByName("idOrigemConta").AsInteger = enuOrigemConta.enuOrigemConta_CriadoEntidade

            locMsg = ""

            If locObjBD.Grava(False, locMsg) Then
                subAlimentaTabelaErro(supFormataString("A Conta Contábil {0} ({1}) é inválida para o TCE e foi desativada.", locContainerContas.FieldByName("cdContaContabil").AsInteger, locContainerContas.FieldByName("cdNivelContabil").AsString), enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 2)
            Else
                subAlimentaTabelaErro(supFormataString("Não foi possível desativar a Conta Contábil {0} ({1}) inválida para o TCE. {2}", locContainerContas.FieldByName("cdContaContabil").AsInteger, locContainerContas.FieldByName("cdNivelContabil").AsString, locMsg), enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
            End If

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            ' Clears both record buffers so the next row starts empty.
            locObjBD.Dados.Delete()
            locObjNegocio.OcorrenciaObjBD.Dados.Delete()
            locObjBD.Dados.Insert()
            locObjNegocio.OcorrenciaObjBD.Dados.Insert()

            ' The advisory message is added once, after the last row, and never when the query
            ' returns no rows.
            If locContainerContas.Index = locContainerContas.Count Then
                subAlimentaTabelaErro("Em decorrência das alterações promovidas pela Atualização de Informações do Plano de Contas, é necessário acessar a funcionalidade disponível em CPADM \ Ajustes \ Manutenção das Alterações Realizadas pelo TCE/STN, para verificação de possíveis ajustes necessários na Base de Dados.", enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 2)
            End If

            locContainerContas.MoveNext()
        Loop

        funDesativaContasInvalidas = True

    End Function

    '---------------------------------------------------------------------------------------------------------------'
End Module
