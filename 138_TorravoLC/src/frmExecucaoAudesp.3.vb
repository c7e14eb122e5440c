' Prepares the controls of a form that records how a contract or purchase is being carried out.
' Part of the work sets a fixed baseline: dependent fields are disabled, the tab strip is locked,
' the grid layouts are rebuilt and the combos get fixed option lists. The rest adapts the screen
' to the purchase type held in glfProcesso.tpCompra and to the current combo choices, read through
' ItemData codes. subCamposDefaultProcesso only changes a dependent control when its driving combo
' has a selection; otherwise that control keeps whatever state it already had, such as the
' disabled state set by subCamposDefault. Each method catches any exception and shows a translated
' error message instead of passing the exception on.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports Newtonsoft.Json
Imports [AS].Comum.Apresentacao
Imports Torravo.LC.Service
Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

#Region "Procedimentos e funções"

    ''' <summary>
    ''' Puts the form in its neutral state: fields that depend on another answer are disabled, the
    ''' agreement key fields stay editable, and the three grids are rebuilt with empty rows and
    ''' fixed field lists.
    ''' </summary>
    Private Sub subCamposDefault()

        Try

            'Campos Disabled
            mskDS_CRONOGRAMA_MOTIVO.Enabled = False
            ' The label is disabled together with its combo, so the caption also looks inactive
            ' until subCamposDefaultProcesso enables the pair.
            lblFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = False
            cboFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = False
            mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Enabled = False
            mskDATA_ABERTURA_PROCEDIMENTO_ADM.Enabled = False
            mskDS_INEXECUCAO_MOTIVO.Enabled = False
            cboFL_INEXECUCAO_SANSOES.Enabled = False
            cboFL_CORPOTEC_CONTRATADA.Enabled = False
            cboFL_CORPOTEC_CESSAOMO.Enabled = False
            cboFL_CORPOTEC_CONTROLESERV.Enabled = False

            'Dados do ajuste
            mskPKID.Enabled = True
            mskDT_ANO_AJUSTE.Enabled = True
            mskNR_AJUSTE.Enabled = True

            'Tabs desabilitadas (Não é possível incluir)
            ocxTab.Enabled = False

            'Dados financeiros
            glfDadosFinanceiros.DeleteAll()
            ' Rows are removed first and then the field definitions, so each call starts from an
            ' empty layout instead of adding the same fields again.
            glfDadosFinanceiros.DeleteFields()
            ' The field order and data types set the container layout that the financial-data grid
            ' reads and writes; renaming or retyping a field changes what is stored for that
            ' column.
            glfDadosFinanceiros.AddField("inSelecao", enuContainerDataType.enuInteger)
            glfDadosFinanceiros.AddField("pkID", enuContainerDataType.enuInteger)
            glfDadosFinanceiros.AddField("cdUG", enuContainerDataType.enuLong)
            glfDadosFinanceiros.AddField("cdUGContrato", enuContainerDataType.enuLong)
            glfDadosFinanceiros.AddField("dtAnoEmpenho", enuContainerDataType.enuInteger)
            glfDadosFinanceiros.AddField("nrEmpenho", enuContainerDataType.enuInteger)
            glfDadosFinanceiros.AddField("nrEmpenhoCP", enuContainerDataType.enuLong)
            glfDadosFinanceiros.AddField("nrSequencia", enuContainerDataType.enuInteger)
            glfDadosFinanceiros.AddField("dtMovimento", enuContainerDataType.enuDate)
            glfDadosFinanceiros.AddField("vlLiquidado", enuContainerDataType.enuDouble)
            glfDadosFinanceiros.AddField("DT_ANO_EMPENHOCP", enuContainerDataType.enuInteger)
            glfDadosFinanceiros.AddField("NR_EMPENHOCP", enuContainerDataType.enuLong)
            glfDadosFinanceiros.AddField("VL_ESTORNO", enuContainerDataType.enuDouble)
            glfDadosFinanceiros.AddField("VL_EMPENHADO", enuContainerDataType.enuDouble)
            glfDadosFinanceiros.AddField("VALOR_EMPENHO_ORIGINAL", enuContainerDataType.enuDouble)

            'Dados do representante do recebimento
            glfRepresentanteRecebimento.DeleteAll()
            ' Both representative grids (receipt and measurement) get the same five-field layout,
            ' so code that reads one can read the other the same way.
            glfRepresentanteRecebimento.DeleteFields()
            glfRepresentanteRecebimento.AddField("CD_RESPONSAVEL", enuContainerDataType.enuInteger)
            glfRepresentanteRecebimento.AddField("NM_RESPONSAVEL", enuContainerDataType.enuInteger)
            glfRepresentanteRecebimento.AddField("IDRESPONSAVEL", enuContainerDataType.enuLong)
            glfRepresentanteRecebimento.AddField("IDRESPONSAVELTI", enuContainerDataType.enuInteger)
            glfRepresentanteRecebimento.AddField("FK_EXECUCAOAUDESP", enuContainerDataType.enuInteger)

            'Dados do representante da medição
            glfRepresentanteMedicao.DeleteAll()
            glfRepresentanteMedicao.DeleteFields()
            glfRepresentanteMedicao.AddField("CD_RESPONSAVEL", enuContainerDataType.enuInteger)
            glfRepresentanteMedicao.AddField("NM_RESPONSAVEL", enuContainerDataType.enuInteger)
            glfRepresentanteMedicao.AddField("IDRESPONSAVEL", enuContainerDataType.enuLong)
            glfRepresentanteMedicao.AddField("IDRESPONSAVELTI", enuContainerDataType.enuInteger)
            glfRepresentanteMedicao.AddField("FK_EXECUCAOAUDESP", enuContainerDataType.enuInteger)

        Catch ex As Exception
            ' The message is built from the VB Err object rather than from ex, and the exception
            ' is not rethrown, so the caller keeps running after the message box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shows, hides, enables or disables sections according to the purchase type of the current
    ''' process and the answers already chosen in the combos.
    ''' </summary>
    Private Sub subCamposDefaultProcesso()

        Try

            ' With no process record or an exhausted record set, there is no tpCompra to read, so
            ' the method returns and leaves every control unchanged.
            If glfProcesso Is Nothing Then
                Exit Sub
            End If
            If glfProcesso.EOF Then
                Exit Sub
            End If

            'Execução
            If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra) Then
                cboCD_TIPO_FORNECIMENTO.Visible = False
                cboFL_DECORRENTE_IMPORTACAO.Visible = False
                lblFL_DECORRENTE_IMPORTACAO.Visible = False
                lblCD_TIPO_FORNECIMENTO.Visible = False
            Else
                cboCD_TIPO_FORNECIMENTO.Visible = True
                cboFL_DECORRENTE_IMPORTACAO.Visible = True
                lblFL_DECORRENTE_IMPORTACAO.Visible = True
                lblCD_TIPO_FORNECIMENTO.Visible = True
            End If

            'Cronograma
            If cboFL_CRONOGRAMA_FISICOFINAN.ListIndex > -1 Then
                ' Only the item whose ItemData is 2 opens the motive text and the motive-accepted
                ' combo; any other selected item closes all three.
                If cboFL_CRONOGRAMA_FISICOFINAN.ItemData(cboFL_CRONOGRAMA_FISICOFINAN.ListIndex) = 2 Then
                    mskDS_CRONOGRAMA_MOTIVO.Enabled = True
                    lblFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = True
                    cboFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = True
                Else
                    mskDS_CRONOGRAMA_MOTIVO.Enabled = False
                    lblFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = False
                    cboFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = False
                End If
            End If
            ' The paralysed-work question can only be answered for works or engineering services;
            ' for other types it stays visible but disabled.
            lblFL_CRONOGRAMA_OBRA_PARALISADA.Enabled = clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra)
            cboFL_CRONOGRAMA_OBRA_PARALISADA.Enabled = clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra)
            If cboFL_CRONOGRAMA_OBRA_PARALISADA.ListIndex > -1 Then
                ' The motive box for the paralysed work follows the combo's selected ItemData (1
                ' enables it) whether or not the combo itself is enabled.
                If cboFL_CRONOGRAMA_OBRA_PARALISADA.ItemData(cboFL_CRONOGRAMA_OBRA_PARALISADA.ListIndex) = 1 Then
                    mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Enabled = True
                Else
                    mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Enabled = False
                End If
            End If

            'Recebimento
            If glfProcesso.tpCompra = enuTipoCompra.MaoObra Or glfProcesso.tpCompra = enuTipoCompra.Servico Then
                trgResponsavelRecebimento.ColumnVisible(3) = True
            Else
                trgResponsavelRecebimento.ColumnVisible(3) = False
            End If

            'Inexecução parcial/total
            If cboFL_INEXECUCAO_EXISTE.ListIndex > -1 Then
                ' ItemData values 1 and 2 both open the procedure date and the motive. Only 1 also
                ' enables sanctions; with 2, the sanctions combo keeps its previous state rather
                ' than being disabled.
                If cboFL_INEXECUCAO_EXISTE.ItemData(cboFL_INEXECUCAO_EXISTE.ListIndex) < 3 Then
                    mskDATA_ABERTURA_PROCEDIMENTO_ADM.Enabled = True
                    mskDS_INEXECUCAO_MOTIVO.Enabled = True
                    If cboFL_INEXECUCAO_EXISTE.ItemData(cboFL_INEXECUCAO_EXISTE.ListIndex) = 1 Then
                        cboFL_INEXECUCAO_SANSOES.Enabled = True
                    End If
                Else
                    mskDATA_ABERTURA_PROCEDIMENTO_ADM.Enabled = False
                    mskDS_INEXECUCAO_MOTIVO.Enabled = False
                    cboFL_INEXECUCAO_SANSOES.Enabled = False
                End If
            End If

            'Corpo técnico
            If clsFinalidadeProcessoService.EhCompra(glfProcesso.tpCompra) Then
                ocxTab.TabVisible(enuTabIndex.frmTabExecucaoCorpoTecnico) = False
            Else
                ocxTab.TabVisible(enuTabIndex.frmTabExecucaoCorpoTecnico) = True
                If Not clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra) Then
                    'Não for de engenharia situação A ou B (Dispensas, inexigibilidade)
                    fraCorpo.Top = 0
                    lblFL_CORPOTEC_OBRARESPONSAVEIS.Visible = False
                    cboFL_CORPOTEC_OBRARESPONSAVEIS.Visible = False
                    lblFL_CORPOTEC_OBRAPREPOSTO.Visible = False
                    cboFL_CORPOTEC_OBRAPREPOSTO.Visible = False
                    lblFL_CORPOTEC_OBRACREA.Visible = False
                    cboFL_CORPOTEC_OBRACREA.Visible = False
                    fraCorpo.BorderStyle = 4
                    fraCorpo.Visible = True
                    If clsFinalidadeProcessoService.EhCompra(glfProcesso.tpCompra) Then
                        If cboFL_CORPOTEC_OBJETOSERV.ListIndex = -1 Then
                            cboFL_CORPOTEC_OBJETOSERV.ListIndex = 1
                        End If
                    ElseIf clsFinalidadeProcessoService.EhServico(glfProcesso.tpCompra) Then
                        If cboFL_CORPOTEC_OBJETOSERV.ListIndex = -1 Then
                            cboFL_CORPOTEC_OBJETOSERV.ListIndex = 0
                        End If
                    End If
                    If cboFL_CORPOTEC_OBJETOSERV.ListIndex > -1 Then
                        ' The hired-company, labour-transfer and service-control combos are
                        ' enabled only when the object-of-service answer has ItemData 1; any other
                        ' answer disables them.
                        If cboFL_CORPOTEC_OBJETOSERV.ItemData(cboFL_CORPOTEC_OBJETOSERV.ListIndex) = 1 Then
                            cboFL_CORPOTEC_CONTRATADA.Enabled = True
                            cboFL_CORPOTEC_CESSAOMO.Enabled = True
                            cboFL_CORPOTEC_CONTROLESERV.Enabled = True
                        Else
                            cboFL_CORPOTEC_CONTRATADA.Enabled = False
                            cboFL_CORPOTEC_CESSAOMO.Enabled = False
                            cboFL_CORPOTEC_CONTROLESERV.Enabled = False
                        End If
                    End If
                Else
                    ' For works or engineering services the frame is hidden and the works-only
                    ' questions (responsible people, site representative, engineering
                    ' registration) are shown.
                    fraCorpo.Visible = False
                    lblFL_CORPOTEC_OBRARESPONSAVEIS.Visible = True
                    cboFL_CORPOTEC_OBRARESPONSAVEIS.Visible = True
                    lblFL_CORPOTEC_OBRAPREPOSTO.Visible = True
                    cboFL_CORPOTEC_OBRAPREPOSTO.Visible = True
                    lblFL_CORPOTEC_OBRACREA.Visible = True
                    cboFL_CORPOTEC_OBRACREA.Visible = True
                End If
            End If

            'Conferência de Medição
            If glfProcesso.tpCompra = enuTipoCompra.Servico Or glfProcesso.tpCompra = enuTipoCompra.MaoObra Then
                ' Measurement conference mirrors the receipt rule: column 3 is visible for service
                ' or labour purchases only.
                trgResponsavelMedicao.ColumnVisible(3) = True
            Else
                trgResponsavelMedicao.ColumnVisible(3) = False
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the execution combos with fixed options whose ItemData holds the code kept for each
    ''' choice, apart from the displayed text.
    ''' </summary>
    Private Sub subCargaDadosExecucao()

        Try

            'cboCD_SITUACAO
            cboCD_SITUACAO.Clear()
            cboCD_SITUACAO.AddItem("Em execução")
            ' NewIndex points to the item just added, so each code is attached to its own caption;
            ' for example, choosing "Encerrado - Anulado" gives ItemData 6.
            cboCD_SITUACAO.ItemData(cboCD_SITUACAO.NewIndex) = 1
            cboCD_SITUACAO.AddItem("Suspenso (Paralisado)")
            cboCD_SITUACAO.ItemData(cboCD_SITUACAO.NewIndex) = 2
            cboCD_SITUACAO.AddItem("Encerrado - Cumprimento integral")
            cboCD_SITUACAO.ItemData(cboCD_SITUACAO.NewIndex) = 3
            cboCD_SITUACAO.AddItem("Encerrado - Rescisão com imposição de sanção")
            cboCD_SITUACAO.ItemData(cboCD_SITUACAO.NewIndex) = 4
            cboCD_SITUACAO.AddItem("Encerrado - Rescisão sem imposição de sanção")
            cboCD_SITUACAO.ItemData(cboCD_SITUACAO.NewIndex) = 5
            cboCD_SITUACAO.AddItem("Encerrado - Anulado")
            cboCD_SITUACAO.ItemData(cboCD_SITUACAO.NewIndex) = 6
            ' A ListIndex of -1 leaves the combo with no selection, so nothing is prefilled and
            ' the dependency checks that test ListIndex > -1 skip it.
            cboCD_SITUACAO.ListIndex = -1

            'cboCD_TIPO_FORNECIMENTO
            cboCD_TIPO_FORNECIMENTO.Clear()
            cboCD_TIPO_FORNECIMENTO.AddItem("Entrega Imediata")
            cboCD_TIPO_FORNECIMENTO.ItemData(cboCD_TIPO_FORNECIMENTO.NewIndex) = 1
            cboCD_TIPO_FORNECIMENTO.AddItem("Entrega Fracionada")
            cboCD_TIPO_FORNECIMENTO.ItemData(cboCD_TIPO_FORNECIMENTO.NewIndex) = 2
            cboCD_TIPO_FORNECIMENTO.ListIndex = -1

            'cboFL_DECORRENTE_IMPORTACAO
            subPopulaComboSimNao(cboFL_DECORRENTE_IMPORTACAO, False)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub subCargaCronograma()

        Try

            'Físico financeiro e obra paraliada
            subPopulaComboSimNao(cboFL_CRONOGRAMA_FISICOFINAN, False)
            subPopulaComboSimNao(cboFL_CRONOGRAMA_MOTIVO_ACEITO, False)
            subPopulaComboSimNao(cboFL_CRONOGRAMA_OBRA_PARALISADA, True)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub subCargaRecebimento()

        Try

            'cboCD_RECEBIMENTO_FORMA
            cboCD_RECEBIMENTO_FORMA.Clear()
            ' Receipt form codes are 1 for provisional and 2 for definitive, and no item is
            ' selected after loading.
            cboCD_RECEBIMENTO_FORMA.AddItem("Provisório")
            cboCD_RECEBIMENTO_FORMA.ItemData(cboCD_RECEBIMENTO_FORMA.NewIndex) = 1
            cboCD_RECEBIMENTO_FORMA.AddItem("Definitivo")
            cboCD_RECEBIMENTO_FORMA.ItemData(cboCD_RECEBIMENTO_FORMA.NewIndex) = 2
            cboCD_RECEBIMENTO_FORMA.ListIndex = -1

            'Outros
            subPopulaComboSimNao(cboFL_RECEBIMENTO_TERMO, False)
            subPopulaComboSimNao(cboFL_RECEBIMENTO_EXISTE_VISTORIA, False)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub subCargaInexecucao()

        Try

            ' cboFL_INEXECUCAO_EXISTE provides the ItemData tested for values below 3 and equal to
            ' 1 when the procedure date, motive and sanctions are enabled.
            subPopulaComboSimNao(cboFL_INEXECUCAO_EXISTE, False)
            subPopulaComboSimNao(cboFL_INEXECUCAO_SANSOES, False)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub subCargaCorpoTecnico()

        Try

            ' The three works-only questions and the labour-transfer and service-control questions
            ' are loaded with True, and the remaining two with False.
            subPopulaComboSimNao(cboFL_CORPOTEC_OBRARESPONSAVEIS, True)
            subPopulaComboSimNao(cboFL_CORPOTEC_OBRAPREPOSTO, True)
            subPopulaComboSimNao(cboFL_CORPOTEC_OBRACREA, True)
            subPopulaComboSimNao(cboFL_CORPOTEC_OBJETOSERV, False)
            subPopulaComboSimNao(cboFL_CORPOTEC_CONTRATADA, False)
            subPopulaComboSimNao(cboFL_CORPOTEC_CESSAOMO, True)
            subPopulaComboSimNao(cboFL_CORPOTEC_CONTROLESERV, True)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub subCargaConferenciaMedicao()

        Try

            ' Loads the yes/no answers for the measurement questions; their grid column visibility
            ' is set separately from the purchase type.
            subPopulaComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO, False)
            subPopulaComboSimNao(cboFL_MEDICAO_SUPRESSAOOBRA, True)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub subCargaDadosFinanceiros()

        Try

            ' The liquidation question is the only combo loaded for the financial section; the
            ' financial grid layout itself is built in subCamposDefault.
            subPopulaComboSimNao(cboCD_HOUVE_LIQUIDACAO, False)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

#End Region


End Class
