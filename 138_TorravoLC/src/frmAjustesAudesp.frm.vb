' Handles the form that edits an adjustment record tied to a bidding process, along with its
' contract, amendment and commitment data. sugInicializa stores the process and key values in form
' fields, creates fresh business objects, and shows the form either on its own or modally inside a
' parent form. Most Leave handlers compare a yes/no combo with the value held in glfAjusteAudesp,
' glfContrato or glfTermoAditivo and set HouveAlteracao when they differ. Some also validate the
' field or move focus to another tab, and Click handlers enable or clear dependent controls. The
' code fields unlock only after a release password, and mskCodigoAjuste_Leave checks the length
' and uniqueness of the adjustment code before locking the field again.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports Newtonsoft.Json
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SUControls

Partial Public Class frmAjustesAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Every optional key defaults to 0 and the adjustment type defaults to -1. The values are only
    ''' copied into form fields here. The four business objects are created empty, so each call
    ''' starts with new instances rather than reusing earlier ones.
    ''' </summary>
    Public Sub sugInicializa(ByVal parProcesso As clsProcessoLicitatorio, Optional ByVal parDtAnoEmpenho As Short = 0, Optional ByVal parNrEmpenho As Integer = 0, Optional ByVal pardtAnoIntrumentoContratual As Short = 0, Optional ByVal parnrInstrumentoContratual As Integer = 0, Optional ByVal parcdUnidadeGestoraInstrumentoContratual As Integer = 0, Optional ByVal parnrTermoAditivo As Integer = 0, Optional ByVal parCD_TP_AJUSTE As Short = -1, Optional ByVal pFormPai As SUForm = Nothing)
        Try

            glfProcesso = parProcesso
            glfAjusteAudesp = New clsAjusteAudesp
            glfContrato = New clsContrato
            glfTermoAditivo = New clsTermoAditivo
            glfPedidoEmpenho = New clsPedidoEmpenho

            glfNrEmpenho = parNrEmpenho
            glfDtAnoEmpenho = parDtAnoEmpenho

            glfdtAnoInstrumentoContratual = pardtAnoIntrumentoContratual
            glfnrInstrumentoContratual = parnrInstrumentoContratual
            glfcdUnidadeGestoraInstrumentoContratual = parcdUnidadeGestoraInstrumentoContratual
            glfNrTermoAditivo = parnrTermoAditivo
            glfCD_TP_AJUSTE = parCD_TP_AJUSTE

            ' The process panel gets the process before the form is displayed in either branch.
            asPainelProcesso.Inicializa(parProcesso)

            ' With no parent, the form is shown modeless and the button bar is cleared at once.
            ' With a parent, the form opens through clsFormModalMdi and only glfExecutaLimpa is
            ' raised; sbbButtonBar_Limpa is not called here.
            If pFormPai Is Nothing Then
                Me.Show(0, Nothing)
                sbbButtonBar_Limpa()
            Else
                glfExecutaLimpa = True
                Call New clsFormModalMdi().ExibeFormulario(pFormPai, Me, Nothing, Nothing, Nothing)
            End If

        Catch ex As Exception
            ' Errors are shown through the translated Err text in a message box with style 16. The
            ' same pattern is repeated in most handlers below.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Private Sub cboContratoResponsavelAssinou_Leave() Handles cboContratoResponsavelAssinou.Leave
        Try
            ' A StrComp compare mode of 0 is a binary, case-sensitive comparison. Any difference
            ' between the stored flag string and the combo's mapped value marks the form as
            ' changed.
            If StrComp(glfContrato.FL_RESPONSAVEL_ASSINOU, fugRetornaValorComboSimNao(cboContratoResponsavelAssinou.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboContratoRepresentanteAssinou_Leave() Handles cboContratoRepresentanteAssinou.Leave
        Try
            If StrComp(glfContrato.FL_REPRESENTANTE_ASSINOU, fugRetornaValorComboSimNao(cboContratoRepresentanteAssinou.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If

            ' When the service-order date field is hidden, focus jumps straight to the
            ' publications grid on tab 1.
            If mskContratodtOrdemServico.Visible = False Then supVoltaCampoComSSTab(tabPrincipal, trgPublicacoes, 1)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboNotaEmpenhoOrdenadorAssinou_Leave() Handles cboNotaEmpenhoOrdenadorAssinou.Leave
        Try
            ' FL_ORDENADOR_ASSINOU is compared as a Boolean, so the combo value becomes True only
            ' for "S". For example, stored True and combo "N" gives True <> False, which sets
            ' HouveAlteracao.
            If glfAjusteAudesp.FL_ORDENADOR_ASSINOU <> (fugRetornaValorComboSimNao(cboNotaEmpenhoOrdenadorAssinou.ListIndex) = "S") Then
                HouveAlteracao = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboNotaEmpenhoRepresentanteAssinou_Leave() Handles cboNotaEmpenhoRepresentanteAssinou.Leave
        Try
            If glfAjusteAudesp.FL_REPRESENTANTE_ASSINOU <> (fugRetornaValorComboSimNao(cboNotaEmpenhoRepresentanteAssinou.ListIndex) = "S") Then
                HouveAlteracao = True
            End If

            ' The jump to the works tab happens only when the date field is hidden and tab 3 is
            ' visible. `And` evaluates both conditions every time.
            If mskNotaEmpenhodtOrdemServico.Visible = False And tabPrincipal.TabVisible(3) = True Then supVoltaCampoComSSTab(tabPrincipal, cboObraConstaRelatorio, 3)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraART_CREA_Leave() Handles cboObraART_CREA.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_ART_CREA, fugRetornaValorComboSimNao(cboObraART_CREA.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            ' Validation of the works fields runs only when EnviaArquivosFacultativos is set. A
            ' failed supValidaCampo leaves the handler before the yes/no check on tab 3.
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraART_CREA) = False And EnviaArquivosFacultativos Then Exit Sub
                Call funValidaCampoSimNao(cboObraART_CREA, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraArtigo11_14_Leave() Handles cboObraArtigo11_14.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_ARTIGO_11_14, fugRetornaValorComboSimNao(cboObraArtigo11_14.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraArtigo11_14) = False And EnviaArquivosFacultativos Then Exit Sub
                Call funValidaCampoSimNao(cboObraArtigo11_14, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraArtigo6_IX_Leave() Handles cboObraArtigo6_IX.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_ARTIGO_6_IX, fugRetornaValorComboSimNao(cboObraArtigo6_IX.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraArtigo6_IX) = False Then Exit Sub
                Call funValidaCampoSimNao(cboObraArtigo6_IX, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraCondicoesFisicas_Leave() Handles cboObraCondicoesFisicas.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_CONDICOES_FISICAS, fugRetornaValorComboSimNao(cboObraCondicoesFisicas.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraCondicoesFisicas) = False Then Exit Sub
                Call funValidaCampoSimNao(cboObraCondicoesFisicas, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraConstaAlvara_Leave() Handles cboObraConstaAlvara.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_CONSTA_ALVARA, fugRetornaValorComboSimNao(cboObraConstaAlvara.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraConstaAlvara) = False Then Exit Sub
                Call funValidaCampoSimNao(cboObraConstaAlvara, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraConstaRelatorio_Leave() Handles cboObraConstaRelatorio.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_CONSTA_RELATORIO, fugRetornaValorComboSimNao(cboObraConstaRelatorio.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraConstaRelatorio) = False Then Exit Sub
                Call funValidaCampoSimNao(cboObraConstaRelatorio, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraLicencaAmbiental_Click() Handles cboObraLicencaAmbiental.Click
        Try
            ' Liberado is True only when the combo maps to "S"; any other selection disables the
            ' licence grid.
            Dim Liberado As Boolean = fugRetornaValorComboSimNao(cboObraLicencaAmbiental.ListIndex) = "S"
            trgLicencaAmbiental.Enabled = Liberado

            ' Switching to "not released" on a loaded record (not EOF) deletes every licence
            ' entry. The grid's row count is then resynced to the emptied collection's count.
            If Liberado = False And Not glfAjusteAudesp.EOF Then
                glfAjusteAudesp.AjusteAudesp_Licenca.DeleteAll()
                trgLicencaAmbiental.Rows = glfAjusteAudesp.AjusteAudesp_Licenca.count
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' This handler only validates. Change detection for the licence combo is not done here.
    ''' </summary>
    Private Sub cboObraLicencaAmbiental_Leave() Handles cboObraLicencaAmbiental.Leave
        Try
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraLicencaAmbiental) = False Then Exit Sub
                Call funValidaCampoSimNao(cboObraLicencaAmbiental, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraPadronizacaoTipo_Leave() Handles cboObraPadronizacaoTipo.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_PADRONIZACAO_TIPO, fugRetornaValorComboSimNao(cboObraPadronizacaoTipo.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraPadronizacaoTipo) = False Then Exit Sub
                Call funValidaCampoSimNao(cboObraPadronizacaoTipo, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraRodoviariaSaneamento_Click() Handles cboObraRodoviariaSaneamento.Click
        Try
            ' Only the first combo entry (ListIndex 0) enables the two dependent works combos. Any
            ' other index, including -1, disables them and clears their selection to -1.
            Dim Liberado As Boolean = cboObraRodoviariaSaneamento.ListIndex = 0
            cboObraCondicoesFisicas.Enabled = Liberado
            cboObraArtigo6_IX.Enabled = Liberado

            If Not Liberado Then
                cboObraCondicoesFisicas.ListIndex = -1
                cboObraArtigo6_IX.ListIndex = -1
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboObraRodoviariaSaneamento_Leave() Handles cboObraRodoviariaSaneamento.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_OBRA_RODOVIARIA_SANEAM, fugRetornaValorComboSimNao(cboObraRodoviariaSaneamento.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            If EnviaArquivosFacultativos Then
                If supValidaCampo(cboObraRodoviariaSaneamento) = False Then Exit Sub
                Call funValidaCampoSimNao(cboObraRodoviariaSaneamento, 3)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboTermoAditivoExigenciaReforcoGarantia_Leave() Handles cboTermoAditivoExigenciaReforcoGarantia.Leave
        Try
            If StrComp(glfAjusteAudesp.FL_TA_EXIGEREFORCO, fugRetornaValorComboSimNao(cboTermoAditivoExigenciaReforcoGarantia.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
            ' Unlike the works combos, this field is always validated, with focus returned on tab
            ' 0.
            If supValidaCampo(cboTermoAditivoExigenciaReforcoGarantia) = False Then Exit Sub
            Call funValidaCampoSimNao(cboTermoAditivoExigenciaReforcoGarantia, 0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboTermoAditivoExisteAutorizacao_Click() Handles cboTermoAditivoExisteAutorizacao.Click
        Try
            ' The authorization date is editable only when the first entry is chosen. Any other
            ' choice clears the date so no stale value remains.
            Dim Liberado As Boolean = cboTermoAditivoExisteAutorizacao.ListIndex = 0
            mskTermoAditivoDataAutorizacao.Enabled = Liberado

            If Not Liberado Then mskTermoAditivoDataAutorizacao.Clear()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The handler is wired to cboTermoAditivoResponsavelAssinou and checks
    ''' glfTermoAditivo.FL_RESPONSAVEL_ASSINOU.
    ''' </summary>
    Private Sub cboTermoAditivoOrdenadorAssinou_Leave() Handles cboTermoAditivoResponsavelAssinou.Leave
        Try
            If StrComp(glfTermoAditivo.FL_RESPONSAVEL_ASSINOU, fugRetornaValorComboSimNao(cboTermoAditivoResponsavelAssinou.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cboTermoAditivoRepresentanteAssinou_Leave() Handles cboTermoAditivoRepresentanteAssinou.Leave
        Try
            If StrComp(glfTermoAditivo.FL_REPRESENTANTE_ASSINOU, fugRetornaValorComboSimNao(cboTermoAditivoRepresentanteAssinou.ListIndex), 0) <> 0 Then
                HouveAlteracao = True
            End If

            ' Leaving this combo always sends focus to the publications grid on tab 1, whatever
            ' was selected.
            supVoltaCampoComSSTab(tabPrincipal, trgPublicacoes, 1)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub fbnCodigoAjuste_Click() Handles fbnCodigoAjuste.Click

        ' The code can be unlocked only when it already has text and the field is disabled. An
        ' empty code shows CNT_MENSAGEM_ALTERACAO as an information box (style 64).
        If Trim(mskCodigoAjuste.Text) <> vbNullString Then
            If Not mskCodigoAjuste.Enabled Then

                ' The password key depends on the adjustment type. For emAjusteEmpenho the
                ' commitment year and number are sent; otherwise the contractual instrument year
                ' and number are sent. The last argument is 0 for the adjustment code.
                Dim DT_ANO_EMPENHO As Short = If(glfAjusteAudesp.CD_TP_AJUSTE = enuTP_AJUSTE_AUDESP.emAjusteEmpenho, glfAjusteAudesp.DT_ANO_EMPENHO, glfAjusteAudesp.DT_ANO_INSTRUMENTO_CONTRATUAL)
                Dim NR_EMPENHO As Integer = If(glfAjusteAudesp.CD_TP_AJUSTE = enuTP_AJUSTE_AUDESP.emAjusteEmpenho, glfAjusteAudesp.NR_EMPENHO, glfAjusteAudesp.NR_INSTRUMENTO_CONTRATUAL)

                ' Only a successful password check enables and unlocks the field and moves focus
                ' to it on tab 0. mskCodigoAjuste_Leave locks it again once a valid code is
                ' accepted.
                If fugSolicitaSenhaLiberacao(enuTipoSenhaAudesp.tpAjuste, DT_ANO_EMPENHO, NR_EMPENHO, 0) = True Then
                    mskCodigoAjuste.Enabled = True
                    mskCodigoAjuste.Locked = False
                    Call supVoltaCampoComSSTab(tabPrincipal, mskCodigoAjuste, 0)
                End If
            End If
        Else
            Call supSMsgBox(CNT_MENSAGEM_ALTERACAO, 64)
        End If

    End Sub

    Private Sub fbnCadastroOrdenador_Click() Handles fbnCadastroOrdenador.Click
        Dim frmOrdenador As New frmOrdenadorDespesa
        Try
            ' The expense-authorizer form is created before the permission check but is opened
            ' with this form as parent only when fugInicializaFuncionalidade returns True.
            If fugInicializaFuncionalidade("mnuOrdenadorDespesa", "&Ordenador de Despesa") = True Then
                frmOrdenador.funAbreFormulario(Me)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub fbnCadastroResponsavelTA_Click() Handles fbnCadastroResponsavelTA.Click
        Try
            Call subChamaTelaIntegrante()
        Catch ex As Exception
            ' Errors here go through ExibeException rather than the message-box pattern used
            ' elsewhere.
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub fbnCodigoTermoAditivo_Click() Handles fbnCodigoTermoAditivo.Click

        If Trim(mskCodigoTermoAditivo.Text) <> vbNullString Then
            If Not mskCodigoTermoAditivo.Enabled Then

                ' Uses the same year and number choice as the adjustment code, but passes
                ' NR_TERMO_ADITIVO as the last argument with the amendment password type.
                Dim DT_ANO_EMPENHO As Short = If(glfAjusteAudesp.CD_TP_AJUSTE = enuTP_AJUSTE_AUDESP.emAjusteEmpenho, glfAjusteAudesp.DT_ANO_EMPENHO, glfAjusteAudesp.DT_ANO_INSTRUMENTO_CONTRATUAL)
                Dim NR_EMPENHO As Integer = If(glfAjusteAudesp.CD_TP_AJUSTE = enuTP_AJUSTE_AUDESP.emAjusteEmpenho, glfAjusteAudesp.NR_EMPENHO, glfAjusteAudesp.NR_INSTRUMENTO_CONTRATUAL)

                If fugSolicitaSenhaLiberacao(enuTipoSenhaAudesp.tpTermoAditivo, DT_ANO_EMPENHO, NR_EMPENHO, glfAjusteAudesp.NR_TERMO_ADITIVO) = True Then
                    mskCodigoTermoAditivo.Enabled = True
                    mskCodigoTermoAditivo.Locked = False
                    Call supVoltaCampoComSSTab(tabPrincipal, mskCodigoTermoAditivo, 0)
                End If
            End If
        Else
            Call supSMsgBox(CNT_MENSAGEM_ALTERACAO, 64)
        End If

    End Sub

    Private Sub flbContratoCadastroRepresentante_Click() Handles flbContratoCadastroRepresentante.Click
        Try
            ' The contract, commitment and amendment representative buttons all open the same
            ' subExibeCadastroRepresentante screen.
            Call subExibeCadastroRepresentante()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub flbNotaEmpenhoCadastroRepresentante_Click() Handles flbNotaEmpenhoCadastroRepresentante.Click
        Try
            Call subExibeCadastroRepresentante()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub flbTermoAditivoCadastroRepresentante_Click() Handles flbTermoAditivoCadastroRepresentante.Click
        Try

            Call subExibeCadastroRepresentante()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            ' The form passes itself to subInicializaForm for its initial setup.
            Call subInicializaForm(Me)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' The form is hidden before the five business-object references are released. Cancel is
        ' never set, so the unload always proceeds.
        Me.Hide()
        Try
            glfProcesso = Nothing
            glfAjusteAudesp = Nothing
            glfContrato = Nothing
            glfTermoAditivo = Nothing
            glfPedidoEmpenho = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mskCodigoAjuste_Leave() Handles mskCodigoAjuste.Leave
        ' Uses On Error GoTo instead of Try. Any runtime error jumps to the erro label and is
        ' shown as a translated message.
        On Error GoTo erro

        ' The checks run only when the field passes supValidaCampo and supCampoPreenchidoTab
        ' reports it filled on tab 0. An empty or invalid field skips everything and leaves it
        ' unlocked.
        If supValidaCampo(mskCodigoAjuste) Then
            If supCampoPreenchidoTab(mskCodigoAjuste, tabPrincipal, 0) Then

                ' Length is measured with Len6 after masking. A 12-character code, for example,
                ' shows the message and returns focus without touching the database.
                If VB6Methods.Len6(mskCodigoAjuste.Text) < 13 Then
                    supSMsgBox("Tamanho do Código do Ajuste não pode ser inferior ou superior a 13 caracteres.", 64)
                    supVoltaCampoComSSTab(tabPrincipal, mskCodigoAjuste, 0)
                    Exit Sub
                End If

                Dim objAjusteSequencia As New clsAjusteAudesp_Sequencia
                ' The sequence object is loaded from the adjustment's NR_SEQUENCIA_AJUSTE. If
                ' loading fails, the handler exits silently and the field stays editable.
                If objAjusteSequencia.Inicializa(glfAjusteAudesp.NR_SEQUENCIA_AJUSTE) = False Then
                    objAjusteSequencia = Nothing
                    Exit Sub
                Else
                    ' The trimmed code is checked against codes already in use. A match rejects it
                    ' and sends focus back so another code can be typed.
                    If objAjusteSequencia.fugVerificaCodigoExistente(Trim(mskCodigoAjuste.Text)) Then
                        objAjusteSequencia = Nothing
                        supSMsgBox("O Código informado para o Ajuste já está sendo utilizado." & vbNewLine & "Informe outro código para o Ajuste.", 64)
                        supVoltaCampoComSSTab(tabPrincipal, mskCodigoAjuste, 0)
                        Exit Sub
                    Else
                        objAjusteSequencia = Nothing
                    End If
                End If

                ' Once accepted, the field is disabled and locked again, so any further edit needs
                ' the password through fbnCodigoAjuste again.
                mskCodigoAjuste.Enabled = False
                mskCodigoAjuste.Locked = True

                ' HouveAlteracao is set only when the trimmed stored code and the trimmed typed
                ' code differ. Re-entering the same code leaves the flag unchanged.
                If StrComp(Trim(glfAjusteAudesp.CODIGO_AJUSTE), Trim(mskCodigoAjuste.Text)) <> 0 Then HouveAlteracao = True

            End If
        End If
        ' This Exit Sub keeps the normal path from falling into the error label below.
        Exit Sub
erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

End Class
