' Resets the Audesp process form and fills its date section. The Limpa handler returns every field
' to an empty or disabled state, shows or hides tabs and columns, and only then calls
' subCarregaProcesso and subTabDefault, so whatever those routines set is not overwritten by the
' reset. subCarregacboCD_CARACTERISTICA_OBJETO fills a combo from the database for the
' municipality's state. subCarregaProcesso_Datas fills three yes/no date pairs: it uses saved
' values from glfProcessoAudesp when present, and otherwise infers them from the status flags of
' glfProcesso. glfProcesso, glfProcessoAudesp and glfGravaParcial are state shared with the rest
' of the class.
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports SULibrary.modSULIB

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs when the button bar raises Limpa. Most combos get ListIndex -1 (no item selected), and
    ''' the inputs that hang off them are cleared and set to Enabled = False. The order ends with
    ''' reload, default tab, clearing glfGravaParcial, and a focus check.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            cboEnviarProcessoAudesp.ListIndex = -1
            cboTipoAjusteAudesp.ListIndex = -1
            cboinLC12306.ListIndex = -1
            mskcdRegimeContratacao.Clear()
            cboCD_CARACTERISTICA_OBJETO.ListIndex = -1
            cboObjetoLicitacao.ListIndex = -1

            mskJustificativaContratacao.Clear()

            cboPermiteSubContratacao.ListIndex = -1

            ucFinalidadeObjPadrao.Clear()

            ' The Forma label and combo both call MostraCampo with the same modality, so they are
            ' always shown or hidden together.
            lblForma.Visible = clsFormaService.MostraCampo(glfProcesso.cdTipoModalidade)
            cboForma.Visible = clsFormaService.MostraCampo(glfProcesso.cdTipoModalidade)
            ' Forma stays editable only while the process has no proposal.
            cboForma.Enabled = Not glfProcesso.TemProposta

            chkFL_ORCAMENTO_SIGILOSO.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked

            txtDescricaoLei.Clear()
            msknrArtigo.Clear()
            txtDescricaoInciso.Clear()

            ' Unlike the other combos, this one gets index 1 rather than -1, so it still holds a
            ' value while hidden.
            cboTemCredenciamento.ListIndex = 1
            lblTemCredenciamento.Visible = False
            cboTemCredenciamento.Visible = False

            ' The licitação code is blocked three ways: its text is cleared, the field is locked
            ' and disabled, and its button is hidden.
            mskCodigoLicitacao.Clear()
            mskCodigoLicitacao.Locked = True
            fbnCodigoLicitacao.Visible = False
            mskCodigoLicitacao.Enabled = False

            mskvlCotacao.Clear()

            cboFL_EXISTE_OUTROORGAO.ListIndex = -1

            cboFinalidadeEquipamento.ListIndex = -1
            cboCompatibilidadeCompSis.ListIndex = -1
            cboPedidoSubstituicaoEquipamentos.ListIndex = -1
            cboPedidoNomesMarcas.ListIndex = -1
            cboDescricaoTecnica.ListIndex = -1
            cboSoftwarePropietario.ListIndex = -1
            cboManuaisPortugues.ListIndex = -1
            cboCertificadoAnatel.ListIndex = -1

            ' Page 2 of tab1 gets False here. On tab2, pages 0 and 3 through 7 get True below,
            ' while page 2 gets False.
            subExibeOcultaAba(tab1, 2, False)

            cboHouvePublicacaoRatificacao.ListIndex = -1
            mskDtPublicacaoRatificacao.Clear()
            mskDtPublicacaoRatificacao.Enabled = False
            mskDATA_FINALIZACAO_PROCESSO.Clear()
            mskDATA_FINALIZACAO_PROCESSO.Enabled = False

            cboPerguntaDeclaracaoExistencia.ListIndex = -1
            mskVlDeclaracaoExistencia.Clear()
            mskVlDeclaracaoExistencia.Enabled = False
            mskDtDeclaracaoExistencia.Clear()
            mskDtDeclaracaoExistencia.Enabled = False
            mskOutrasFontesRecusos.Clear()
            mskOutrasFontesRecusos.Enabled = False
            ' Setting Rows to 0 empties the resources grid; the grid is also disabled.
            trgRecursos.Rows = 0
            trgRecursos.Enabled = False
            cboAtendimentoLRF.ListIndex = -1
            cboExisteEstimativaTrienal.ListIndex = -1
            cboExisteEstimativaTrienal.Enabled = False
            cboDeclaracaoOrdenador.ListIndex = -1
            cboDeclaracaoOrdenador.Enabled = False
            cboMetasResultado.ListIndex = -1
            cboMetasResultado.Enabled = False
            cboMedidasCompensacao.ListIndex = -1
            cboMedidasCompensacao.Enabled = False
            cboPrevisaoPPALDO.ListIndex = -1
            cboPrevisaoPPALDO.Enabled = False
            cboConstaProcedimento.ListIndex = -1

            cboHouveAudienciaPublica.ListIndex = -1
            mskdtAudienciaPublica.Clear()
            mskdtAudienciaPublica.Enabled = False

            ' Puts the caption of tab page 6 back to "Edital" on every reset.
            tab1.TabCaption(6) = "Edital"
            cboHouvePublicacaoEdital.ListIndex = -1

            trgEdital.Rows = 0

            cboHaExigenciaGarantia.ListIndex = -1
            lblHaExigenciaGarantia.Visible = True
            cboHaExigenciaGarantia.Visible = True

            ' Restores the edital grid height and makes the guarantee fields visible again, though
            ' they stay disabled.
            trgEdital.Height = 1860
            mskItemGarantia.Clear()
            mskItemGarantia.Visible = True
            mskItemGarantia.Enabled = False
            mskVlEdital.Clear()
            mskVlEdital.Visible = True
            mskVlEdital.Enabled = False
            mskPercentualGarantia.Clear()
            mskPercentualGarantia.Visible = True
            mskPercentualGarantia.Enabled = False

            cboHouveAberturaLicitacao.ListIndex = -1
            mskDtAberturaLicitacao.Clear()
            mskDtAberturaLicitacao.Enabled = False

            cboHouveJulgamento.ListIndex = -1
            mskDtJulgamento.Clear()
            mskDtJulgamento.Enabled = False

            cboFL_DATAS_HOUVEPROPOSTA.ListIndex = -1
            mskDT_DATAS_ENTREGAPROP.Clear()
            mskDT_DATAS_ENTREGAPROP.Enabled = False

            trgLicitantes.Clear()
            ' Column 4 of the bidders grid starts hidden after a reset.
            trgLicitantes.ColumnVisible(4) = False

            subExibeOcultaAba(tab2, 0, True)

            cboAtestadoDesempenhoAnterior.ListIndex = -1
            ' Column 2 of the atestado grid gets its "Item" heading back before the grid is
            ' emptied.
            trgAtestadoDesempenho.ColumnName(2) = "Item"
            trgAtestadoDesempenho.Rows = 0
            trgAtestadoDesempenho.Enabled = False

            habilitaBotaoPreencherItensAtestado()

            cboIndicesEconomicosMinimos.ListIndex = -1
            trgIndicesEconomicos.Rows = 0
            trgIndicesEconomicos.Enabled = False

            subExibeOcultaAba(tab2, 2, False)

            cboExigenciaVisitaTecnica.ListIndex = -1
            mskQntEmpresasRealizaramVisitaTec.Clear()
            mskQntEmpresasRealizaramVisitaTec.Enabled = False
            mskItemVisitaTecnica.Clear()
            mskItemVisitaTecnica.Enabled = False
            mskPrazoDiasVisitaTecnica.Clear()
            mskPrazoDiasVisitaTecnica.Enabled = False

            cboApresentacaoCurriculosVisitaTecnica.ListIndex = -1
            cboApresentacaoCurriculosVisitaTecnica.Enabled = False

            cboVistoCreaSPVisitaTecnica.ListIndex = -1
            cboVistoCreaSPVisitaTecnica.Enabled = False

            subExibeOcultaAba(tab2, 3, True)

            cboExigeAmostras.ListIndex = -1
            mskItemEditalAmostras.Clear()
            mskItemEditalAmostras.Enabled = False

            subExibeOcultaAba(tab2, 4, True)

            cboPreviaQuitacaoTributos.ListIndex = -1

            cboFederaisTributos.ListIndex = -1
            cboFederaisTributos.Enabled = False

            cboEstaduaisTributos.ListIndex = -1
            cboEstaduaisTributos.Enabled = False

            cboMunicipaisTributos.ListIndex = -1
            cboMunicipaisTributos.Enabled = False

            subExibeOcultaAba(tab2, 5, True)

            cboProcedimentoAberturaProposta.ListIndex = -1
            mskDtAtaAbertura.Clear()
            mskDtAtaAbertura.Enabled = False

            cboHouveInterposicaoRecursos.ListIndex = -1

            cboProcedimentoJulgamentoDocumentos.ListIndex = -1
            mskDtAtaJulgamentoDocumentos.Clear()
            mskDtAtaJulgamentoDocumentos.Enabled = False

            ' The pregão-specific judgment-minutes date and flag are reset along with the other
            ' minutes pairs below.
            mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Clear()
            mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Enabled = False
            cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = -1

            cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = -1
            mskDT_JULG_ATAABERTURAHABILITACAO.Clear()

            cboFL_JULG_ATAJULGHABILITACAO.ListIndex = -1
            mskDT_JULG_ATAJULGHABILITACAO.Clear()

            cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = -1
            mskDT_JULG_ATAABERTURAPROPOSTA.Clear()

            cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = -1
            mskDT_JULG_ATAJULGAMENTOPROPOSTA.Clear()

            cboExisteQuadroComparativo.ListIndex = -1

            cboHouveAtaSessaoPublica.ListIndex = -1

            subExibeOcultaAba(tab2, 6, True)

            cboProcedimentoPublicacaoHomologacao.ListIndex = -1
            mskDtPublicacaoHomologacao.Clear()
            mskDtPublicacaoHomologacao.Enabled = False

            subExibeOcultaAba(tab2, 7, True)

            cboProcedimentoAdjudicacao.ListIndex = -1
            mskDtPublicacaoAdjudicacao.Clear()
            mskDtPublicacaoAdjudicacao.Enabled = False

            cboContratacaoDireta.ListIndex = -1
            cboComprovacaoEmergencia.ListIndex = -1
            cboAutorizacao.ListIndex = -1
            cboDeclaracaoTermosArt3.ListIndex = -1

            mskNR_ADESAO.Clear()
            mskDT_ADESAO.Clear()
            cboTipoLicitacaoOriginal.ListIndex = -1
            mskNR_LICITACAO_ORIGINAL.Clear()
            mskDT_ANO_LICITACAO_ORIGINAL.Clear()
            mskVALOR_LICITACAO_ORIGINAL.Clear()
            mskNR_ATA_RP_ORIGINAL.Clear()
            mskDT_ATA_RP_ORIGINAL.Clear()
            mskValidadeAta.Clear()

            mskCNPJ_ORGAO_GERENCIADOR.Clear()

            ' The reload comes after all the clearing, so values it places in controls survive the
            ' reset.
            subCarregaProcesso()
            subTabDefault()

            ' Clears the partial-save flag shared with the rest of the form.
            glfGravaParcial = False

            ' Calls supVoltaCampo on the first field only when supValidaCampo returns True for it.
            If supValidaCampo(cboEnviarProcessoAudesp) Then supVoltaCampo(cboEnviarProcessoAudesp)

        Catch objException As Exception

            ' The message is built from the VB Err object through supRetornaErroTraduzido;
            ' objException itself is not read.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        Finally

            ' The Finally block puts the mouse pointer back to the default on both the success and
            ' the error path.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Fills the characteristic combo with rows whose SG_UF matches the municipality's state. Each
    ''' item shows NM_CARACTERISTICA and carries PKID in ItemData.
    ''' </summary>
    Private Sub subCarregacboCD_CARACTERISTICA_OBJETO()
        Dim lfoRS As VBLibrary.DAORecordset
        Try
            ' supDuplicaAspas doubles any quote in the state code so it fits inside the
            ' double-quoted literal. If the query returns False, the sub exits before Clear, so
            ' the combo keeps its earlier items.
            If Not clsSQL.ConsultaSqlPadrao("SELECT PKID, CD_TRIBUNAL, NM_CARACTERISTICA" & _
                               " FROM CARACTERISTICA_OBJETO" & _
                               " WHERE SG_UF = """ & supDuplicaAspas(glbPrefeitura.sgUF) & """", lfoRS, 0) Then Exit Sub

            ' Clearing before the loop prevents duplicate entries when the combo is loaded again.
            cboCD_CARACTERISTICA_OBJETO.Clear()
            Do While Not lfoRS.EOF
                cboCD_CARACTERISTICA_OBJETO.AddItem(lfoRS("NM_CARACTERISTICA").Value, -1)
                ' NewIndex is the position of the item just added, which ties this PKID to that
                ' row's text.
                cboCD_CARACTERISTICA_OBJETO.ItemData(cboCD_CARACTERISTICA_OBJETO.NewIndex) = lfoRS("PKID").Value

                lfoRS.MoveNext()
            Loop

            ' After loading, the combo is left with no selection.
            cboCD_CARACTERISTICA_OBJETO.ListIndex = -1

            lfoRS.Close()

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    Private Sub habilitaBotaoPreencherItensAtestado()
        ' The button is enabled only when at least one atestado exists; a count of 0 disables it.
        sbbAbas_010.ButtonEnabled("Preencher Todos") = (glfProcessoAudesp.ProcessoAudesp_Atestado.count > 0)
    End Sub

    ''' <summary>
    ''' Fills three pairs (proposal delivery, opening, judgment), each with a combo and a date. For
    ''' each pair, a blank saved flag means values are derived from the process status, checked in a
    ''' fixed order so the first matching status wins. With Or, every status property is evaluated.
    ''' Example: for a deserted process with no saved flags, proposal gets index 1 and a cleared
    ''' date, opening gets index 0 with dtJulgamentoProposta, and judgment gets index 1 with no
    ''' date.
    ''' </summary>
    Private Sub subCarregaProcesso_Datas()

        Try
            ' The flag is trimmed, so a value made only of spaces counts as unset.
            If Trim((glfProcessoAudesp.FL_DATAS_HOUVEPROPOSTA)) = vbNullString Then

                If glfProcesso.ProcessoAdjudicado Then

                    cboFL_DATAS_HOUVEPROPOSTA.ListIndex = 0
                    ' A blank or space-only end-of-receipt date becomes vbNullString; any other
                    ' value is copied as is.
                    mskDT_DATAS_ENTREGAPROP.Text = If(Trim(glfProcesso.dtTerminoRecebimento) = vbNullString, vbNullString, glfProcesso.dtTerminoRecebimento)

                ElseIf glfProcesso.ProcessoDeserto Then

                    cboFL_DATAS_HOUVEPROPOSTA.ListIndex = 1
                    mskDT_DATAS_ENTREGAPROP.Clear()

                ElseIf glfProcesso.ProcessoFracassado Or _
                       glfProcesso.ProcessoAnulado Or _
                       glfProcesso.ProcessoRevogado Or _
                       glfProcesso.ProcessoFrustrado Then

                    ' For failed, annulled, revoked or frustrated processes, the choice depends
                    ' only on whether any proposal exists. When no status matches, both controls
                    ' are left untouched.
                    If glfProcesso.TemProposta Then
                        cboFL_DATAS_HOUVEPROPOSTA.ListIndex = 0
                        mskDT_DATAS_ENTREGAPROP.Text = If(Trim(glfProcesso.dtTerminoRecebimento) = vbNullString, vbNullString, glfProcesso.dtTerminoRecebimento)
                    Else
                        cboFL_DATAS_HOUVEPROPOSTA.ListIndex = 1
                        mskDT_DATAS_ENTREGAPROP.Clear()
                    End If

                End If

            Else

                ' A saved flag takes precedence over anything derived. Its index comes from
                ' fugRetornaIndexComboSimNao and its date from fugRetornaTextoData.
                cboFL_DATAS_HOUVEPROPOSTA.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_DATAS_HOUVEPROPOSTA)
                mskDT_DATAS_ENTREGAPROP.Text = fugRetornaTextoData(glfProcessoAudesp.DT_DATAS_ENTREGAPROP)

            End If

            ' Opening pair: an adjudicated process takes its date from
            ' funRetornaDataAberturaLicitacao. Deserted, failed and frustrated processes reuse the
            ' proposal judgment date.
            If Trim((glfProcessoAudesp.FL_DATAS_HOUVEABERTURA)) = vbNullString Then

                If glfProcesso.ProcessoAdjudicado Then

                    cboHouveAberturaLicitacao.ListIndex = 0
                    mskDtAberturaLicitacao.Text = funRetornaDataAberturaLicitacao()

                ElseIf glfProcesso.ProcessoDeserto Or _
                       glfProcesso.ProcessoFracassado Or _
                       glfProcesso.ProcessoFrustrado Then

                    cboHouveAberturaLicitacao.ListIndex = 0
                    mskDtAberturaLicitacao.Text = fugRetornaTextoData(glfProcesso.dtJulgamentoProposta)

                ElseIf glfProcesso.ProcessoAnulado Or _
                    glfProcesso.ProcessoRevogado Then
                    ' Annulled or revoked processes get index 0 only if there was a habilitação or
                    ' a credentialed bidder; otherwise the pair is not touched.
                    If glfProcesso.TemHabilitacao Or glfProcesso.Proponentes.temProponenteCredenciado(False) Then
                        cboHouveAberturaLicitacao.ListIndex = 0
                        mskDtAberturaLicitacao.Text = funRetornaDataAberturaLicitacao()
                    End If
                End If
            Else
                cboHouveAberturaLicitacao.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_DATAS_HOUVEABERTURA)
                mskDtAberturaLicitacao.Text = fugRetornaTextoData(glfProcessoAudesp.DT_DATAS_ABERTURALIC)
            End If

            ' Judgment pair: adjudicated processes use the date from
            ' funRetDtAnulacaoClassificacao, while deserted ones get index 1 and no date.
            If Trim((glfProcessoAudesp.FL_DATAS_HOUVEJULGAMENTO)) = vbNullString Then

                If glfProcesso.ProcessoAdjudicado Then

                    cboHouveJulgamento.ListIndex = 0
                    mskDtJulgamento.Text = fugRetornaTextoData(funRetDtAnulacaoClassificacao())

                ElseIf glfProcesso.ProcessoDeserto Then

                    cboHouveJulgamento.ListIndex = 1

                ElseIf glfProcesso.ProcessoFracassado Or _
                       glfProcesso.ProcessoFrustrado Then

                    ' Failed or frustrated processes set the pair only when a proposal
                    ' classification exists, using its date.
                    If glfProcesso.TemClassificacaoProposta Then
                        cboHouveJulgamento.ListIndex = 0
                        mskDtJulgamento.Text = fugRetornaTextoData(glfProcesso.dtClassificacaoProposta)
                    End If

                ElseIf glfProcesso.ProcessoAnulado Or _
                       glfProcesso.ProcessoRevogado Then
                    ' For annulled or revoked processes, funVerificaAnulacaoRevogacao chooses
                    ' between index 0 with a date and index 1 with none.
                    If funVerificaAnulacaoRevogacao() Then
                        cboHouveJulgamento.ListIndex = 0
                        mskDtJulgamento.Text = fugRetornaTextoData(funRetDtAnulacaoClassificacao())
                    Else
                        cboHouveJulgamento.ListIndex = 1
                    End If

                End If

            Else

                ' The saved judgment flag and date are restored in the same way as the other two
                ' pairs.
                cboHouveJulgamento.ListIndex = fugRetornaIndexComboSimNao(glfProcessoAudesp.FL_DATAS_HOUVEJULGAMENTO)
                mskDtJulgamento.Text = fugRetornaTextoData(glfProcessoAudesp.DT_DATAS_DTJULGAMEN)

            End If

        Catch objException As Exception

            ' Any error is shown as a critical message; controls set before the error keep their
            ' values.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

End Class
