' Validates the typed fiscal document of a liquidation and then saves it as a new record or an
' update. It also recalculates how much of the liquidated amount has been proven, then prepares
' the form for the next document or closes it. The checks run in a fixed order, and any failure
' leaves the Sub without writing. Some checks depend on glbUFPrefeitura: MG replicates dates
' across same-numbered invoices, MS checks each older exercise database, and PR, ES and RS have
' their own mandatory fields. Writes happen in one transaction: attachments first, then the model
' built from the screen is added or updated through glfDocumentoLiquidacaoServico. The method
' relies on form-level state (glfDoctoLiquidacao, glfVlLiquidado, glfVlComprometidoSubtrai,
' glfTipoLiquidacao), which must already be set when it runs.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Field and business checks come first and return early; only after all of them pass does
    ''' sugBeginTrans open the transaction. So a validation failure never leaves a partial write
    ''' behind.
    ''' </summary>
    Private Sub subGravaDocumentoLiquidacao_OutrosEstados()

        ' Passed to funGravarArquivoAnexado and then to PreencherModelComDadosTela, so the saved
        ' model carries whatever value the attachment call leaves here.
        Dim nrNovoID As Integer
        ' Used only by the MS branch to walk DiretorioBases; each exit from inside that loop
        ' closes it before leaving.
        Dim objDataWork As VBLibrary.DAORecordset
        ' strCaminhoAntigo holds the dsDiretorio of the current row; strCaminhoNovo is filled by
        ' funCaminhoNovoValido from it.
        Dim strCaminhoAntigo As String = ""
        Dim strCaminhoNovo As String = ""
        Dim strSQL As VBLibrary.AutoStringBuilder = ""
        ' Subempenho number, or 0 for Concessionaria; reused later by ObterDadosSomaValor when
        ' refilling the form.
        Dim nrEmpenho As Integer = 0
        ' Amount already proven before this save; used both for the limit check and for the new
        ' totals shown after commit.
        Dim vlComprovadoAtual As Decimal = Decimal.Zero

        ' Becomes True only in the MG branch, after the user accepts date replication; it is read
        ' after the main write, inside the same transaction.
        Dim gravarDtEmissaoVcto As Boolean = False

        gravarDtEmissaoVcto = False

        ' When the first document type is selected and the series combo is visible but empty, the
        ' combo is enabled first so supCampoPreenchido can flag it and move focus there.
        If cboTipoDocumento.ListIndex = 0 Then
            If cboTipoSerieDocFiscal.Visible Then
                If cboTipoSerieDocFiscal.ListIndex = -1 Then
                    lblSerie.Enabled = True
                    cboTipoSerieDocFiscal.Enabled = True
                    If Not supCampoPreenchido(cboTipoSerieDocFiscal) Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' For the series type at list position 11, the free-text series must be typed. Otherwise
        ' an already enabled series text is mandatory only when glbUFPrefeitura is "RS".
        If cboTipoSerieDocFiscal.ListIndex = 11 AndAlso txtdsSerie.Text = "" Then
            txtdsSerie.Enabled = True
            If Not supCampoPreenchido(txtdsSerie) Then
                Exit Sub
            End If
        ElseIf Me.txtdsSerie.Enabled = True Then
            If glbUFPrefeitura = "RS" Then
                If Not supCampoPreenchido(txtdsSerie) Then
                    Exit Sub
                End If
            End If
        End If

        ' Parses the emission date into glfDtEmissaoDocto. In an estorno outside PR the focus is
        ' not moved back, but the save still stops.
        If Not supValidaData(mskdtEmissaoDocto, glfDtEmissaoDocto) Then
            If glbUFPrefeitura = "PR" Or glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                Call supVoltaCampo(mskdtEmissaoDocto)
            End If
            Exit Sub
        End If

        ' Three gates are nested here; if any returns False the Sub simply ends and the Try block
        ' is never entered.
        If funRetornaNrDocumentoEhSomenteNumerico(False) Then
            If funPermiteDocumentoLiquidacaoNoEmpenho() Then
                If FunValidarResponsavelLiquidacao() Then

                    ' Any exception below is caught: an open transaction is rolled back, the
                    ' message goes to sugTrataMensagensSistema, and Finally restores the cursor.
                    Try

                        Dim nmOperacao As String
                        ' dtEmissao and dtVcto only receive the parsed dates from supValidaData in
                        ' the non-PR block.
                        Dim dtEmissao As Object
                        Dim dtVcto As Object

                        ' Outside PR, emission date, due date and value are mandatory and must
                        ' parse. PR skips this block, including the MG and MS checks inside it.
                        If Not glbUFPrefeitura = "PR" Then

                            If cboTipoDocumento.ListIndex = 0 Then
                                ' With SICOM integrated, the series text is required for the first
                                ' document type.
                                If glbUsaSICOM = enuSICOM.Integrado Then
                                    If Not supCampoPreenchido(txtdsSerie) Then
                                        Exit Sub
                                    End If
                                End If
                            End If

                            If Not supCampoPreenchido(mskdtEmissaoDocto) Then Exit Sub
                            If Not supValidaData(mskdtEmissaoDocto, dtEmissao) Then
                                If glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                    Call supVoltaCampo(mskdtEmissaoDocto)
                                End If
                                Exit Sub
                            End If
                            If Not supCampoPreenchido(mskDtVencimento) Then Exit Sub
                            If Not supValidaData(mskDtVencimento, dtVcto) Then
                                If glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                    Call supVoltaCampo(mskDtVencimento)
                                End If
                                Exit Sub
                            End If
                            If Not supNumericoPreenchido(txtValor, False) Then Exit Sub

                            If cboTipoDocumento.ListIndex = 0 Then

                                ' The duplicate-number checks for MG and MS apply only from
                                ' exercise 2015 onward; other values of glbUFPrefeitura fall
                                ' through the Select without action.
                                If glbExercicio >= 2015 Then

                                    Select Case glbUFPrefeitura

                                        Case "MG"

                                            ' Asks the service for documents of the same supplier,
                                            ' number and series whose emission or due dates differ
                                            ' from the ones typed.
                                            Dim listaReplicar As List(Of DocumentoLiquidacaoViewModel) = glfDocumentoLiquidacaoServico.ExisteNFsMesmaNumeracao(
                                                                                            glbPrefixoSql,
                                                                                            glbExercicio,
                                                                                            glbDatabaseMvtoODBC,
                                                                                            Val(mskCdFornecedor.Text),
                                                                                            txtNrDocumento.Text,
                                                                                            txtdsSerie.Text,
                                                                                            mskdtEmissaoDocto.Text,
                                                                                            mskDtVencimento.Text
                                                                                            )

                                            ' With the null-conditional operator, a Nothing list
                                            ' makes the comparison Nothing, which the If treats as
                                            ' False, so nothing is replicated.
                                            If listaReplicar?.Count > 0 Then

                                                ' 36 asks a Yes/No question; an answer of 7 (No)
                                                ' cancels the whole save.
                                                If supFMsgBox("Foram encontradas Notas Fiscais com mesmo número cadastrado para este credor com Data de Emissão ou Vencimento diferentes das datas que estão sendo gravadas. " & vbCrLf & vbCrLf &
                                                           "A Data de Emissão e Vencimento atual serão replicadas para os outros documentos." & vbCrLf & vbCrLf &
                                                           "Deseja Continuar?", 36, 0) = 7 Then
                                                    Exit Sub
                                                End If

                                                ' If any of the matched documents falls in a blocked
                                                ' month, the save is aborted, because replicating
                                                ' the dates would alter those documents too.
                                                If glfDoctoLiquidacao.funConsultaMesBloqueado(listaReplicar, glbDatabaseMvtoODBC) Then
                                                    supSMsgBox("Não foi possível realizar as alterações. Existem Notas Fiscais com o período bloqueado. (CP/Suporte/Parâmetros/Bloqueio de Movimento)", 48)
                                                    Exit Sub
                                                End If

                                                ' Only records the decision;
                                                ' funAtualizaDataEmissaoVcto applies it after the
                                                ' main record is written.
                                                gravarDtEmissaoVcto = True
                                            End If

                                        Case "MS"

                                            ' Lists every registered exercise base up to the
                                            ' current exercise. A failed query ends the save.
                                            If Not supConsultaSQL("SELECT * FROM DiretorioBases WHERE dtExercicio <= " & glbExercicio, 0, glbDataBasePAODBC, objDataWork) Then
                                                Exit Sub
                                            End If

                                            If objDataWork.EOF = False Then
                                                objDataWork.MoveFirst()
                                                Do While objDataWork.EOF = False
                                                    strCaminhoAntigo = objDataWork("dsDiretorio").Value
                                                    ' Also sets the global glbVerificaNomeTabela; Dir
                                                    ' returns "" when CPODBC.INI is not in the
                                                    ' directory.
                                                    glbVerificaNomeTabela = "CPODBC.INI"
                                                    If Dir(strCaminhoAntigo & "\" & glbVerificaNomeTabela, vbNormal) <> "" Then
                                                        If Not funCaminhoNovoValido(strCaminhoAntigo, strCaminhoNovo) Then
                                                            supSMsgBox("Base do Exercício " & objDataWork("dtExercicio").Value & " não encontrada. Verifique o cadastramento nos Parâmetros do " & glbNomeEXESIAFI & ".", vbInformation)
                                                            If glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                                                ' Outside an estorno the recordset is closed and the
                                                                ' form cleared; in an estorno the form keeps its
                                                                ' data.
                                                                objDataWork.Close()
                                                                Call supLimpaForm(Me)
                                                            End If
                                                            Exit Sub
                                                        End If
                                                    Else
                                                        ' A missing directory stops the save without
                                                        ' clearing the form, unlike the path-validation
                                                        ' failure above.
                                                        supSMsgBox("O diretório " & strCaminhoAntigo & " não foi localizado! Verifique o cadastramento nos Parâmetros do " & glbNomeEXESIAFI & ".", vbInformation)
                                                        objDataWork.Close()
                                                        Exit Sub
                                                    End If

                                                    ' Reuses glbDataBaseODBC.Connect up to and including
                                                    ' "DATABASE=" (InStr position + 8 covers its nine
                                                    ' characters). It then appends glbPrefixoPPA minus
                                                    ' its last character, two year digits, "_CPE" and
                                                    ' the full year. For example, prefix "ABC_" and
                                                    ' exercise 2019 give "DATABASE=ABC19_CPE2019;".
                                                    glbWorkSpace.OpenDatabase("",
                                                                              VBLibrary.DAOEnums.DriverPromptEnum.dbDriverNoPrompt,
                                                                              False,
                                                                              Strings.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & Mid(glbPrefixoPPA, 1, VBLibrary.VB6Methods.Len6(glbPrefixoPPA) - 1) & Mid(objDataWork("dtExercicio").Value, 3, 2) & "_CPE" & objDataWork("dtExercicio").Value & ";").QueryTimeout = 3600
                                                    If Err.Number > 0 Then
                                                        supSMsgBox("Não foi possível abrir o banco de dados do exercício " & objDataWork("dtExercicio").Value & " através de uma conexão ODBC." & vbCr & vbCr & supRetornaErroTraduzido(Err, True) & vbCrLf & "Verifique o cadastramento nos Parâmetros do " & glbNomeEXESIAFI & "!", vbInformation)
                                                        If glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                                            objDataWork.Close()
                                                            Call supLimpaForm(Me)
                                                        End If
                                                        Exit Sub
                                                    End If

                                                    ' A False result for any exercise ends the save;
                                                    ' otherwise the loop moves on to the next base.
                                                    If Not glfDoctoLiquidacao.funBuscaDocumentoMesmoExercicio(Val(mskCdFornecedor.Text), txtNrDocumento.Text, Val(txtnrLiquidacao.Text), glfOperacaoLiquidacao, objDataWork("dtExercicio").Value) Then
                                                        objDataWork.Close()
                                                        Exit Sub
                                                    End If

                                                    objDataWork.MoveNext()
                                                Loop
                                            End If

                                            ' Reached only when every base passed or the recordset
                                            ' was empty.
                                            objDataWork.Close()

                                    End Select

                                End If

                            End If
                        End If

                        ' Whether the NF-e access key is mandatory depends on the value of the
                        ' selected document type.
                        If glfDoctoLiquidacao.ValidarChaveDeAcessoNFEObrigatorio(fugRetornaValorCombo(cboTipoDocumento)) Then
                            If Not supCampoPreenchido(txtNrNotaFiscalEletronica) Then Exit Sub
                        End If

                        ' The key is validated even when it is optional, so a badly typed optional
                        ' key still blocks the save.
                        If Not glfDoctoLiquidacao.funValidaChaveNFe(txtNrNotaFiscalEletronica) Then
                            Exit Sub
                        End If

                        ' Receives the key length from ValidarChaveNFeDiferentePadrao, which is
                        ' shown in the warning.
                        Dim nrTamanhoChaveNFE As Short
                        '15668: Há um alerta a ser disparado quando a chave de acesso estiver errada.
                        If glfDoctoLiquidacao.ValidarChaveNFeDiferentePadrao(txtNrNotaFiscalEletronica.Text, nrTamanhoChaveNFE) Then
                            If supFMsgBox("O Documento Fiscal informado possui Chave de Acesso / Código de Verificação com " & nrTamanhoChaveNFE & " caracteres, evidenciando não ser uma Nota Fiscal Eletrônica Modelo 55 (Padrão SINIEF 07/05). " & vbCrLf & vbCrLf &
                              "Confirma a gravação das informações?", 36, 0) = vbNo Then 'vbNo = 7
                                Exit Sub
                            End If
                        End If

                        ' A nonzero adjustment number from the accountability flow becomes the
                        ' estorno number for this save.
                        If glfNrAjusteLiquidacaoPrestacaoContas Then
                            txtnrEstorno.Text = glfNrAjusteLiquidacaoPrestacaoContas
                        End If
                        ' For an estorno, the original document (estorno 0) is looked up, and the
                        ' reversed value may not exceed its vlDocumento. For example, an original
                        ' of 1,000.00 with 1,200.00 typed is rejected.
                        If Val(txtnrEstorno.Text) > 0 Then
                            glfDocumentoLiquidacaoViewmodel = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, IIf(glfTipoLiquidacao <> TipoLiquidacaoEnum.Concessionaria, Val(mskNrSubempenho.Text), 0), Val(txtnrLiquidacao.Text), glfDoctoLiquidacao.GetComboValue(cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento), txtNrDocumento.Text, "", Trim(txtnrSerie.Text), 0, glbDatabaseMvtoODBC, glfTipoLiquidacao,
                    If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID),
                    glfDoctoLiquidacao.GetComboValue(cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF),
                    glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex), 0)

                            If Not glfDocumentoLiquidacaoViewmodel Is Nothing Then
                                If glfDocumentoLiquidacaoViewmodel.vlDocumento < CDec(txtValor.Text) Then
                                    supSMsgBox("Valor estornado maior que o Liquidado" & funComplementoTitulo("") & "/Subempenho" & funComplementoTitulo("") & " para este documento.", vbInformation)
                                    If glbUFPrefeitura = "PR" Or glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                        Call supVoltaCampo(txtValor)
                                    End If
                                    Exit Sub
                                End If
                            Else
                                ' No original document means the typed number does not belong to
                                ' this liquidation, so the number field is reopened for
                                ' correction.
                                txtNrDocumento.Enabled = True
                                supSMsgBox("Documento não corresponde a Liquidação" & funComplementoTitulo("") & "/Subempenho" & funComplementoTitulo("") & ".", vbInformation)
                                If glbUFPrefeitura = "PR" Or glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                    Call supVoltaCampo(txtNrDocumento)
                                End If
                                Exit Sub
                            End If
                        End If
                        ' A second lookup with the real estorno number decides the operation. No
                        ' match means Inclusao; a match stores its ID in glfIdDocumentoLiquidacao
                        ' and means Alteracao.
                        glfDocumentoLiquidacaoViewmodel = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, IIf(glfTipoLiquidacao <> TipoLiquidacaoEnum.Concessionaria, Val(mskNrSubempenho.Text), 0), Val(txtnrLiquidacao.Text), glfDoctoLiquidacao.GetComboValue(cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento), txtNrDocumento.Text, "", Trim(txtnrSerie.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, glfTipoLiquidacao,
                If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID),
                glfDoctoLiquidacao.GetComboValue(cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF),
                glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex), 0)

                        If glfDocumentoLiquidacaoViewmodel Is Nothing Then
                            nmOperacao = "Inclusao"
                        Else
                            glfIdDocumentoLiquidacao = glfDocumentoLiquidacaoViewmodel.ID
                            nmOperacao = "Alteracao"
                        End If

                        ' Concessionaria liquidations have no subempenho, so 0 is used for them,
                        ' matching the IIf in the lookups above.
                        If glfTipoLiquidacao <> TipoLiquidacaoEnum.Concessionaria Then
                            nrEmpenho = Val(mskNrSubempenho.Text)
                        Else
                            nrEmpenho = 0
                        End If

                        ' Sums the amounts already proven for this commitment, subempenho,
                        ' liquidation and estorno.
                        vlComprovadoAtual = glfDocumentoLiquidacaoServico.ObterValorComprovado(Val(mskcdUG.Text), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, nrEmpenho, Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, -1, 0, 0, "", 0, False)

                        ' The limit is glfVlLiquidado minus (vlComprovadoAtual minus
                        ' glfVlComprometidoSubtrai). For example, liquidated 10,000, proven 7,000
                        ' and subtracted 2,000 leave 5,000, so typing 5,500 is refused.
                        If CDec(txtValor.Text) > glfVlLiquidado - (vlComprovadoAtual - glfVlComprometidoSubtrai) Then
                            supSMsgBox("Valor maior que o Total a Comprovar!", vbInformation)
                            If glbUFPrefeitura = "PR" Or glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                Call supVoltaCampo(txtValor)
                            End If
                            Exit Sub
                        End If

                        ' Runs before sugBeginTrans, so this update is not part of the rollback
                        ' below; if it fails nothing else is written.
                        If Not glfDocumentoLiquidacaoServico.AtualizarResponsavel(Val(mskResponsavelLiquidacao.Text), Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), Val(txtnrEstorno.Text), Val(txtnrLiquidacao.Text), glbDatabaseMvtoODBC) Then
                            Exit Sub
                        End If

                        ' Empty quantity fields become "0" before the model is filled from the
                        ' screen.
                        If txtQtCombustivel.Text = "" Then
                            Me.txtQtCombustivel.Text = "0"
                        End If

                        ' Fuel quantity is mandatory only when the field is enabled and visible,
                        ' the category is not exempt, and the category enables the field.
                        If Me.txtQtCombustivel.Enabled Then
                            If Me.txtQtCombustivel.Visible Then
                                If Not glfDoctoLiquidacao.CampoQuantidadeCombustivelNaoObrigatorio(lblcdCategoria.Caption) Then
                                    If glfDoctoLiquidacao.HabilitarCampoQuantidadeCombustivel(lblcdCategoria.Caption) Then
                                        If Not supNumericoPreenchido(txtQtCombustivel, False) Then
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If mskQtdPneus.Text = "" Then
                            Me.mskQtdPneus.Text = "0"
                        End If

                        If glbUFPrefeitura = "PR" Then
                            If Me.mskQtdPneus.Enabled Then
                                ' Under PR, the tire count is required only when the first 10
                                ' digits of the unmasked category equal the code shown.
                                If Strings.Left(supTiraMascara(Me.lblcdCategoria.Caption, glfNivelRetorno), 10) = "3390303901" Then
                                    If Not supNumericoPreenchido(mskQtdPneus, False) Then
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If

                        If glbUFPrefeitura = "MS" Then
                            ' Under MS, the NF-e key text is required for document types at list
                            ' positions 2 and 6.
                            If cboTipoDocumento.ListIndex = 2 OrElse cboTipoDocumento.ListIndex = 6 Then
                                If Not supCampoPreenchido(txtNrNotaFiscalEletronica) Then
                                    Exit Sub
                                End If
                            End If
                        End If

                        ' ES always demands the payment process year and number; elsewhere the
                        ' number is demanded only once a year above 0 is typed.
                        If glbUFPrefeitura = "ES" Then
                            If Not supCampoPreenchido(mskDtAnoProcessoPagamento) Then Exit Sub
                            If Not supCampoPreenchido(msknrProcessoPagamento) Then Exit Sub
                        Else
                            If Val(Me.mskDtAnoProcessoPagamento.Text) > 0 Then
                                If Not supCampoPreenchido(Me.msknrProcessoPagamento) Then
                                    Exit Sub
                                End If
                            End If
                        End If

                        ' The hourglass is reset in Finally whether the save succeeds or fails.
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                        ' From here on every write shares one transaction; glbInTransacao lets the
                        ' Catch know a rollback is needed.
                        Call sugBeginTrans()

                        ' Taken after the transaction opens, so it covers all the writes up to
                        ' sugCommitTrans.
                        Call SugBloqueiaAcessoMultiUsuario()

                        '---------------------------------- Inicio do Bloco de Inclusao do AddNew +++++++++++++++++++++++++++++++++++++++++

                        Call subPreencheParametrosClasseDocumento(glfDoctoLiquidacao)
                        ' Runs after subPreencheParametrosClasseDocumento has loaded
                        ' glfDoctoLiquidacao from the screen. An attachment failure is reported
                        ' through sugRepassaMensagemExcecao.
                        If Not glfDoctoLiquidacao.funGravarArquivoAnexado(mskcdUG.Text, nrNovoID) Then
                            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao gravar os Anexos")
                        End If

                        ' Replaces the looked-up model with one built from the screen. For
                        ' Alteracao, the existing ID remains in glfIdDocumentoLiquidacao.
                        glfDocumentoLiquidacaoViewmodel = PreencherModelComDadosTela(nrNovoID)

                        ' The operation was fixed by the lookup before the transaction opened;
                        ' Adicionar and Atualizar take both the movement and PA connections.
                        If nmOperacao = "Inclusao" Then
                            glfDocumentoLiquidacaoServico.Adicionar(glfDocumentoLiquidacaoViewmodel, glbDatabaseMvtoODBC, glbDataBasePAODBC)
                        Else
                            glfDocumentoLiquidacaoServico.Atualizar(glfDocumentoLiquidacaoViewmodel, glbDatabaseMvtoODBC, glbDataBasePAODBC)
                        End If

                        ' For PR with Empenho, the responsible person is written again inside the
                        ' transaction. Elsewhere the MG date replication runs here if it was
                        ' accepted.
                        If glbUFPrefeitura = "PR" AndAlso glfTipoLiquidacao = TipoLiquidacaoEnum.Empenho Then
                            If Not glfDocumentoLiquidacaoServico.AtualizarResponsavel(Val(mskResponsavelLiquidacao.Text), Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), Val(txtnrEstorno.Text), Val(txtnrLiquidacao.Text), glbDatabaseMvtoODBC) Then
                                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao gravar o Documento de liquidação.")
                            End If
                        Else
                            If glbUFPrefeitura <> "PR" Then
                                If gravarDtEmissaoVcto Then

                                    ' Copies the typed emission and due dates to every document of
                                    ' this supplier with the same number and formatted series.
                                    If Not glfDoctoLiquidacao.funAtualizaDataEmissaoVcto(mskdtEmissaoDocto.Text, mskDtVencimento.Text,
                                                                                         Val(mskCdFornecedor.Text),
                                                                                         txtNrDocumento.Text,
                                                                                         glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex),
                                                                                         glbDatabaseMvtoODBC) Then
                                        Call TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao gravar o Documento de liquidação.")
                                    End If
                                End If
                            End If
                        End If

                        ' Reached only when nothing above threw; after this, the code only updates
                        ' the screen.
                        Call sugCommitTrans()

                        '---------------------------------- Fim do Bloco de Inclusao do AddNew -------------------------------------------

                        If glfTipoLiquidacaoSet <> -1 Then
                            ' Success is flagged for the caller only when glfTipoLiquidacaoSet is
                            ' not -1.
                            glfGravouDocumento = True
                        End If

                        ' New total is previously proven plus the typed value minus
                        ' glfVlComprometidoSubtrai. For example, 7,000 + 1,500 - 2,000 = 6,500;
                        ' with 10,000 liquidated the remaining label shows 3,500.00.
                        glfTotalComprovado = vlComprovadoAtual + CDec(txtValor.Text) - glfVlComprometidoSubtrai
                        lblVlComprovado.Caption = VBLibrary.VB6Methods.Format6(glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                        lblVlaComprovar.Caption = VBLibrary.VB6Methods.Format6(glfVlLiquidado - glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)

                        ' While an amount remains to be proven, the form stays open for the next
                        ' document; otherwise it closes or clears.
                        If (glfVlLiquidado - glfTotalComprovado) > 0 Then

                            lblTipoDocumento.Enabled = True
                            cboTipoDocumento.Enabled = True
                            txtNrDocumento.Enabled = True
                            txtQtCombustivel.Text = "0"
                            mskQtdPneus.Text = "0"
                            cboTipoObjeto.ListIndex = -1
                            txtValor.Text = "0"

                            ' For Empenho, Concessionaria, or Subempenho from prior years, every
                            ' document field is blanked. Other subempenhos are refilled from the
                            ' last saved document.
                            If glfTipoLiquidacao = TipoLiquidacaoEnum.Empenho OrElse
                                glfTipoLiquidacao = TipoLiquidacaoEnum.Concessionaria OrElse
                                (glfTipoLiquidacao = TipoLiquidacaoEnum.Subempenho AndAlso glfRestosAnosAnteriores) Then

                                cboTipoDocumento.ListIndex = 0
                                txtNrDocumento.Text = ""
                                cboTipoSerieDocFiscal.ListIndex = -1
                                txtdsSerie.Text = ""
                                mskdtEmissaoDocto.Text = ""
                                If glbUFPrefeitura = "PR" Or glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                                    Call supVoltaCampo(cboTipoDocumento)
                                End If
                                mskDtVencimento.Text = ""
                                txtNrNotaFiscalEletronica.Text = ""
                                txtNrAIDF.Text = ""
                                mskDtAnoProcessoPagamento.Text = ""
                                msknrProcessoPagamento.Text = ""

                                Call glfDoctoLiquidacao.SubLimpaDocumento()

                            Else
                                ' Fetches the last document data for this liquidation using the
                                ' same nrEmpenho rule as above, so the user can repeat its type,
                                ' number and series.
                                glfDocumentoLiquidacaoViewmodel = (glfDocumentoLiquidacaoServico.ObterDadosSomaValor(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), txtNrEmpenho.Text, nrEmpenho, Val(txtnrLiquidacao.Text), glbDatabaseMvtoODBC))

                                If Not glfDocumentoLiquidacaoViewmodel Is Nothing Then
                                    Call sugPosicionaCombo(cboTipoDocumento, glfDocumentoLiquidacaoViewmodel.tpDocumento)

                                    txtNrDocumento.Text = glfDocumentoLiquidacaoViewmodel.nrDocumento

                                    ' An empty or null series leaves the series combo unselected
                                    ' instead of positioning it on a blank entry.
                                    If IsNull(glfDocumentoLiquidacaoViewmodel.nrSerie) OrElse Trim(glfDocumentoLiquidacaoViewmodel.nrSerie) = "" Then
                                        cboTipoSerieDocFiscal.ListIndex = -1
                                    Else
                                        Call sugPosicionaCombo(cboTipoSerieDocFiscal, glfDocumentoLiquidacaoViewmodel.nrSerie)
                                    End If

                                    ' Formatting depends on cboTipoDocumento.ListIndex, so the
                                    ' type combo must be positioned first, as done above.
                                    Me.txtdsSerie.Text = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(glfDocumentoLiquidacaoViewmodel.dsSerie, cboTipoDocumento.ListIndex)

                                    txtQtCombustivel.Text = glfDocumentoLiquidacaoViewmodel.qtCombustivel
                                    mskQtdPneus.Text = glfDocumentoLiquidacaoViewmodel.qtPneus
                                    If Not IsNull(glfDocumentoLiquidacaoViewmodel.cdTipoObjeto) Then Call sugPosicionaCombo(cboTipoObjeto, glfDocumentoLiquidacaoViewmodel.cdTipoObjeto)
                                    mskdtEmissaoDocto.Text = glfDocumentoLiquidacaoViewmodel.dtEmissaoDocto
                                Else
                                    cboTipoDocumento.ListIndex = 0
                                    txtNrDocumento.Text = ""
                                    cboTipoSerieDocFiscal.ListIndex = -1
                                    txtdsSerie.Text = ""
                                    mskdtEmissaoDocto.Text = ""
                                End If

                                ' Due date, NF-e key, AIDF and payment process are always blanked,
                                ' since they differ for each document even when type and number
                                ' repeat.
                                mskDtVencimento.Text = ""
                                txtNrNotaFiscalEletronica.Text = Nothing
                                txtNrAIDF.Text = Nothing
                                txtdsSerie.Text = Nothing
                                mskDtAnoProcessoPagamento.Text = Nothing
                                msknrProcessoPagamento.Text = Nothing

                                ' Both branches clear the document state held in
                                ' glfDoctoLiquidacao, so the next save starts without the previous
                                ' attachments or data.
                                Call glfDoctoLiquidacao.SubLimpaDocumento()

                                Call supVoltaCampo(cboTipoDocumento)
                            End If
                        Else
                            ' Fully proven: a form opened with a preset liquidation type disables
                            ' save and unloads. Otherwise it is cleared when there is no search
                            ' screen, or the search is flagged for refresh before unloading.
                            If glfTipoLiquidacaoSet <> -1 Then
                                sbbButtonBar.ButtonEnabled("Grava") = False
                                VBLibrary.VB6Methods.Unload6(Me)
                            Else
                                If glfPesquisa Is Nothing Then
                                    Call supLimpaForm(Me)
                                Else
                                    glfRefreshPesquisa = True

                                    sbbButtonBar.ButtonEnabled("Grava") = False
                                    VBLibrary.VB6Methods.Unload6(Me)
                                End If
                            End If
                        End If

                    Catch ErrorErr As Exception

                        ' Exceptions thrown before sugBeginTrans have no open transaction, so the
                        ' rollback depends on glbInTransacao.
                        If glbInTransacao Then
                            Call sugRollback()
                        End If

                        Call sugTrataMensagensSistema(ErrorErr)

                    Finally

                        ' Runs on every exit from the Try, including the early Exit Sub paths
                        ' inside it.
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                    End Try
                End If
            End If
        End If

    End Sub

End Class
