' Handles field-exit validation and lookup buttons for an execution record tied to an adjustment,
' which is either a contract or a purchase commitment depending on `cboTipoAjuste`. Lookup buttons
' fill shared global query settings and open a generic query dialog. The chosen key comes back in
' `glbItemSelect`, is copied into the field and is then cleared. Leave handlers check the masked
' fields in a fixed order, and for the adjustment number they query the database and keep supplier
' and contract keys in form-level globals. Unloading hides the form and clears the global
' references to this and related forms.
Imports [AS].Comum.modXLIB
Imports [AS].PainelProcesso
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFORMS
Imports LC.Resources
Imports Newtonsoft.Json

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

#Region "Form Procedures"

    ''' <summary>
    ''' Hides the form first, then switches the shared query mode back to `enuConsultaGeracao` and
    ''' drops every global form reference held for this execution screen.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Me.Hide()
        glbConsultasCP = enuConsultasCP.enuConsultaGeracao

        glfExecucao_Audesp = Nothing
        glfProcesso = Nothing
        glfContrato = Nothing
        glfProcessoAudesp = Nothing
        glfDadosFinanceiros = Nothing

    End Sub

#End Region

#Region "Processo"

    ''' <summary>
    ''' Checks run in order and each stops at the first failure; only an invalid date returns focus
    ''' to the field, and the same tab index is passed to both tab-aware helpers.
    ''' </summary>
    Private Sub mskDATA_ABERTURA_PROCEDIMENTO_ADM_Leave() Handles mskDATA_ABERTURA_PROCEDIMENTO_ADM.Leave

        Try

            If Not supValidaCampo(mskDATA_ABERTURA_PROCEDIMENTO_ADM) Then Exit Sub

            If Not supCampoPreenchidoTab(mskDATA_ABERTURA_PROCEDIMENTO_ADM, ocxTab, 4) Then Exit Sub

            If Not fugValidaData(mskDATA_ABERTURA_PROCEDIMENTO_ADM) Then
                supVoltaCampoComSSTab(ocxTab, mskDATA_ABERTURA_PROCEDIMENTO_ADM, 4)
                Exit Sub
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mskDT_ANO_AJUSTE_Leave() Handles mskDT_ANO_AJUSTE.Leave

        Try

            If Not supValidaCampo(mskDT_ANO_AJUSTE) Then Exit Sub

            ' The adjustment year is optional here: an empty field skips date validation.
            If String.IsNullOrEmpty(mskDT_ANO_AJUSTE.Text) Then Exit Sub

            supValidaDataEx(mskDT_ANO_AJUSTE)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The year must be filled before the lookup opens, because the query builders read it to
    ''' filter adjustments.
    ''' </summary>
    Private Sub mskNR_AJUSTE_ButtonClick() Handles mskNR_AJUSTE.ButtonClick

        Try

            If Not supCampoPreenchido(mskDT_ANO_AJUSTE) Then Exit Sub

            ' `ItemData` 1 selects the contract query; any other value selects the purchase
            ' commitment query.
            If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1 Then
                subMontaConsultaTabelaContrato()
            Else
                subMontaConsultaTabelaPedidoEmpenho()
            End If

            ' The dialog width is forced to 9000 only when the temporary property
            ' `ConsultaBancoDados` is null.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 9000
            End If
            ' The generic dialog reads the `glb` settings just filled by the builder and reports
            ' the chosen key through `glbItemSelect`.
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            If (glbItemSelect <> "") Then

                mskNR_AJUSTE.Text = glbItemSelect
                ' Resets the shared selection so a later lookup that is cancelled is not mistaken
                ' for this one.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                ' Queues a Tab keystroke so focus moves on and the field's Leave handler validates
                ' the picked number.
                System.Windows.Forms.SendKeys.Send("{TAB}")

                supVoltaCampo(mskNR_AJUSTE)

            Else

                supVoltaCampo(mskNR_AJUSTE)

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the globals the query dialog consumes; `glbCampo`, `glbNomeColunas` and
    ''' `glbTamanhoColunas` are matched by position, five entries each, and `glbRetorno` names the
    ''' column returned.
    ''' </summary>
    Private Sub subMontaConsultaTabelaContrato()

        glbTituloConsulta = "Consulta Contratos"
        glbNomeTabela = "InstrumentoContratual"
        glbCampo = "cdUnidadeGestora dtAnoInstrumentoContratual nrInstrumentoContratual nrProcesso @nmFantasia"
        glbNomeColunas = "[UG] [Ano] [Contrato] [Processo] [Nome Fantasia]"
        glbTamanhoColunas = "[06] [06] [10] [10] [60]"
        glbRetorno = "NRINSTRUMENTOCONTRATUAL"

        glbConnect = glbDataBaseODBC.Connect
        glbSQL = funRetornaSQLContrato(tpConsulta.Pesquisa)
    End Sub

    ''' <summary>
    ''' Same setup for purchase commitments: five fields, headers and widths in matching order,
    ''' returning `nrEmpenho`.
    ''' </summary>
    Private Sub subMontaConsultaTabelaPedidoEmpenho()

        glbTituloConsulta = "Consulta Pedido de Empenho"
        glbNomeTabela = "DATAVIEW_PEDIDOEMPENHO"
        glbNomeColunas = "[Ano] [Ped.Empenho] [Empenho CP] [Processo] [Nome Fantasia]"
        glbTamanhoColunas = "[06] [13] [13] [10] [40]"
        glbRetorno = "nrEmpenho"
        glbCampo = "dtAnoEmpenho nrEmpenho nrEmpenhoCP nrProcesso nmFantasia"
        glbConnect = glbDataBaseODBC.Connect

        glbSQL = funRetornaSQLEmpenho(tpConsulta.Pesquisa)

    End Sub

    Private Sub mskNR_AJUSTE_Leave() Handles mskNR_AJUSTE.Leave

        Try

            If Not supValidaCampo(mskNR_AJUSTE) Then Exit Sub

            ' An empty number leaves the field editable and runs no lookup.
            If mskNR_AJUSTE.Text = Nothing Then Exit Sub

            If Not supCampoPreenchido(mskDT_ANO_AJUSTE) Then Exit Sub

            If mskNR_AJUSTE.Text <> String.Empty Then
                If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1 Then
                    If Not funValidaContrato() Then
                        Exit Sub
                    End If
                Else
                    If Not funValidaPedidoEmpenho() Then
                        Exit Sub
                    End If
                End If

                ' After a successful lookup, both year and number are locked so the linked
                ' adjustment cannot change under the keys already stored.
                mskDT_ANO_AJUSTE.Enabled = False
                mskNR_AJUSTE.Enabled = False
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the contract query finds a row. A load failure, a missing row or a
    ''' runtime error all return False, and only the last two show a message.
    ''' </summary>
    Private Function funValidaContrato() As Boolean

        On Error GoTo Trata_Erro

        Dim rsContrato As New clsContainer

        funValidaContrato = False

        ' Zeroed before the lookup so a failed validation never leaves keys from a previously
        ' validated contract.
        glfCD_FORNECEDOR = 0
        glfFK_CONTRATO = 0

        ' If `LoadFromSQL` returns False, the function falls through with False and shows no
        ' message.
        If rsContrato.LoadFromSQL(funRetornaSQLContrato(tpConsulta.Validacao), Nothing, 0, False) Then

            If rsContrato.EOF Then
                supSMsgBox("Contrato não localizado.", vbExclamation)
                supVoltaCampo(mskNR_AJUSTE)
                Exit Function
            Else

                ' Supplier code and contract primary key are kept for later use by the rest of the
                ' form.
                glfCD_FORNECEDOR = rsContrato.FieldByName("CDFORNECEDOR").AsInteger
                glfFK_CONTRATO = rsContrato.FieldByName("PKID").AsInteger

                rsContrato = Nothing

                funValidaContrato = True
            End If
        End If

        Exit Function

Trata_Erro:

        rsContrato = Nothing

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Besides existing, the commitment must already carry an `nrEmpenhoCP` number; only then does
    ''' it return True.
    ''' </summary>
    Private Function funValidaPedidoEmpenho() As Boolean

        On Error GoTo Trata_Erro

        Dim rsPedidoEmpenho As New clsContainer

        funValidaPedidoEmpenho = False

        If rsPedidoEmpenho.LoadFromSQL(funRetornaSQLEmpenho(tpConsulta.Validacao), Nothing, 0, False) Then

            If rsPedidoEmpenho.EOF Then
                supSMsgBox("Pedido Empenho não localizado.", vbExclamation)
                supVoltaCampo(mskNR_AJUSTE)
                Exit Function
            Else
                ' `Trim` of a blank value gives an empty string, which equals `Nothing` in VB
                ' comparison. For example, "   " and "0" are both rejected, while "1234" passes.
                If Trim(rsPedidoEmpenho.FieldByName("nrEmpenhoCP").AsString) = Nothing Or
                    Trim(rsPedidoEmpenho.FieldByName("nrEmpenhoCP").AsString) = "0" Then
                    supSMsgBox("Não é possível cadastrar uma execução para o Pedido de Empenho " & mskNR_AJUSTE.Text & "/" & mskDT_ANO_AJUSTE.Text & "." & vbCrLf &
                     "O Pedido de Empenho, não possui Empenho gerado no CP.", vbExclamation)
                    supVoltaCampo(mskNR_AJUSTE)
                    Exit Function
                End If
                ' The `nrEmpenhoCP` number is shown in the field's `Description` for the user.
                mskNR_AJUSTE.Description = rsPedidoEmpenho.FieldByName("nrEmpenhoCP").AsString
                rsPedidoEmpenho = Nothing

                funValidaPedidoEmpenho = True
            End If
        End If

        Exit Function

Trata_Erro:

        rsPedidoEmpenho = Nothing

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    Private Sub mskDS_CRONOGRAMA_MOTIVO_Leave() Handles mskDS_CRONOGRAMA_MOTIVO.Leave

        supValidaCampo(mskDS_CRONOGRAMA_MOTIVO)

    End Sub

    Private Sub mskDS_CRONOGRAMA_MOTIVO_PARALISADA_Leave() Handles mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Leave

        supValidaCampo(mskDS_CRONOGRAMA_MOTIVO_PARALISADA)

    End Sub

    ''' <summary>
    ''' The delivery date is checked only when the general parameter `inEnviaArquivoFacultativo` is
    ''' true; otherwise any content is accepted here.
    ''' </summary>
    Private Sub mskDT_ENTREGA_Leave() Handles mskDT_ENTREGA.Leave

        If CBool(glbParametrosGerais.RetornaValorParametro("inEnviaArquivoFacultativo")) Then
            If Not supValidaCampo(mskDT_ENTREGA) Then Exit Sub

            If Not supCampoPreenchidoTab(mskDT_ENTREGA, ocxTab, 1) Then Exit Sub

            If Not fugValidaData(mskDT_ENTREGA) Then
                supVoltaCampoComSSTab(ocxTab, mskDT_ENTREGA, 1)
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same parameter gate as the delivery date, using tab index 6 for the tab-aware helpers.
    ''' </summary>
    Private Sub mskDT_MEDICAO_Leave() Handles mskDT_MEDICAO.Leave

        If CBool(glbParametrosGerais.RetornaValorParametro("inEnviaArquivoFacultativo")) Then
            If Not supValidaCampo(mskDT_MEDICAO) Then Exit Sub

            If Not supCampoPreenchidoTab(mskDT_MEDICAO, ocxTab, 6) Then Exit Sub

            If Not fugValidaData(mskDT_MEDICAO) Then
                supVoltaCampoComSSTab(ocxTab, mskDT_MEDICAO, 6)
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' The receipt date is optional: empty text passes, and only a non-empty invalid date sends
    ''' focus back.
    ''' </summary>
    Private Sub mskDT_RECEBIMENTO_Leave() Handles mskDT_RECEBIMENTO.Leave

        If Not supValidaCampo(mskDT_RECEBIMENTO) Then Exit Sub

        If mskDT_RECEBIMENTO.Text = "" Then Exit Sub

        If Not fugValidaData(mskDT_RECEBIMENTO) Then
            supVoltaCampoComSSTab(ocxTab, mskDT_RECEBIMENTO, 3)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Builds an F2 query over `EXECUCAOAUDESP` with eleven listed columns. The dialog returns
    ''' `PKID`, and the caller reads the choice from `glbItemSelect`.
    ''' </summary>
    Private Sub subConsultaExecucao()

        Dim objConsulta As New Global.[AS].Comum.clsConsultaF2
        With objConsulta
            .TituloConsulta = "Consulta Execuções de Ajustes"
            .NomeTabela = "EXECUCAOAUDESP"
            .Retorno = "PKID"
            .AdicionaCampoLista("PKID", "Execução", 10, False, False)
            .AdicionaCampoLista("DTANOPROCESSO", "Ano Processo", 12, True, False)
            .AdicionaCampoLista("NRPROCESSO", "Processo", 12, False, False)
            .AdicionaCampoLista("CD_UNIDADE_GESTORA", "UG", 6, False, False)
            .AdicionaCampoLista("DtAnoInstrumentoContratual", "Ano Contrato", 16, False, False)
            .AdicionaCampoLista("NrInstrumentoContratual", "N° Contrato", 14, False, False)
            .AdicionaCampoLista("DT_ANO_EMPENHO", "Ano Ped. Empenho", 16, False, False)
            .AdicionaCampoLista("NR_EMPENHO", "Ped. Empenho", 14, False, False)
            .AdicionaCampoLista("NR_EMPENHOCP", "Empenho CP", 14, False, False)
            .AdicionaCampoLista("NR_SEQ_LIQUIDACAO", "Seq. Liquidação", 16, False, False)
            .AdicionaCampoLista("NR_MEDICAO", "N° Medição", 10, False, False)
            .SQL = funRetornaSQLExecucao(tpConsulta.Pesquisa)
            .Largura = 9000
            .ExecutaConsulta()
        End With

    End Sub

    Private Sub mskPKID_ButtonClick() Handles mskPKID.ButtonClick

        Try

            subConsultaExecucao()

            ' `subConsultaExecucao` does not return the choice; the dialog leaves it in the shared
            ' global.
            If (glbItemSelect <> "") Then

                mskPKID.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                System.Windows.Forms.SendKeys.Send("{TAB}")

                supVoltaCampo(mskPKID)

            Else

                supVoltaCampo(mskPKID)

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mskPKID_Leave() Handles mskPKID.Leave

        Try

            If Not supValidaCampo(mskPKID) Then Exit Sub

            ' Runs after `supValidaCampo` passes, with no emptiness check of its own, unlike the
            ' adjustment number field.
            subInicializaExecucao(True)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region


End Class
