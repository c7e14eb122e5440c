' Implements the screen for editing a legal basis record (fundamento legal). Form_Load sets the
' running flag, defaults the date fields, fills the combos, creates the service objects and builds
' the publicity and attachment grids. On each paint, Form_Paint clears the form once and then
' copies any preset number, UG, ementa, type and creation date into the fields. The Leave handlers
' validate each field and then enable or disable dependent frames and date fields. They rely on
' the services created in Form_Load and on form-level flags such as glfConsultandoFundamento and
' glfBotaoConsultaFundamento.
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary
Imports VBLibrary
Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm

    Public WithEvents trgPublicidade As SUControls.SUGrid
    Public WithEvents fraArquivo As SUControls.SUFrame
    Public WithEvents trgArquivo As SUControls.SUGrid
    Public WithEvents CdFile As SUControls.SUCommonDialog
    Public WithEvents ImageList1_Control As System.Windows.Forms.ImageList
    Public WithEvents ImageList1 As SUControls.SUImageList
    Public WithEvents fraDadosLei As SUControls.SUFrame
    Public WithEvents lbldtDevolucaoExecutivo As SUControls.SULabel
    Public WithEvents mskdtEnvioLegislativo As SUControls.SUMask
    Public WithEvents txtnrProtocoloLegislativo As SUControls.SUMask
    Public WithEvents mskdtDevolucaoLegislativo As SUControls.SUMask
    Public WithEvents lbldtEnvioLegislativo As SUControls.SULabel
    Public WithEvents lblProtocoloLegislativo As SUControls.SULabel
    Public WithEvents TabFundamentoLegalPagina2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' This is a separate TabPage field from the one above. The two names differ only by the
    ''' accented letter, so references must use the exact spelling.
    ''' </summary>
    Public WithEvents TabFundamentoLegalPàgina2 As System.Windows.Forms.TabPage
    Public WithEvents txtNrContrato As SUControls.SUMask
    Public WithEvents mskDtAnoContrato As SUControls.SUMask

    'Banco
    'Controles
    'Valores do CP

    Public ReadOnly Property FundamentoLegalModel() As FundamentoLegalViewModel
        Get
            Return glfFundamentoLegalModel
        End Get
    End Property

    Public ReadOnly Property StatusProcesso() As Short
        Get
            Return glfStatusProcesso
        End Get
    End Property

    Public ReadOnly Property EmExecucao() As Boolean
        Get
            ' The value is returned through the property name. It is set True in Form_Load and
            ' False in Form_Unload, so callers can tell whether the form is open.
            EmExecucao = glfEmExecucao
        End Get
    End Property

    Private Sub Form_Load()

        ' The flag is set first so that EmExecucao already reports True while the rest of loading
        ' runs.
        glfEmExecucao = True

        subPoeHelpContexIdObjetos(Me)

        ConfiguraTelaPorEstado()

        glfFecharForm = False

        ' With this flag set, the first Form_Paint clears the form before any preset values are
        ' copied in.
        glfPrimeiraVez = True

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        Call sugPreencherComboTipoFundamentoLegal(cboIdFundamentoLegal)

        Call PreencherComboTipoCredito()

        Call PreencherComboNaturezaTextoJuridico()

        Call SelecionaParametrosOrcamentarios(glbUFPrefeitura, glbExercicio)

        subAssociaObjetos()

        ' The services are created only after the combos are filled. Later handlers such as
        ' subPesquisaFundamento and subDesabilitaCamposFundamento use these fields, so they depend
        ' on Form_Load having run.
        glfEmentaServico = New GARMETIX.Financeira.PL.Aplicacao.EmentaServico(False)
        glfFundamentoServico = New FundamentoLegalServico(False)
        glfTextoJuridicoServico = New TextoJuridicoServico(False)
        glfTextoJuridicoPublicidadeServico = New TextoJuridicoPublicidadeServico(False)
        glfTextoJuridicoArquivoServico = New TextoJuridicoArquivoServico(False)
        glfScOrcamentoTceServico = New ScOrcamentoTCeServico(False)
        glfMovimentoServico = New MovimentoServico(False)
        glfUnidadeGestoraservico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

        chkUtilizaOutrasUnidades.Visible = funPodeRelacionarUgs()

        ' Tabs 1 and 2 are shown only when glbUFPrefeitura is "SC". Any other state hides both
        ' tabs.
        TabFundamentoLegal.TabVisible(1) = (glbUFPrefeitura = "SC")
        TabFundamentoLegal.TabVisible(2) = (glbUFPrefeitura = "SC") ' Aba de Contrato / Credenciamento

        subCriaGridPublicidade()

        subCriaGridArquivo()

        ' The three attachment buttons start disabled.
        Me.sbbButtonBar.ButtonEnabled("Seleciona Anexo") = False
        Me.sbbButtonBar.ButtonEnabled("Visualiza Anexo") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui Anexo") = False
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' The form is hidden and the running flag cleared. Cancel is left untouched, so the unload
        ' goes ahead.
        Me.Hide()
        glfEmExecucao = False
    End Sub

    Private Sub Form_Paint()
        If glfPrimeiraVez Then
            supLimpaForm(Me)
            ' Assigning 0 converts to False, so later paints skip the clearing.
            glfPrimeiraVez = 0
        End If

        ' The preset values are copied only when a fundamento number has been supplied. Without
        ' one, the fields stay as the user left them.
        If Not String.IsNullOrEmpty(glfNrfundamento) Then
            Me.msknrFundamentoLegal.Text = glfNrfundamento
            Me.mskcdUG.Text = glfUnidadeGestora
            Me.mskCdEmenta.Text = glfcdEmenta
            Call sugPosicionaCombo(Me.cboIdFundamentoLegal, glfidFundamentoLegal)

            ' #12/30/1899# is the zero date of VB dates, so only a real creation date is written
            ' to the field.
            If glfdtCriacao > #12/30/1899# Then
                Me.mskdtFundamentoLegal.Text = glfdtCriacao
            End If

            ' In consultation mode, focus advances four fields to move past the prefilled ones.
            If glfConsultandoFundamento Then
                supProximoCampo(Me)
                supProximoCampo(Me)
                supProximoCampo(Me)
                supProximoCampo(Me)
            End If

            glfFecharForm = True
        End If
    End Sub

    Private Sub ConfiguraTelaPorEstado()

        mskdtLei2.Visible = True

        ' Val reads only the leading digits. An empty mask gives 0 and takes the movement date,
        ' while "05/03/2024" gives 5 and is kept.
        If Val(mskdtLei2.Text) = 0 Then
            mskdtLei2.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        End If

        If Val(mskdtFundamentoLegal.Text) = 0 Then
            mskdtFundamentoLegal.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        End If

        txtnrLei.Visible = True


    End Sub

    Private Sub SubHabilitarFrames()
        Me.Frame3.Enabled = True
        Me.fraDadosLeiAutorizativa.Enabled = True
        Me.fraDadosFundamento.Enabled = True
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If supValidaCampo(mskcdUG) Then
            ' A blank UG falls back to glbCdUgCriacao. Formatting then pads the code, so "7"
            ' becomes "0007".
            If Trim(Me.mskcdUG.Text) = "" Then
                Me.mskcdUG.Text = glbCdUgCriacao
            End If
            Me.mskcdUG.Text = VB6Methods.Format6(Val(Me.mskcdUG.Text), "0000", 0, 0)
            glbcdUGArgumento = CShort(Me.mskcdUG.Text)
            ' Codes of 8000 and above are rejected. A glbPermissaoUG of 9999 allows any UG; any
            ' other value must match the typed code exactly.
            If Val(Me.mskcdUG.Text) >= 8000 Then
                supSMsgBox("Unidade Gestora inválida!", 64)
                supVoltaCampo(mskcdUG)
                Exit Sub
            Else
                If glbPermissaoUG <> 9999 Then
                    If Val(Me.mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", 64)
                        supVoltaCampo(mskcdUG)
                        Exit Sub
                    End If
                End If
            End If

            ' funPreencheUG is reached only when the code passed both checks.
            Call funPreencheUG(CInt(mskcdUG.Text))
        End If
    End Sub

    Private Sub cboIdFundamentoLegal_Leave() Handles cboIdFundamentoLegal.Leave
        If supValidaCampo(cboIdFundamentoLegal) Then

            ' The other fundamento data is formatted before the ementa check and the vigência
            ' check, which read the same combo.
            FormataOutrosDadosFundamentoLegal()

            If funDesabilitaCampoEmenta() Then
                CdEmenta_Leave()
            End If

            subDesabilitaCamposVigencia()
        End If

    End Sub
    Private Sub subDesabilitaCamposVigencia()
        ' Type 11 disables both vigência dates. subDesabilitaCamposFundamento skips the start date
        ' for type 11, so that date stays disabled.
        If fugRetornaValorCombo(cboIdFundamentoLegal) = 11 Then
            mskdtInicioVigencia.Enabled = False
            mskdtTerminoVigencia.Enabled = False
        End If
    End Sub
    Private Sub cboTipoCredito_Leave() Handles cboTipoCredito.Leave
        If supValidaCampo(cboTipoCredito) Then

            If supCampoPreenchido(cboTipoCredito) Then

            End If

        End If

    End Sub

    Private Sub mskCdEmenta_Leave() Handles mskCdEmenta.Leave
        If supValidaCampo(mskCdEmenta) Then

            ' Nothing happens until a fundamento number is filled. If the ementa field is editable
            ' but empty, the handler exits without touching the frames.
            If supCampoPreenchido(msknrFundamentoLegal) Then

                If Not funDesabilitaCampoEmenta() Then

                    If supCampoPreenchido(mskCdEmenta) Then
                        CdEmenta_Leave()
                    Else
                        Exit Sub
                    End If
                End If

                ' Both frames are enabled from the state and the ementa code. An empty ementa is
                ' read by Val6 as 0.
                Me.fraDadosLeiAutorizativa.Enabled = FunHabilitarFrameLeiAutorizativa(glbUFPrefeitura, CInt(VB6VariantMethods.Val6(mskCdEmenta.Text)))
                Me.fraDadosFundamento.Enabled = FunHabilitarFrameDadosFundamento(glbUFPrefeitura, CInt(VB6VariantMethods.Val6(mskCdEmenta.Text)))

            End If
        End If
    End Sub

    Private Sub subDesabilitaCamposFundamento()

        If Not (glfFundamentoLegalModel Is Nothing) Then

            Dim servicoAlteracaoLegal As New AlteracaoLegalServico(False)
            ' Alterations are checked in one database and movements in another.
            Dim vlExisteAlteracaoLegal As Boolean = servicoAlteracaoLegal.ExisteAlteracaoLegalParaFundamentoLegal(glfFundamentoLegalModel.Id, glbDataBasePAODBC)
            Dim vlExisteMovimento As Boolean = glfMovimentoServico.ExisteMovimentoParaFundamentoLegal(glfFundamentoLegalModel.Id, glbDatabaseMvtoODBC)

            If (fugRetornaValorCombo(cboIdFundamentoLegal) <> 11) Then
                mskdtInicioVigencia.Enabled = Not vlExisteMovimento
            End If

            cboTipoCredito.Enabled = Not vlExisteMovimento
            ' The publication date stays editable only when the fundamento has neither a movement
            ' nor a legal alteration.
            mskdtPublicacaoFundamentoLegal.Enabled = Not vlExisteMovimento AndAlso Not vlExisteAlteracaoLegal

        End If
    End Sub

    Private Sub subPesquisaFundamento()
        ' The search is skipped while consulting, or once the selection dialog has been used.
        If Not glfConsultandoFundamento AndAlso Not glfBotaoConsultaFundamento Then

            Dim listaFundamento As ICollection(Of FundamentoLegalViewModel) = glfFundamentoServico.ObterListaFundamentoLegalPorNrFundamentoEmentaTipo(msknrFundamentoLegal.Text, CInt(Val(mskCdEmenta.Text)), fugRetornaValorCombo(cboIdFundamentoLegal), True, glbDataBasePAODBC)

            ' With exactly one match, its creation date is filled in directly. Several matches
            ' open a selection, and zero matches leave the date unchanged.
            If listaFundamento.Count = 1 Then
                mskdtFundamentoLegal.Text = listaFundamento.ElementAtOrDefault(0).DtCriacao
            ElseIf listaFundamento.Count > 1 Then

                Dim objFundamentoLegal As FundamentoLegalViewModel = glfFundamentoServico.ConsultaFundamentoLegalPorListaFundamento(listaFundamento, glbDataBasePAODBC)

                ' The flag is set before focus returns to the date field, so the search does not
                ' run again.
                glfBotaoConsultaFundamento = True

                supVoltaCampo(mskdtFundamentoLegal)

                If Not (objFundamentoLegal Is Nothing) Then

                    mskdtFundamentoLegal.Text = objFundamentoLegal.DtCriacao

                    ' A TAB is sent only when a record was chosen, moving focus past the filled
                    ' date.
                    modRotinas.SendKeys("{TAB}", False)

                End If

            End If

        End If

    End Sub

End Class
