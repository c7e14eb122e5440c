' Fills the AUDESP process form from two shared objects, glfProcesso (the licitation process) and
' glfProcessoAudesp (its stored AUDESP data), and handles the form's save, toolbar and tab events.
' Each subCarregaProcesso_* routine fills one tab. When the AUDESP flag for a tab is already
' filled, it shows the stored value. When the flag is blank, it works out a suggestion from the
' process record, the database or linked records. subGrava validates the form, checks permission,
' copies the fields back with subMoveCampos, sets ID_CONCLUIDO and persists. Errors in each
' routine are caught and shown as a translated critical message instead of being rethrown.
Imports LC.Comum.Objetos.ProcessoLicitatorio
Imports LC.Comum.Objetos.ProcessoLicitatorio.Enumeradores
Imports LC.Resources
Imports Newtonsoft
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Fills the initial-data tab. For the adjustment type, a stored CD_TP_AJUSTE_PRESTACAOCONTAS
    ''' is used as is. A blank (zero) one is inferred: 1 when a contract exists, otherwise 1 or 2 by
    ''' comparing the adjudicated total with a threshold read from VALORLICITACAO.
    ''' </summary>
    Private Sub subCarregaProcesso_DadosIniciais()
        Dim vlValor As Decimal
        ' The query takes the newest VALORLICITACAO row whose dtDiarioOficial is on or before the
        ' process expedition date. It is only executed by supValorSQL in the branches that need a
        ' threshold.
        Dim strConsulta As String = "SELECT TOP 1 vlConvite1,vlConvite2 FROM VALORLICITACAO WHERE dtDiarioOficial <= " + fugAjustaCampoSQL(glfProcesso.dtExpedicao, enuContainerDataType.supDate, True) + " ORDER BY dtDiarioOficial DESC"
        Try

            ' A blank send flag defaults the combo to its first entry; otherwise the stored
            ' S/N-style flag is mapped to an index.
            If Trim(glfProcessoAudesp.FL_INICIAIS_ENVIAR_AUDESP) = vbNullString Then
                cboEnviarProcessoAudesp.ListIndex = 0
            Else
                cboEnviarProcessoAudesp.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_INICIAIS_ENVIAR_AUDESP)
            End If

            'Se existir contrato, trazer 10% a menos ou 20% a menos(serviços)
            'Senão, fazer como antes
            If IsZero(glfProcessoAudesp.CD_TP_AJUSTE_PRESTACAOCONTAS) Then
                ' With a contract the type is fixed at 1 and the combo is locked, so the user
                ' cannot pick a type that has no matching contract.
                If glfProcesso.TemContrato Then
                    clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 1)
                    cboTipoAjusteAudesp.Enabled = False
                Else
                    cboTipoAjusteAudesp.ListIndex = -1
                    cboTipoAjusteAudesp.Enabled = True
                    ' The adjudicated total is only needed in the no-contract branch, where it is
                    ' compared against the threshold.
                    vlValor = glfProcessoAudesp.BuscaValorTotalAdjudicado
                    If glfProcesso.LeiLicitacao = 1 Then
                        ' Only when LeiLicitacao is 1 and the process type/modality is one of
                        ' those listed can the result be 1; every other combination falls through
                        ' to 2.
                        If glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoConcorrencia OrElse _
                           glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoTomadaPreco OrElse _
                           glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoCadastroPreQualificacao OrElse _
                           (glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoLeilao AndAlso glfProcesso.cdTipoModalidade = enuTipoModalidade.Brasil_AlienacaoImoveis) OrElse _
                           (glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoLeilao AndAlso (glfProcesso.cdTipoModalidade = enuTipoModalidade.Brasil_BensApreendidosDepositario OrElse glfProcesso.cdTipoModalidade = enuTipoModalidade.Brasil_ImoveisAdemanutencao) AndAlso Not glfProcesso.IsRegistroPreco) Then
                            ' Engineering works or services are compared with vlConvite2 and other
                            ' purchases with vlConvite1. For example, an adjudicated total of
                            ' 200000 against a vlConvite2 of 150000 selects 1, while 150000
                            ' exactly selects 2, because the test is strictly greater.
                            If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra) Then
                                If vlValor > supValorSQL(strConsulta, 512, glbDataBaseODBC, "vlConvite2", 150000) Then
                                    clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 1)
                                Else
                                    clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 2)
                                End If
                            Else
                                If vlValor > supValorSQL(strConsulta, 512, glbDataBaseODBC, "vlConvite1", 80000) Then
                                    clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 1)
                                Else
                                    clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 2)
                                End If
                            End If
                        Else
                            clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 2)
                        End If
                    Else
                        clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 2)
                    End If
                End If
            Else
                ' A type already saved for this process overrides all inference and leaves the
                ' combo enabled state unchanged.
                clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, glfProcessoAudesp.CD_TP_AJUSTE_PRESTACAOCONTAS)
            End If

            ' The credenciamento question only applies to pre-qualification registrations, so the
            ' label and combo are shown only then. Index 0 is used when inCredenciamento is 1 and
            ' index 1 otherwise.
            If glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoCadastroPreQualificacao Then
                lblTemCredenciamento.Visible = True
                cboTemCredenciamento.Visible = True
                cboTemCredenciamento.ListIndex = IIf(glfProcesso.inCredenciamento = 1, 0, 1)
            End If

            ' Across these Yes/No combos index 0 is the affirmative case and 1 the negative. A
            ' subcontracting flag whose Val is 0 therefore shows index 1.
            cboPermiteSubContratacao.ListIndex = IIf(Val(glfProcesso.ProcessoComplemento.FL_PERMITE_SUBCONTRATACAO) = 0, 1, 0)

            ' The contracting-regime field is hidden for RDC modality. Otherwise a regime code of
            ' 0 or less shows as empty, and its description is looked up in RegimeContratacao.
            If Not glfProcesso.cdTipoModalidade = enuTipoModalidade.Outras_RDC Then
                mskcdRegimeContratacao.Visible = True
                mskcdRegimeContratacao.Text = IIf(glfProcesso.cdRegimeContratacao > 0, glfProcesso.cdRegimeContratacao, "")
                mskcdRegimeContratacao.Description = funRetornoDescricao(mskcdRegimeContratacao.Text, "RegimeContratacao", "cdRegime", "dsRegime")
            Else
                mskcdRegimeContratacao.Visible = False
            End If

            ' The form combo is rebuilt for the modality, price-registration and biggest-discount
            ' settings before idForma is selected, so the selection is made among the filtered
            ' items.
            clsFormaService.PreencheComboForma(glfProcesso.cdTipoModalidade, glfProcesso.IsRegistroPreco, glfProcesso.IsMaiorDescontoTabela, cboForma)
            clsFormaService.SelecionaConteudo(cboForma, glfProcesso.idForma, glfProcesso.IsMaiorDescontoTabela)
            chkFL_ORCAMENTO_SIGILOSO.Checked = glfProcesso.ProcessoComplemento.FL_ORCAMENTO_SIGILOSO = 1

            cboFL_EXISTE_OUTROORGAO.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_EXISTE_OUTROORGAO)
            ' When the stored flag maps to no index (-1), funSugereExisteOutroOrgao supplies the
            ' suggested index.
            If cboFL_EXISTE_OUTROORGAO.ListIndex = -1 Then cboFL_EXISTE_OUTROORGAO.ListIndex = funSugereExisteOutroOrgao()
            ' The licitation-code button is only visible when a code has already been stored.
            If Trim(glfProcessoAudesp.CODIGO_LICITACAO) <> String.Empty Then
                fbnCodigoLicitacao.Visible = True
                mskCodigoLicitacao.Text = Trim(glfProcessoAudesp.CODIGO_LICITACAO)
            Else
                fbnCodigoLicitacao.Visible = False
            End If
            mskvlCotacao.Text = fugRetornaTextoMoeda(glfProcesso.vlCotacao)

            ' When TP_ATUACAO is "P" the quotation value is read-only, because the value comes
            ' from the process.
            mskvlCotacao.Enabled = IIf(glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P"), False, True)

            ' The TCE object combo is loaded for the purchase type first, so the stored
            ' FK_OBJETO_LICITACAO_TCE can be selected from those items.
            funCarregaComboObjetoLicitacaoTCE(cboObjetoLicitacao, glfProcesso.tpCompra)

            fugSelecionaValorComboBox(cboObjetoLicitacao, glfProcesso.ProcessoComplemento.FK_OBJETO_LICITACAO_TCE)


            ' An empty contracting justification falls back to the process object description.
            If glfProcesso.ProcessoComplemento.DS_JUSTIFICATIVA_CONTRATACAO <> String.Empty Then
                mskJustificativaContratacao.Text = glfProcesso.ProcessoComplemento.DS_JUSTIFICATIVA_CONTRATACAO
            Else
                mskJustificativaContratacao.Text = glfProcesso.dsObjeto
            End If
            ucFinalidadeObjPadrao.Inicializa(glfProcesso.cdFinalidade)

            '%PE do cadastro do processo deve vir para o combo
            Select Case glfProcesso.inLC123_06
                ' Only S, N and T are mapped (to 0, 1, 2); any other value leaves the combo index
                ' as it was.
                Case "S"
                    cboinLC12306.ListIndex = 0
                Case "N"
                    cboinLC12306.ListIndex = 1
                Case "T"
                    cboinLC12306.ListIndex = 2
            End Select

            ' For TP_ATUACAO "P" with no stored code, the code field is unlocked for typing and
            ' given the same background colour as an editable field.
            If glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") AndAlso String.IsNullOrEmpty(glfProcessoAudesp.CODIGO_LICITACAO) Then
                mskCodigoLicitacao.Enabled = True
                mskCodigoLicitacao.Locked = False
                mskCodigoLicitacao.BackColor = mskJustificativaContratacao.BackColor
            End If
            ucPrioridadeProc.CarregaValorCombo(glfProcesso)
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    ' ''' Subrotina para carregar os dados da aba Parecer Técnico Jurídico e Audiencias
    Private Sub subCarregaProcesso_ParecerTecJurAudiencia()
        ' Fills the technical/legal opinion tab. A blank stored flag is inferred by counting
        ' PARECER rows for the process's year, type and number: any row gives index 0, none gives
        ' index 1.
        Dim rstParecer As DAORecordset

        Try

            'Parecer Tecnico 20112130800
            If Trim(glfProcessoAudesp.FL_PARECER_CONSTAPARECER) = vbNullString Then

                If Not supConsultaSQL(vbNullString & " SELECT COUNT(TPPARECER) QT_REGISTROS " & _
                                      " FROM PARECER " & _
                                      " WHERE DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso) & _
                                      " AND CDTIPOPROCESSO = " & CInt(glfProcesso.cdTipoProcesso) & _
                                      " AND NRPROCESSO = " & (glfProcesso.NrProcesso), 0, glbDataBaseODBC, rstParecer) Then
                    ' When the count query fails, the routine stops here, so the public-hearing
                    ' fields below are not filled.
                    rstParecer.Close()
                    Exit Sub
                End If

                If rstParecer.Item("QT_REGISTROS").Value > 0 Then
                    cboConstaProcedimento.ListIndex = 0
                Else
                    cboConstaProcedimento.ListIndex = 1
                End If

                rstParecer.Close()
            Else
                cboConstaProcedimento.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_PARECER_CONSTAPARECER)
            End If

            If Trim(glfProcessoAudesp.FL_PARECER_HOUVEAUDIENCIA) <> String.Empty Then
                cboHouveAudienciaPublica.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_PARECER_HOUVEAUDIENCIA)
            Else
                ' When no hearing flag is stored, a quotation below 150000000 suggests No (index
                ' 1) and anything at or above suggests Yes (index 0). The hearing date is always
                ' shown from the stored value.
                cboHouveAudienciaPublica.ListIndex = IIf(glfProcesso.vlCotacao < 150000000, 1, 0)
            End If
            mskdtAudienciaPublica.Text = fugRetornaTextoData(glfProcessoAudesp.DT_PARECER_AUDIENCIA)

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ' ''' Subrotina para carregar os dados da aba Ratificação / Revogação / Anulação
    Private Sub subCarregaProcesso_Ratificacao()
        Try
            ' A stored publication flag brings its publication date and the process finalization
            ' date with it. Without one, the flag and date are derived from the process
            ' divulgação.
            If Trim(glfProcessoAudesp.FL_RATIFICACAO_HOUVEPUBLICACAO) <> String.Empty Then
                cboHouvePublicacaoRatificacao.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_RATIFICACAO_HOUVEPUBLICACAO)
                mskDtPublicacaoRatificacao.Text = fugRetornaTextoData(glfProcessoAudesp.DT_RATIFICACAO_DATAPUB)

                mskDATA_FINALIZACAO_PROCESSO.Text = fugRetornaTextoData(glfProcessoAudesp.DATA_FINALIZACAO_PROCESSO)
            Else

                If glfProcesso.TemDivulgacao Then
                    cboHouvePublicacaoRatificacao.ListIndex = 0
                Else
                    cboHouvePublicacaoRatificacao.ListIndex = 1
                End If

                ' When the process has divulgação, the suggested publication date is the earliest
                ' publication date among its divulgações.
                If glfProcesso.TemDivulgacao Then mskDtPublicacaoRatificacao.Text = fugRetornaTextoData(glfProcesso.Divulgacao.MenorDataPublicacao)

            End If
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the resource-existence declaration tab. Stored values are shown when present.
    ''' Otherwise, for processes that are not price registrations, the amount reserved in the
    ''' integration movements becomes the declaration value and date, and the resource-source list
    ''' is rebuilt from which source codes have reservations.
    ''' </summary>
    Private Sub subCarregaProcesso_DeclaracaoExistenciaRecursos()

        Dim inAnoLiquidoEmpenhado As Short
        Dim vlReservado As Decimal

        Try
            If Trim(glfProcessoAudesp.FL_RECURSOS_CONSTADECLARACAO) <> String.Empty Then
                cboPerguntaDeclaracaoExistencia.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_RECURSOS_CONSTADECLARACAO)
                mskVlDeclaracaoExistencia.Text = fugRetornaTextoMoeda(glfProcessoAudesp.VL_RECURSOS_VALOR)
                mskDtDeclaracaoExistencia.Text = fugRetornaTextoData(glfProcessoAudesp.DT_RECURSOS_EXISTENCIAREC)
                mskOutrasFontesRecusos.Text = glfProcessoAudesp.DS_RECURSOS_OUTRAS
            Else
                If Not glfProcesso.EhRegistroPreco Then
                    ' The reserve year is normally the process year. It becomes the current
                    ' exercise (glbExercicio) when the two differ and ProcessoTemVirada reports
                    ' true for that exercise.
                    inAnoLiquidoEmpenhado = glfProcesso.DtAnoProcesso
                    If glfProcesso.DtAnoProcesso <> glbExercicio AndAlso glfProcesso.ProcessoTemVirada(glbExercicio, False) Then
                        inAnoLiquidoEmpenhado = glbExercicio
                    End If
                    vlReservado = glfProcesso.MOVIMENTOINTEGRACAOLCCP.ValorReservado(inAnoLiquidoEmpenhado, Nothing)

                    If vlReservado > 0 Then
                        cboPerguntaDeclaracaoExistencia.ListIndex = 0
                        ' The declaration is suggested only when something was reserved. A zero or
                        ' negative total leaves the fields and the source list untouched.
                        mskVlDeclaracaoExistencia.Text = vlReservado
                        mskDtDeclaracaoExistencia.Text = glfProcesso.MOVIMENTOINTEGRACAOLCCP.DataUltimaReserva(inAnoLiquidoEmpenhado, Nothing)
                        ' The existing sources are cleared before the Insert calls, so reloading
                        ' the tab rebuilds the list instead of appending duplicates. Each source
                        ' code with a positive reservation adds one row.
                        glfProcessoAudesp.ProcessoAudesp_Recursos.DeleteAll()

                        If glfProcesso.MOVIMENTOINTEGRACAOLCCP.ValorReservado(inAnoLiquidoEmpenhado, "2") > 0 Then
                            glfProcessoAudesp.ProcessoAudesp_Recursos.Insert()
                            glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 4 ' Outros
                        End If

                        If glfProcesso.MOVIMENTOINTEGRACAOLCCP.ValorReservado(inAnoLiquidoEmpenhado, "5") > 0 Then
                            glfProcessoAudesp.ProcessoAudesp_Recursos.Insert()
                            glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 7 ' Outros mun. Fed/Estad. Ate 2011
                        End If

                        If glfProcesso.MOVIMENTOINTEGRACAOLCCP.ValorReservado(inAnoLiquidoEmpenhado, "1") > 0 Then
                            glfProcessoAudesp.ProcessoAudesp_Recursos.Insert()
                            glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 3 ' Estado
                        End If
                    End If
                End If


            End If

            ' The grid row count follows the source collection in both branches. The first row is
            ' selected only when there is at least one row.
            trgRecursos.Rows = glfProcessoAudesp.ProcessoAudesp_Recursos.count

            If trgRecursos.Rows > 0 Then
                trgRecursos.RowIndex = 1
            End If


        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

    Private Sub subCarregaProcesso_Edital()
        Try
            ' The edital number falls back to nrModalidade when none is stored. The edital date is
            ' always taken from the process expedition date.
            mskNumeroEdital.Text = IIf(Trim(glfProcessoAudesp.NR_EDITAL) <> String.Empty, glfProcessoAudesp.NR_EDITAL, glfProcesso.nrModalidade)
            mskDataEdital.Text = glfProcesso.dtExpedicao

            ' A stored guarantee flag brings its item, percentage and value. Otherwise the flag is
            ' suggested from the process guarantee type.
            If Trim(glfProcessoAudesp.FL_EDITAL_EXIGENCIAGARANTIA) <> String.Empty Then
                cboHaExigenciaGarantia.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_EDITAL_EXIGENCIAGARANTIA)
                mskItemGarantia.Text = glfProcessoAudesp.DS_EDITAL_ITEMGARANTIA
                mskPercentualGarantia.Text = fugRetornaTextoMoeda(glfProcessoAudesp.VL_EDITAL_PERCGARANTIA)
                mskVlEdital.Text = fugRetornaTextoMoeda(glfProcessoAudesp.VALOR_EDITAL_GARANTIA)
            Else
                'Busca cadastro
                If glfTipoGarantia.Inicializa(glfProcesso.cdTipoGarantia) Then
                    ' Pre-qualification with credenciamento forces No. Any other guarantee type
                    ' whose sigla is not "SG" suggests Yes. An "SG" type, or a type that fails to
                    ' initialize, leaves the combo untouched.
                    If (glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoCadastroPreQualificacao) And glfProcesso.inCredenciamento = 1 Then
                        cboHaExigenciaGarantia.ListIndex = 1
                    ElseIf Trim(UCase(glfTipoGarantia.sgGarantia)) <> "SG" Then
                        cboHaExigenciaGarantia.ListIndex = 0
                    End If
                End If
            End If

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form. Validation comes first, then permission for the active button, then the
    ''' fields are copied into the objects, the completion flag is set and the data is persisted.
    ''' </summary>
    Private Sub subGrava()
        Try
            ' Exit Sub inside the Try still runs the Finally block, so the hourglass cursor is
            ' restored on every exit path.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not funValidaCampos() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            'Carrega os campos para o Objeto
            subMoveCampos()


            ' A pre-qualification process with TP_ATUACAO "P" is only marked complete ("S") once a
            ' licitation code has been typed. Every other process is always marked "S".
            If glfProcesso.cdTipoProcesso = enuTipoProcesso.LicitacaoCadastroPreQualificacao AndAlso glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") Then
                If String.IsNullOrEmpty(mskCodigoLicitacao.Text) Then
                    glfProcessoAudesp.ID_CONCLUIDO = "N"
                Else
                    glfProcessoAudesp.ID_CONCLUIDO = "S"
                End If
            Else
                glfProcessoAudesp.ID_CONCLUIDO = "S"
            End If

            ' The tab is reset to its default only after persisting succeeds; an exception skips
            ' it.
            subPersisteDados()

            subTabDefault()

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Toolbar events arrive as button captions, and each caption selects its action.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Dim vstrMensagem As String = String.Empty
        Try
            Select Case parEvento
                Case "Concluir"
                    subGrava()
                Case "Itens do Edital"
                    LCForms.frmDigitacaoItens.sugExibeDigitacaoItensModal(Me, glfProcesso, enuTipoVisualizacao.enuVisItens, enuTipoVisualizacao.enuVisItens, 0, 0, False, True, 0)

                Case "Processo Administrativo"
                    ' The administrative-process screen is opened only when it loaded at least one
                    ' órgão; otherwise the user is warned and nothing opens.
                    Dim objTela As New frmProcessoAdmPrincipal()
                    objTela.Inicializa(glfProcesso, enuTipoTelaProcessoAdmPrincipal.Botao, False, False)

                    If objTela.CountOrgaos = 0 Then
                        supSMsgBox("Não foi possível carregar os órgãos do processo.", vbExclamation)
                        Exit Sub
                    End If

                    supLePermissoesFuncao(sbbButtonBar.Menu)
                    objTela.ChamaFormulario(Me)
                Case "Ajustes - AUDESP"
                    '28/02/2012 - Correcao da task 21527
                    If cboTipoAjusteAudesp.ListIndex <= -1 AndAlso (glfProcesso.dsSituacao = "Aberta" Or glfProcesso.dsSituacao = "Concluída") Then
                        supSMsgBox("Selecione um Tipo de Ajuste para Envio a Audesp", vbInformation)
                        supVoltaCampo(cboTipoAjusteAudesp)
                        Exit Sub
                    Else
                        ' The label caption loses its last two characters in the message. For
                        ' example, a caption 20 characters long contributes its first 18.
                        vstrMensagem = "Não foi localizado " & cboTipoAjusteAudesp.Text & " para o Processo: " & glfProcesso.NrProcesso & "/" & glfProcesso.DtAnoProcesso & "." & vbCrLf & "Verifique se o valor selecionado no campo: " & Mid(lblTipoAjusteAudesp.Caption, 1, VB6Methods.Len6(lblTipoAjusteAudesp.Caption) - 2) & ", está correto."
                        ' The selected type's ItemData decides the check. Type 1 needs an existing
                        ' contract and type 2 needs a pedido de empenho; if it is missing, the
                        ' message is shown and focus returns to the combo.
                        If cboTipoAjusteAudesp.ItemData(cboTipoAjusteAudesp.ListIndex) = 1 Then
                            If Not glfProcesso.TemContrato Then
                                supSMsgBox(vstrMensagem, vbInformation)
                                supVoltaCampo(cboTipoAjusteAudesp)
                                Exit Sub
                            End If
                        ElseIf cboTipoAjusteAudesp.ItemData(cboTipoAjusteAudesp.ListIndex) = 2 Then
                            If Not glfProcesso.temPedidoEmpenho Then
                                supSMsgBox(vstrMensagem, vbInformation)
                                supVoltaCampo(cboTipoAjusteAudesp)
                                Exit Sub
                            End If
                        End If
                    End If
                    supLePermissoesFuncao(sbbButtonBar.Menu)
                    ' Permissions are re-read before the AUDESP adjustments form is opened for
                    ' this process.
                    LCForms.frmAjustesAudesp.sugInicializa(glfProcesso, 0, 0, 0, 0, 0, 0, -1, Nothing)
            End Select


        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub TabPrincipal_Click(ByRef PreviousTab As Short) Handles tabPrincipal.Click
        Try

            ' While _validando is set, a tab change does not move focus.
            If _validando Then Exit Sub

            ' Each main tab sends focus to its first control. On tab 1, when sub-tab 0 of tab2 is
            ' hidden, focus goes to the economic-indices combo on sub-tab 1 instead.
            Select Case tabPrincipal.Tab
                Case 0
                    supVoltaCampoComSSTab(tab1, cboEnviarProcessoAudesp, 0)

                Case 1
                    If tab2.TabVisible(0) Then
                        supVoltaCampoComSSTab(tab2, cboAtestadoDesempenhoAnterior, 0)
                    Else
                        supVoltaCampoComSSTab(tab2, cboIndicesEconomicosMinimos, 1)
                    End If

            End Select

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Try
            If Not ActiveControl6 Is Nothing Then
                ' When focus leaves the button bar for the process panel, the first main tab is
                ' shown.
                If ActiveControl6 Is asPainelProcesso Then tabPrincipal.Tab = 0
            End If
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
End Class
