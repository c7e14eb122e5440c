' Field-level behaviour of the legal-basis entry form: each control's Leave, KeyPress and
' ButtonClick handler checks its own input, and the handlers cooperate through form-level cached
' models. Number, type, ementa code and creation date together form the lookup key. Once number
' and date are filled, mskdtFundamentoLegal_Leave runs the duplicate-date check and then
' subPreencheCamposTela, which loads the record and its related legal text, publicity, file and SC
' budget data through the service objects. It then switches buttons and tabs and copies the models
' into the controls. While that copy runs, glfPreenchendoCamposTela is True, which stops
' ChkUtilizaOutrasUnidades_Click from starting the managing-unit load.
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs only when both number and creation date are filled. It locks the four key fields so the
    ''' loaded record cannot be re-keyed, and loads each cached model only while it is still
    ''' Nothing, so repeated calls reuse the earlier results.
    ''' </summary>
    Private Sub subPreencheCamposTela()

        If supCampoPreenchido(msknrFundamentoLegal) AndAlso supCampoPreenchido(mskdtFundamentoLegal) Then

            msknrFundamentoLegal.Enabled = False
            cboIdFundamentoLegal.Enabled = False
            mskCdEmenta.Enabled = False
            mskdtFundamentoLegal.Enabled = False

            ' The lookup uses all four key fields. Val and CType turn the ementa text and date
            ' text into the types the service needs.
            If glfFundamentoLegalModel Is Nothing Then
                glfFundamentoLegalModel = glfFundamentoServico.Obter(msknrFundamentoLegal.Text, fugRetornaValorCombo(cboIdFundamentoLegal), Val(mskCdEmenta.Text), CType(mskdtFundamentoLegal.Text, Date), glbDataBasePAODBC)
            End If

            If Not glfFundamentoLegalModel Is Nothing Then

                If glfTextoJuridicoModel Is Nothing Then
                    glfTextoJuridicoModel = glfTextoJuridicoServico.ObterPorIdFundamentoLegal(glfFundamentoLegalModel.Id, glbDataBasePAODBC)
                End If

                ' Publicity and file data hang off the legal text's Id, so they are loaded only
                ' when a legal text was found.
                If glfTextoJuridicoPublicidadeModel Is Nothing AndAlso Not glfTextoJuridicoModel Is Nothing Then

                    glfTextoJuridicoPublicidadeModel = glfTextoJuridicoPublicidadeServico.ObterPorIdTextoJuridico(glfTextoJuridicoModel.Id, glbDataBasePAODBC)
                    glfTextoJuridicoPublicidadeOriginalModel = glfTextoJuridicoPublicidadeModel

                End If

                If glfTextoJuridicoArquivoModel Is Nothing AndAlso Not glfTextoJuridicoModel Is Nothing Then

                    glfTextoJuridicoArquivoModel = glfTextoJuridicoArquivoServico.ObterPorIdTextoJuridico(glfTextoJuridicoModel.Id, glbDataBasePAODBC)
                    glfTextoJuridicoArquivoOriginalModel = glfTextoJuridicoArquivoModel

                End If

                If glfScOrcamentoTceViewModel Is Nothing Then
                    glfScOrcamentoTceViewModel = glfScOrcamentoTceServico.ObterPorIdFundamentoLegal(glfFundamentoLegalModel.Id, glbDataBasePAODBC)

                End If
            End If

            ' These are the defaults for a new record: it can be saved but not deleted. They are
            ' overridden below when an existing record was found.
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Seleciona Anexo") = True

            ' Tabs 1 and 2 are enabled only for the "SC" prefeitura, and tab 3 is enabled and
            ' shown according to HabilitaContrato for the current ementa code.
            TabFundamentoLegal.TabEnabled(1) = glbUFPrefeitura = "SC"
            TabFundamentoLegal.TabEnabled(2) = glbUFPrefeitura = "SC"

            TabFundamentoLegal.TabEnabled(3) = HabilitaContrato(Val(mskCdEmenta.Text))
            TabFundamentoLegal.TabVisible(3) = HabilitaContrato(Val(mskCdEmenta.Text))

            ' The flag is True only while the Preencher calls below write into the controls. That
            ' way a checkbox set during filling does not trigger subClickUtilizaOutrasUnidades.
            glfPreenchendoCamposTela = False

            If Not glfFundamentoLegalModel Is Nothing Then
                glfPreenchendoCamposTela = True

                sbbButtonBar.ButtonEnabled("Exclui") = True
                sbbButtonBar.ButtonEnabled("Grava") = True

                ' An IdArquivoAnexado above zero means an attachment is already linked. In that
                ' case only viewing and removing it are offered, and selecting a new one is not.
                If glfFundamentoLegalModel.IdArquivoAnexado > 0 Then
                    sbbButtonBar.ButtonEnabled("Seleciona Anexo") = False
                    sbbButtonBar.ButtonEnabled("Visualiza Anexo") = True
                    sbbButtonBar.ButtonEnabled("Exclui Anexo") = True
                Else
                    sbbButtonBar.ButtonEnabled("Seleciona Anexo") = True
                    sbbButtonBar.ButtonEnabled("Visualiza Anexo") = False
                    sbbButtonBar.ButtonEnabled("Exclui Anexo") = False
                End If

                If Not glfFundamentoLegalModel.ListaUnidadeGestora Is Nothing Then
                    ' The managing-unit relationship button needs both a non-empty unit list and
                    ' the CentralizadoraMadrid accounting form. A Nothing list disables it.
                    sbbButtonBar.ButtonEnabled(BOTAO_RELACIONAMENTO_UGS) =
                        (glfFundamentoLegalModel.ListaUnidadeGestora.Any() AndAlso
                        glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.CentralizadoraMadrid)
                Else
                    sbbButtonBar.ButtonEnabled(BOTAO_RELACIONAMENTO_UGS) = False
                End If

                PreencherDadosFundamentosLegal(glfFundamentoLegalModel)
                subDadosLeiAutorizativa(glfFundamentoLegalModel)
                PreencherDadosTextoJuridico(glfTextoJuridicoModel)
                PreencherDadosPublicidade(glfTextoJuridicoPublicidadeModel)
                PreencherDadosArquivo(glfTextoJuridicoArquivoModel)
                PreencherDadosScOrcamentoTce(glfScOrcamentoTceViewModel)

                glfPreenchendoCamposTela = False
                mskcdUG.Enabled = False

            End If

            ' Runs whether or not a record was found, so the field locking and the ementa-specific
            ' rules always match the current ementa code.
            subDesabilitaCamposFundamento()

            subAjustaComportamentosEspecificosEmenta(VB6VariantMethods.Val6(mskCdEmenta.Text))

        End If
    End Sub

    ''' <summary>
    ''' Validates the ementa code when focus leaves the field and sets up the ementa-dependent
    ''' controls. It ends with subPesquisaFundamento.
    ''' </summary>
    Private Sub CdEmenta_Leave()

        ' The usage check for the exercise, UF, creation date and SICOM flag applies only while no
        ' record is loaded. On failure, the service's message is shown, the code is cleared and
        ' focus returns to the field.
        If (glfFundamentoLegalModel Is Nothing) Then
            If Not String.IsNullOrEmpty(mskCdEmenta) Then

                Dim mensagem As AutoStringBuilder = ""
                Dim validaEmentaServico = New PL.Aplicacao.ValidacaoEmentaServico()

                ConfiguraTelaPorEstado()

                If Not validaEmentaServico.ValidaUsoEmentapeloCadastrodeFundamento(CInt(mskCdEmenta.Text), glbExercicio, glbUFPrefeitura,
                                                                               mskdtFundamentoLegal.FormattedText, glbUsaSICOM = enuSICOM.ComSICOM, mensagem) Then
                    supSMsgBox(CStr(mensagem), vbInformation + vbOKOnly)
                    mskCdEmenta.Text = ""
                    mskCdEmenta.Enabled = True
                    supVoltaCampo(mskCdEmenta)
                    Return
                End If

            End If
        End If
        ' Runs for new and loaded records alike. An unknown code keeps focus in the field and
        ' skips all the adjustments below.
        glfEmentaModel = glfEmentaServico.ObterPorCodigo(Val(mskCdEmenta.Text), glbDataBasePAODBC)

        If glfEmentaModel Is Nothing Then

            supSMsgBox("Código de Ementa não cadastrado!", vbInformation + vbOKOnly)
            mskCdEmenta.Enabled = True
            supVoltaCampo(mskCdEmenta)

            Exit Sub

        Else
            mskCdEmenta.Description = glfEmentaModel.Descricao

            ' The law-type combo is hidden and disabled by default. For "PR" it is shown only for
            ' ementa codes 1 to 6, for example code 4, and the exclusion-code field is then shown
            ' and enabled too.
            lblLei.Visible = False
            cboTipoLei.Visible = False
            cboTipoLei.Enabled = False

            If (glbUFPrefeitura = "PR") Then

                If Val(mskCdEmenta.Text) >= 1 AndAlso Val(mskCdEmenta.Text) <= 6 Then

                    cboTipoLei.Enabled = True

                    lblLei.Visible = True
                    cboTipoLei.Visible = True
                    mskcdCodigoExclusao.Visible = True
                    mskcdCodigoExclusao.Enabled = True

                End If

            End If

            ' The credit type comes from substrings of the ementa description, tested in order.
            ' "Crédito Especial" gives index 1, while a description containing both "Suplementar"
            ' and "Especial" gives 0 because the first test wins. Any other text falls back to 0.
            If glfEmentaModel.Descricao.Contains("Suplementar") Then
                cboTipoCredito.SelectedIndex = 0
            ElseIf glfEmentaModel.Descricao.Contains("Especial") Then
                cboTipoCredito.SelectedIndex = 1
            ElseIf glfEmentaModel.Descricao.Contains("Extraordinário") Then
                cboTipoCredito.SelectedIndex = 2
            Else
                cboTipoCredito.SelectedIndex = 0
            End If

            subAjustaComportamentosEspecificosEmenta(VB6VariantMethods.Val6(mskCdEmenta.Text))

            subPesquisaFundamento()

        End If
    End Sub

    ''' <summary>
    ''' Switches between two rule sets, one where the fundamento number is optional and the value is
    ''' required, and one where the number is required and the value is optional. The credit-type
    ''' combo is locked only in the first.
    ''' </summary>
    Private Sub subAjustaComportamentosEspecificosEmenta(parcdEmenta As Int16)

        ' AndAlso binds tighter than OrElse, so this reads: code 67 in any UF, code 68 only in
        ' "RS", or codes 61 to 65 only in "SP". For example, 68 in "SP" takes the Else branch,
        ' while 63 in "SP" takes this one.
        If (parcdEmenta = 67 OrElse parcdEmenta = 68 AndAlso glbUFPrefeitura = "RS" OrElse
            glbUFPrefeitura = "SP" AndAlso (parcdEmenta >= 61 AndAlso parcdEmenta <= 65)) Then

            glfFundamentoLegalCamposPadrao.NumeroFundamentoObrigatorio = False

            Me.cboTipoCredito.Enabled = False

            Me.txtVlFundamento.Required = True
        Else
            glfFundamentoLegalCamposPadrao.NumeroFundamentoObrigatorio = True

            Me.cboTipoCredito.Enabled = True

            Me.txtVlFundamento.Required = False
        End If

    End Sub

    ''' <summary>
    ''' Rejects a creation date that differs from the stored record's date but falls in the same
    ''' year. For example, typing 10/03 when the stored record has 05/01 of the same year fails,
    ''' while typing exactly the stored date passes because that is the existing record.
    ''' glfErroValidacaoDtCriacao records the outcome for other code to read.
    ''' </summary>
    Private Function funValidaDataCriacao() As Boolean

        Dim mstrMsg As String
        Dim fundamentoModel As FundamentoLegalViewModel

        glfErroValidacaoDtCriacao = False
        fundamentoModel = glfFundamentoServico.Obter(msknrFundamentoLegal.Text, fugRetornaValorCombo(cboIdFundamentoLegal), Val(mskCdEmenta.Text), CType(mskdtFundamentoLegal.Text, Date), glbDataBasePAODBC)

        If Not fundamentoModel Is Nothing AndAlso mskdtFundamentoLegal.Text <> fundamentoModel.DtCriacao _
            AndAlso Year(mskdtFundamentoLegal.Text) = Year(fundamentoModel.DtCriacao) Then

            ' In a Descentralizada base, when the duplicate belongs to another managing unit, the
            ' message names that unit padded to four digits, so unit 12 appears as "0012".
            If glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.Descentralizada AndAlso
                fundamentoModel.CdUnidadeGestora <> VB6VariantMethods.Val6(glbCdUgCriacao) Then
                mstrMsg = "Já existe um fundamento legal cadastrado com este número, ementa, " &
                                                                   "tipo e ano de criação para a Unidade Gestora " &
                                                                   VB6Methods.Format6(fundamentoModel.CdUnidadeGestora, "0000", 0, 0) & "."
                mstrMsg &= vbNewLine & vbNewLine
                mstrMsg &= "Entre em contato com a prefeitura e solicite a alteração do cadastro desse fundamento legal."

            Else
                mstrMsg = "Já existe um fundamento legal cadastrado com este número," &
                                                                   " ementa, tipo e ano de criação."

            End If

            supSMsgBox(mstrMsg, vbOKOnly + vbInformation)
            glfErroValidacaoDtCriacao = True
            Return False

        Else

            Return True

        End If

    End Function

    ''' <summary>
    ''' The order matters: date format first, then the duplicate check, and only then loading the
    ''' screen and the validity dates. A failure at any step returns focus and skips the rest.
    ''' </summary>
    Private Sub mskdtFundamentoLegal_Leave() Handles mskdtFundamentoLegal.Leave

        Dim data As Date

        If supValidaCampo(mskdtFundamentoLegal) AndAlso supCampoPreenchido(mskdtFundamentoLegal) Then

            If Not supValidaData(mskdtFundamentoLegal, data) Then
                supVoltaCampo(mskdtFundamentoLegal)
                Exit Sub
            End If

            If Not funValidaDataCriacao() Then
                supVoltaCampo(mskdtFundamentoLegal)
                Exit Sub
            End If

            subPreencheCamposTela()
            subPreencheVigencia()
        End If
    End Sub

    ''' <summary>
    ''' The whole check is skipped for type value 11. For other types, a start date is cleared when
    ''' the creation date is empty, and it is rejected when it falls before the creation date.
    ''' </summary>
    Private Sub mskdtInicioVigencia_Leave() Handles mskdtInicioVigencia.Leave
        Dim mData As String
        If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then

            If supValidaCampo(mskdtInicioVigencia) Then

                If Not supCampoPreenchido(mskdtFundamentoLegal) Then
                    mskdtInicioVigencia.Text = ""
                    Exit Sub
                End If

                If supCampoPreenchido(mskdtInicioVigencia) Then

                    If Not supValidaData(mskdtInicioVigencia, mData) Then
                        supVoltaCampo(mskdtInicioVigencia)
                        Exit Sub
                    End If

                    If DateValue(mskdtInicioVigencia.Text) < DateValue(mskdtFundamentoLegal.Text) Then
                        VB6Methods.MsgBox6("Data de início da vigência não pode ser inferior a data de criação.", vbExclamation, "Mensagem")
                        supVoltaCampo(mskdtInicioVigencia)
                        Exit Sub
                    End If

                    ' Runs only after the start date has passed both the format check and the
                    ' not-before-creation check.
                    subRestringeVigenciaLeiAutorizativa()
                End If
            End If
        End If
    End Sub

    Private Sub mskdtPublicacaoFundamentoLegal_Leave() Handles mskdtPublicacaoFundamentoLegal.Leave

        Dim DsData As Object

        If supValidaCampo(mskdtPublicacaoFundamentoLegal) Then

            'Fonte alterado para permitir o preenchimento do Controle de Remessa (Setor Fiscoização) 
            'Se a Tag for = 11 

            'Data de Publicação deve ser preenchida 
            If fugRetornaValorCombo(cboIdFundamentoLegal) = 11 Then
            Else
                If Not supCampoPreenchido(mskdtPublicacaoFundamentoLegal) Then
                    Exit Sub
                End If
            End If

            If mskdtPublicacaoFundamentoLegal.Text <> "" Then

                If Not supValidaData(mskdtPublicacaoFundamentoLegal, DsData) Then
                    supVoltaCampo(mskdtPublicacaoFundamentoLegal)
                    Exit Sub
                End If

                ' A negative day difference from creation to publication means publication came
                ' first. For example, creation 10/03 and publication 09/03 give -1, which is
                ' rejected.
                If VB6VariantMethods.DateDiff6("d", mskdtFundamentoLegal.Text, DsData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    supSMsgBox("Data de publicação do fundamento legal não poderá ser anterior a data de criação do fundamento legal!", vbInformation + vbOKOnly)
                    supVoltaCampo(mskdtPublicacaoFundamentoLegal)
                    Exit Sub
                End If

            End If
            subPreencheVigencia()
        End If
    End Sub

    Private Sub msknrFundamentoLegal_Leave() Handles msknrFundamentoLegal.Leave

        Dim vMsg As String = ""

        If supValidaCampo(msknrFundamentoLegal) AndAlso supCampoPreenchido(msknrFundamentoLegal) Then
            ' The number is trimmed before validation so that surrounding spaces do not count as
            ' part of it.
            msknrFundamentoLegal.Text = Trim(msknrFundamentoLegal.Text)

            ' The first argument is True when no record is loaded, which lets
            ' funValidaNumeroFundamento tell a new entry from an existing one. Any message it
            ' builds comes back through vMsg.
            If Not funValidaNumeroFundamento(glfFundamentoLegalModel Is Nothing, msknrFundamentoLegal.Text, vMsg) Then
                supSMsgBox(vMsg, vbOKOnly + vbInformation)
                supVoltaCampo(msknrFundamentoLegal)
                Exit Sub
            End If
        End If


    End Sub

    Private Sub txtVlCredito_Leave() Handles txtVlCredito.Leave

        If supValidaCampo(txtVlCredito) Then

            Call supFormataConteudo(txtVlCredito)
            ' The credit value is formatted with two decimals and thousands grouping before it is
            ' compared with the fundamento value.
            txtVlCredito.Text = VB6Methods.Format6(txtVlCredito.Text, "###,###,###,##0.00", 0, 0)
            txtVlCredito.Text = txtVlCredito.Text

            ' The credit may equal the fundamento value but may not exceed it. On failure, focus
            ' returns to the credit field.
            If CDec(txtVlCredito.Text) > CDec(txtVlFundamento.Text) Then
                supSMsgBox("Valor do Crédito maior que valor do Fundamento!", vbExclamation + vbOKOnly)
                supVoltaCampo(txtVlCredito)
                Exit Sub
            End If

        End If

    End Sub

    Private Sub txtVlFundamento_Leave() Handles txtVlFundamento.Leave
        If supValidaCampo(txtVlFundamento) Then
            ' Formatting happens only when the value passes funValidaValorFundamento, so a
            ' required value left empty is not formatted.
            If funValidaValorFundamento() Then
                Call supFormataConteudo(txtVlFundamento)
                txtVlFundamento.Text = VB6Methods.Format6(txtVlFundamento.Text, "###,###,###,##0.00", 0, 0)
                txtVlFundamento.Text = txtVlFundamento.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the value only when subAjustaComportamentosEspecificosEmenta has marked it required.
    ''' A zero such as "0,00" is cleared first, so supCampoPreenchido sees an empty field and the
    ''' result is False. When the value is not required, the result is always True.
    ''' </summary>
    Private Function funValidaValorFundamento() As Boolean

        If txtVlFundamento.Required Then
            If VB6VariantMethods.Val6(txtVlFundamento.Text) = 0 Then
                txtVlFundamento.Text = ""
            End If
            If Not supCampoPreenchido(txtVlFundamento) Then
                Return False
            End If

        End If

        Return True
    End Function

    Private Sub mskDescricao_Leave(sender As Object, e As System.EventArgs) Handles mskDescricao.Leave
        ' The character counter is hidden whenever focus leaves the description.
        lblContadorDescricao.Visible = False
        If supValidaCampo(mskDescricao) Then
            If Not supCampoPreenchido(mskDescricao) Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns "" both for a zero or blank code and for a code the service cannot find. The caller
    ''' treats "" as not registered. The lookup uses the UG field, the creation UG, the institution
    ''' type and the TC database.
    ''' </summary>
    Private Function funRetornaDescricaoCodigoExclusao() As String

        If Val(mskcdCodigoExclusao.Text) = 0 Then
            Return ""
        End If

        Dim codigoExclusaoServico = New PL.Aplicacao.CodigoExclusaoServico(False)
        Dim codigoExclusaoModel = codigoExclusaoServico.ObterPorCodigo(Val(mskcdCodigoExclusao.Text), Val(mskcdUG.Text), Val(glbCdUgCriacao), glbTipoInstituicao, glbDataBaseTCODBC)

        If Not codigoExclusaoModel Is Nothing Then
            Return codigoExclusaoModel.Descricao
        Else
            Return ""
        End If

    End Function

    Private Sub mskCdCodigoExclusao_Leave() Handles mskcdCodigoExclusao.Leave

        If supValidaCampo(mskcdCodigoExclusao) Then
            ' An empty or whitespace code is accepted as it is. Only a non-blank code must resolve
            ' to a description.
            If Not String.IsNullOrEmpty(mskcdCodigoExclusao.Text) AndAlso Not String.IsNullOrWhiteSpace(mskcdCodigoExclusao.Text) Then
                mskcdCodigoExclusao.Description = funRetornaDescricaoCodigoExclusao()
                If mskcdCodigoExclusao.Description = "" Then
                    supSMsgBox("Código de controle de exclusão não cadastrado.", vbOKOnly + vbExclamation)
                    supVoltaCampo(mskcdCodigoExclusao)
                End If
            End If
        End If

    End Sub

    Private Sub txtDsFundamentoLegal_KeyPress(ByRef KeyAscii As Short)
        ' Enter (13) and line feed (10) are swallowed by setting KeyAscii to 0, which keeps the
        ' description on one line.
        If KeyAscii = 13 OrElse KeyAscii = 10 Then KeyAscii = 0
    End Sub

    Private Sub txtVlCredito_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlCredito.KeyDown
        supVerificaTeclasEspeciais(txtVlCredito, KeyCode)
    End Sub

    Private Sub txtVlCredito_KeyPress(ByRef KeyAscii As Short) Handles txtVlCredito.KeyPress
        supInputNumerico(txtVlCredito, KeyAscii)
    End Sub

    Private Sub txtVlFundamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlFundamento.KeyDown
        supVerificaTeclasEspeciais(txtVlFundamento, KeyCode)
    End Sub

    Private Sub txtVlFundamento_KeyPress(ByRef KeyAscii As Short) Handles txtVlFundamento.KeyPress
        supInputNumerico(txtVlFundamento, KeyAscii)
    End Sub

    Private Sub msknrFundamentoLegal_KeyPress(ByRef keyAscii As Short) Handles msknrFundamentoLegal.KeyPress
        GARMETIX.Financeira.Utils.TratamentoCamposTela.sugDesconsideraCaracteresInvalidos(keyAscii)
    End Sub

    Private Sub mskDescricao_KeyPress(ByRef keyAscii As Short) Handles mskDescricao.KeyPress
        GARMETIX.Financeira.Utils.TratamentoCamposTela.sugDesconsideraCaracteresInvalidos(keyAscii)
    End Sub

    Private Sub txtNrLegislativo_KeyPress(ByRef keyAscii As Short) Handles txtNrLegislativo.KeyPress
        GARMETIX.Financeira.Utils.TratamentoCamposTela.sugDesconsideraCaracteresInvalidos(keyAscii)
    End Sub

    Private Sub MskDescricao_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles mskDescricao.KeyUp
        ' The character count is recalculated after every key release, so it follows typing and
        ' deletions.
        subCalculaCaracteres()
    End Sub

    Private Sub chkUtilizaLimiteCredito_Click() Handles chkUtilizaLimiteCredito.Click

        ' Unchecking the credit-limit box disables the credit value and resets it to "0,00".
        If chkUtilizaLimiteCredito.Value = 1 Then
            txtVlCredito.Enabled = True
        Else
            txtVlCredito.Enabled = False
            txtVlCredito.Text = "0,00"
        End If

    End Sub

    ''' <summary>
    ''' Tries to load the other managing units for the current record. funCarregarListaUG also
    ''' reports through ugNaoEncontrada whether a unit was not found.
    ''' </summary>
    Private Sub subClickUtilizaOutrasUnidades()

        Dim ugNaoEncontrada As Boolean

        If Not funCarregarListaUG(glfFundamentoLegalModel, ugNaoEncontrada) Then

            ' The checkbox is cleared only when neither the form-level list nor the model's list
            ' has any unit. This keeps it checked whenever some units already exist.
            If glfListaUnidadeGestora Is Nothing OrElse glfListaUnidadeGestora.Count = 0 Then

                If glfFundamentoLegalModel Is Nothing OrElse glfFundamentoLegalModel.ListaUnidadeGestora Is Nothing OrElse glfFundamentoLegalModel.ListaUnidadeGestora.Count = 0 Then

                    chkUtilizaOutrasUnidades.Value = 0

                End If

            End If

            supVoltaCampo(chkUtilizaOutrasUnidades)

            ' When a unit was not found, the whole attempt repeats, with focus back on the
            ' checkbox.
            If ugNaoEncontrada Then

                subClickUtilizaOutrasUnidades()

            End If

        End If

    End Sub

    Private Sub ChkUtilizaOutrasUnidades_Click() Handles chkUtilizaOutrasUnidades.Click

        If chkUtilizaOutrasUnidades.Value = 1 Then

            ' Clicks raised while subPreencheCamposTela fills the screen are ignored, so loading a
            ' record does not start the unit load.
            If Not glfPreenchendoCamposTela Then

                subClickUtilizaOutrasUnidades()

            End If

        End If

    End Sub

    Private Sub mskcdEmenta_ButtonClick() Handles mskCdEmenta.ButtonClick

        ' The hourglass covers the modal ementa picker. The picker is filtered by UF, exercise,
        ' movement date and SICOM use.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glfEmentaModel = glfEmentaServico.ObterModalEmenta(glbUFPrefeitura, glbExercicio, VariaveisGlobais.glbDtMovimento,
                                                            glbUsaSICOM, glbDataBasePAODBC)

        If Not glfEmentaModel Is Nothing Then

            ' Uses the same substring order as CdEmenta_Leave, so picking an ementa and typing its
            ' code select the same credit type.
            If glfEmentaModel.Descricao.Contains("Suplementar") Then
                cboTipoCredito.SelectedIndex = 0
            ElseIf glfEmentaModel.Descricao.Contains("Especial") Then
                cboTipoCredito.SelectedIndex = 1
            ElseIf glfEmentaModel.Descricao.Contains("Extraordinário") Then
                cboTipoCredito.SelectedIndex = 2
            Else
                cboTipoCredito.SelectedIndex = 0
            End If

            mskCdEmenta.Text = glfEmentaModel.CdEmenta
            mskCdEmenta.Description = glfEmentaModel.Descricao
            supProximoCampo(Me)

        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        Dim mstrCondicao As String

        ' With permission 9999 the picker starts from every unit below 8000, and otherwise from
        ' the permitted unit only. A CentralizadoraMadrid base adds idFormaContabilizacao = 1.
        If glbPermissaoUG = 9999 Then
            mstrCondicao = " cdUnidadeGestora < 8000 "
        Else
            mstrCondicao = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        If glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.CentralizadoraMadrid Then
            mstrCondicao &= " AND idFormaContabilizacao = 1 "
        Else
            ' With any other accounting form the whole condition becomes the creation unit alone.
            ' For example, permission 9999 in a Descentralizada base lists only glbCdUgCriacao.
            mstrCondicao = " cdUnidadeGestora = " & glbCdUgCriacao & " "
        End If

        glfUnidadeGestoraModel = glfUnidadeGestoraservico.ObterModalUG(mstrCondicao, glbDatabaseMvtoODBC)

        If Not glfUnidadeGestoraModel Is Nothing Then

            mskcdUG.Text = glfUnidadeGestoraModel.CdUnidadeGestora
            supProximoCampo(Me)

        End If

    End Sub

    Private Sub mskdtFundamentoLegal_ButtonClick() Handles mskdtFundamentoLegal.ButtonClick
        ' When the calendar returns False, focus goes back to the creation date.
        If Not fugMostraTelaCalendario(Me, mskdtFundamentoLegal) Then
            supVoltaCampo(mskdtFundamentoLegal)
            Exit Sub
        End If

    End Sub

    Private Sub mskdtPublicacaoFundamentoLegal_ButtonClick() Handles mskdtPublicacaoFundamentoLegal.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtPublicacaoFundamentoLegal) Then
            supVoltaCampo(mskdtPublicacaoFundamentoLegal)
            Exit Sub
        End If

    End Sub

    Private Sub msknrFundamentoLegal_ButtonClick() Handles msknrFundamentoLegal.ButtonClick

        Dim sSQL As String

        ' The lookup covers only records of units below 8000 that share this base's accounting
        ' form, read from the exercise-specific UnidadeGestora table.
        sSQL = "FL.CD_UNIDADE_GESTORA IN (SELECT CDUNIDADEGESTORA "
        sSQL = sSQL & "                          FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora"
        sSQL = sSQL & "                         WHERE idFormaContabilizacao = " & glbParametroDTO.idFormaContabilizacao
        sSQL = sSQL & "                           AND cdUnidadeGestora < 8000)"

        If Trim(msknrFundamentoLegal.Text).Length > 0 Then
            ' Typed text becomes a prefix match. For example, "12" is turned into "12%", which
            ' matches "12" and "123/2024".
            sSQL = sSQL & " AND FL.NR_FUNDAMENTO_LEGAL LIKE " & funSQLAjustaString_SQLSemConversao(msknrFundamentoLegal.Text & "%")
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The flag is True only after the lookup returns a record. A cancelled lookup leaves it
        ' False.
        glfBotaoConsultaFundamento = False
        glfFundamentoLegalModel = glfFundamentoServico.ConsultaFundamentoLegal(sSQL, 9999, 0, glbDataBasePAODBC)

        If Not glfFundamentoLegalModel Is Nothing Then

            glfBotaoConsultaFundamento = True

            ' All four key fields are filled from the chosen record, including the type combo
            ' positioned by its Tipo value.
            msknrFundamentoLegal.Text = glfFundamentoLegalModel.NrFundamentoLegal

            sugPosicionaCombo(cboIdFundamentoLegal, glfFundamentoLegalModel.Tipo)

            mskCdEmenta.Text = glfFundamentoLegalModel.Ementa.CdEmenta
            mskdtFundamentoLegal.Text = glfFundamentoLegalModel.DtCriacao

            ' Focus moves past the filled key fields three times, plus a fourth time when
            ' funDesabilitaCampoEmenta returns False.
            supProximoCampo(Me)
            supProximoCampo(Me)
            supProximoCampo(Me)

            If Not funDesabilitaCampoEmenta() Then

                supProximoCampo(Me)

            End If

        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
