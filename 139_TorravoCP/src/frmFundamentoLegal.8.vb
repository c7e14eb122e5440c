' Code-behind logic for a legal-basis registration form: it loads attached-file rows into a grid,
' shows or hides fields according to the selected legal-basis type, fills the law-type combo and
' validates the screen before saving. The form's glf fields (current model, ementa model,
' services, grids) and the global glb settings are shared state, and glbUFPrefeitura switches
' state-specific rules for SP, PR and SC. funValidaCamposTela runs the checks in a fixed order and
' returns False at the first failure. Helpers it calls, such as funValidaTipoLei and
' funValidaDataTermino, show their own message and move focus before returning False.
' funValidaLeiAutorizativa picks one of two management-unit compatibility checks, depending on
' whether the type takes an authorizing law.
Imports VBLibrary
Imports VBLibrary.ClasseDeclaracoes
Imports VBLibrary.ModuloDeclaracoes
Imports SULibrary

Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Appends one grid record per file view model and fills five columns from it. Existing rows
    ''' are not cleared, so a second call adds rows after those already present. A Nothing list
    ''' leaves the grid untouched.
    ''' </summary>
    Private Sub PreencherDadosArquivo(ByVal parTextoJuridicoArquivoModel As List(Of GARMETIX.Financeira.PL.Aplicacao.TextoJuridicoArquivoViewModel))


        If parTextoJuridicoArquivoModel IsNot Nothing Then

            For Each arquivo As GARMETIX.Financeira.PL.Aplicacao.TextoJuridicoArquivoViewModel In parTextoJuridicoArquivoModel
                ' Insert starts a new record, and the following FieldByName assignments fill that
                ' record before the loop reaches the next file.
                glfGridArquivo.Dados.Insert()
                glfGridArquivo.Dados.FieldByName("id").AsInteger = arquivo.Id
                glfGridArquivo.Dados.FieldByName("idTextoJuridico").AsInteger = arquivo.idTextoJuridico
                glfGridArquivo.Dados.FieldByName("nmArquivo").AsString = arquivo.Nome
                glfGridArquivo.Dados.FieldByName("tpNatureza").AsInteger = arquivo.Natureza
                glfGridArquivo.Dados.FieldByName("idArquivoAnexado").AsInteger = arquivo.idArquivoAnexado

            Next

            ' After loading, the cursor goes back to the first record and Atualiza redraws the
            ' grid. For an empty list this still runs, with no rows added.
            glfGridArquivo.Dados.MoveFirst()
            glfGridArquivo.Atualiza()

        End If

    End Sub

    ''' <summary>
    ''' Returns True when the current legal-basis type combo value is one of the nine codes listed.
    ''' fugRetornaValorCombo is called again for each comparison, so the result depends only on the
    ''' combo's selection at call time. Example: a selected value of 14 gives True and 13 gives
    ''' False.
    ''' </summary>
    Private Function funDesabilitaCampoEmenta() As Boolean

        If (fugRetornaValorCombo(cboIdFundamentoLegal) = 11) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 5) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 12) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 14) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 15) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 16) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 17) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 18) OrElse
            (fugRetornaValorCombo(cboIdFundamentoLegal) = 19) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Toggles the ementa, fundamento data frame, credit type and value controls together, based on
    ''' funDesabilitaCampoEmenta. In the hide branch the Grava button is enabled. The show branch
    ''' does not touch that button, so it keeps whatever state it had before.
    ''' </summary>
    Private Sub FormataOutrosDadosFundamentoLegal()

        If funDesabilitaCampoEmenta() Then
            mskCdEmenta.Enabled = False
            mskCdEmenta.Visible = False
            fraDadosFundamento.Visible = False
            cboTipoCredito.Visible = False
            Label2.Visible = False
            txtVlFundamento.Visible = False
            sbbButtonBar.ButtonEnabled("Grava") = True
        Else
            mskCdEmenta.Enabled = True
            mskCdEmenta.Visible = True
            fraDadosFundamento.Visible = True
            cboTipoCredito.Visible = True
            Label2.Visible = True
            txtVlFundamento.Visible = True
        End If

        ' Even when the ementa field is shown, it is disabled if its numeric value is zero while
        ' glfBotaoConsultaFundamento is True. Val of empty text is 0, so a blank code counts here.
        If Val(mskCdEmenta.Text) = 0 AndAlso glfBotaoConsultaFundamento = True Then
            mskCdEmenta.Enabled = False
        End If

        'Définição de Lei Autorizativa, se necessário.
        fraDadosLeiAutorizativa.Enabled = funValidaTipoFundamentoParaLeiAutorizativa(fugRetornaValorCombo(cboIdFundamentoLegal))

        ' Focus must be set after all the enable decisions above. It lands on the creation date
        ' when the ementa field ended up disabled, otherwise on the ementa field.
        If Not mskCdEmenta.Enabled Then
            supVoltaCampo(mskdtFundamentoLegal)
        Else
            supVoltaCampo(mskCdEmenta)
        End If
    End Sub

    ''' <summary>
    ''' Fills cboTipoLei only when the state is PR. First comes a blank entry with value 0, then LDO
    ''' and LOA, using the enum descriptions as text and the enum values as item values. For other
    ''' states the combo is left as it was. The 0 entry is the value funValidaCodigoExclusao treats
    ''' as no law type.
    ''' </summary>
    Private Sub SelecionaParametrosOrcamentarios(ByVal parUFPrefeitura As String, ByVal parExercicio As Integer)

        If parUFPrefeitura = "PR" Then
            'Preenche o combo do tipo de Lei
            sugInsereRegistroCombo(cboTipoLei, "", 0)
            sugInsereRegistroCombo(cboTipoLei, GARMETIX.Financeira.Dominio.Core.EnumHelper.GetEnumDescription(GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LDO), GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LDO)
            sugInsereRegistroCombo(cboTipoLei, GARMETIX.Financeira.Dominio.Core.EnumHelper.GetEnumDescription(GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LOA), GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LOA)

        End If

    End Sub

    ''' <summary>
    ''' True only when the accounting form parameter is UnidadeGestora and the service reports a
    ''' management-unit list for the creation UG code. And evaluates both operands, so the service
    ''' is queried even when the first comparison is False.
    ''' </summary>
    Private Function funPodeRelacionarUgs() As Boolean
        '*** Efetua a validação das Unidades Gestoras e sua compatibilidade com o Fundo ou Unidade Gestora executora OCTP.
        Return (glbParametroDTO.idFormaContabilizacao = GARMETIX.Financeira.Dominio.enuTipoBaseDados.UnidadeGestora And glfUnidadeGestoraservico.ExisteListaUg(Val(glbCdUgCriacao), glbDatabaseMvtoODBC))

    End Function

    ''' <summary>
    ''' Character rules apply only to new records; for edits the function returns True. SP accepts
    ''' letters and digits, PR accepts digits only, and other states get no character check. Each
    ''' character is upper-cased before the lookup, so lowercase letters pass in SP. Example: "12a"
    ''' passes in SP but fails in PR at position 3, and parMensagem is set only on failure.
    ''' </summary>
    Private Function funValidaNumeroFundamento(ByVal parCadastroNovo As Boolean, ByVal parNumeroFundamento As String, ByRef parMensagem As String) As Boolean
        Dim iPosicao As Short
        Dim sCaracter As String

        If parCadastroNovo = True Then

            'Validação para São Paulo
            If glbUFPrefeitura = "SP" Then

                For iPosicao = 1 To Len6(parNumeroFundamento)
                    sCaracter = UCase(Mid(parNumeroFundamento, iPosicao, 1))
                    If InStr("ABCDEFGHIJKLMNOPQRSTUVXWYZ0123456789", sCaracter) = 0 Then
                        parMensagem = "O número do fundamento legal somente pode conter letras (a até z ou A até Z) ou números (0 até 9)."
                        Return False
                    End If
                Next

            ElseIf glbUFPrefeitura = "PR" Then

                For iPosicao = 1 To Len6(parNumeroFundamento)
                    sCaracter = UCase(Mid(parNumeroFundamento, iPosicao, 1))
                    If InStr("0123456789", sCaracter) = 0 Then
                        parMensagem = "O número do fundamento legal somente pode conter números (0 até 9)."
                        Return False
                    End If
                Next

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Checks that every UG of this legal basis (its main UG plus its list) appears among the UGs
    ''' of the authorizing law it points to. A missing or zero IdLeiAutorizativa means there is
    ''' nothing to compare, so the function returns True. Example: basis UGs {1, 3} against law UGs
    ''' {1, 2} leaves {3}, giving the singular message with "0003".
    ''' </summary>
    Private Function funValidaUG_LeiAutorizativaFundamento(ByVal parFundamentoLegalViewModel As GARMETIX.Financeira.PL.Aplicacao.FundamentoLegalViewModel, ByRef parMensagem As String) As Boolean
        'Tarefa CO278

        If parFundamentoLegalViewModel.IdLeiAutorizativa Is Nothing OrElse parFundamentoLegalViewModel.IdLeiAutorizativa = 0 Then
            Return True
        End If

        Dim listaUgsFundamentoLegal As List(Of Int16)
        Dim listaUgsLeiAutorizativa As List(Of Int16)
        Dim listaUgsIncompativeisInformadas As List(Of Int16)
        Dim listaDescricaoUgsIncompativeis As String

        listaUgsFundamentoLegal = New List(Of Int16)()
        listaUgsLeiAutorizativa = New List(Of Int16)()
        listaUgsIncompativeisInformadas = New List(Of Int16)()
        listaDescricaoUgsIncompativeis = ""

        ' Loads the referenced law from the PA database. Its own CdUnidadeGestora plus its
        ' ListaUnidadeGestora form the allowed set built below.
        Dim fundamentoLegalLeiAutorizativa = glfFundamentoServico.Obter(parFundamentoLegalViewModel.IdLeiAutorizativa.Value, glbDataBasePAODBC)

        listaUgsFundamentoLegal.Add(parFundamentoLegalViewModel.CdUnidadeGestora)
        For Each item In parFundamentoLegalViewModel.ListaUnidadeGestora
            listaUgsFundamentoLegal.Add(item.CdUnidadeGestora)
        Next

        listaUgsLeiAutorizativa.Add(fundamentoLegalLeiAutorizativa.CdUnidadeGestora)
        For Each item In fundamentoLegalLeiAutorizativa.ListaUnidadeGestora
            listaUgsLeiAutorizativa.Add(item.CdUnidadeGestora)
        Next

        ' Membership is tested with Contains, so a UG repeated in the basis list is reported as
        ' many times as it appears.
        For Each item In listaUgsFundamentoLegal
            If Not listaUgsLeiAutorizativa.Contains(item) Then
                listaUgsIncompativeisInformadas.Add(item)
            End If
        Next

        If listaUgsIncompativeisInformadas.Count > 0 Then
            For Each item In listaUgsIncompativeisInformadas
                If listaDescricaoUgsIncompativeis.Length > 0 Then
                    listaDescricaoUgsIncompativeis += ", "
                End If
                ' Codes are zero-padded to four digits and joined with ", " separators, which are
                ' added only after the first code.
                listaDescricaoUgsIncompativeis += Format6(item, "0000", 0, 0)
            Next

            ' The message wording switches between singular and plural by count, and the shared
            ' ending about the authorizing law's units is appended afterwards.
            If listaUgsIncompativeisInformadas.Count > 1 Then
                parMensagem = "As unidades gestoras (" & listaDescricaoUgsIncompativeis & ") do fundamento legal não são compatíveis"
            Else
                parMensagem = "A unidade gestora (" & listaDescricaoUgsIncompativeis & ") do fundamento legal não é compatível"
            End If
            parMensagem += " com a(s) unidade(s) gestora(s) da lei autorizativa."

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks the opposite direction: when this basis is already used as the authorizing law of
    ''' other legal bases, all UGs of each of those bases must be within this basis's UGs. Without
    ''' such an association it returns True. It stops at the first offending UG and names that
    ''' basis's number, creation date and UG.
    ''' </summary>
    Private Function funValidaUG_Fundamento(ByVal parFundamentoLegalViewModel As GARMETIX.Financeira.PL.Aplicacao.FundamentoLegalViewModel, ByRef parMensagem As String) As Boolean
        'Tarefa CO278

        Dim listaUgs As List(Of Int16)
        Dim listaUgsLeis As List(Of Int16)

        If Not glfFundamentoServico.JaExisteAssociacaoLeiAutorizativa(parFundamentoLegalViewModel.Id, glbDataBasePAODBC) Then
            Return True
        End If

        listaUgs = New List(Of Int16)()
        listaUgsLeis = New List(Of Int16)()
        ' Fetches the legal bases that reference this one as their authorizing law, using this
        ' record's Id.
        Dim leiDosFundamentoLegal = glfFundamentoServico.ObterListaFundamentoLegalAssociadoALeiAutorizativa(parFundamentoLegalViewModel.Id, glbDataBasePAODBC)

        listaUgs.Add(parFundamentoLegalViewModel.CdUnidadeGestora)
        If parFundamentoLegalViewModel.ListaUnidadeGestora IsNot Nothing Then
            For Each item In parFundamentoLegalViewModel.ListaUnidadeGestora
                listaUgs.Add(item.CdUnidadeGestora)
            Next
        End If


        For Each lei In leiDosFundamentoLegal

            ' The list is reused across bases and cleared on each pass, so UGs from a previous
            ' basis do not leak into the next comparison.
            listaUgsLeis.Clear()
            listaUgsLeis.Add(lei.CdUnidadeGestora)
            If lei.ListaUnidadeGestora IsNot Nothing Then
                For Each item In lei.ListaUnidadeGestora
                    listaUgsLeis.Add(item.CdUnidadeGestora)
                Next
            End If


            For Each ugLei In listaUgsLeis
                If (Not listaUgs.Contains(ugLei)) Then
                    parMensagem = "As unidades gestoras vinculadas a lei autorizativa não são compatíveis com "
                    parMensagem += "o fundamento legal " & lei.NrFundamentoLegal & " de " & Format6(lei.DtCriacao, "dd/mm/yyyy", 0, 0)
                    parMensagem += " (UG " & Format(ugLei, "0000") & ")."
                    Return False
                End If
            Next
        Next


        Return True
    End Function

    ''' <summary>
    ''' Dispatches on type. If the type accepts an authorizing law, this basis is checked against
    ''' its own law; otherwise, bases that point to this one are checked against it. A call runs
    ''' only one of the two directions.
    ''' </summary>
    Private Function funValidaLeiAutorizativa(fundamentoLegalViewModel As GARMETIX.Financeira.PL.Aplicacao.FundamentoLegalViewModel, ByRef parMensagem As String) As Boolean

        If funValidaTipoFundamentoParaLeiAutorizativa(fundamentoLegalViewModel.Tipo) Then
            Return funValidaUG_LeiAutorizativaFundamento(fundamentoLegalViewModel, parMensagem)
        Else
            Return funValidaUG_Fundamento(fundamentoLegalViewModel, parMensagem)
        End If

    End Function

    ''' <summary>
    ''' An empty end date passes. Otherwise a start date is required, and an end earlier than the
    ''' start is rejected. For an existing record whose start date is disabled and whose end date
    ''' was changed, the end may not precede the latest movement date.
    ''' </summary>
    Private Function funValidaDataTermino() As Boolean
        '** Verifica se a data de término da vigência informada após a data de inicio da vigência.

        If mskdtTerminoVigencia.Text = "" Then Return True

        If Not supCampoPreenchido(mskdtInicioVigencia) Then Return False
        If CDate(mskdtTerminoVigencia.Text) < CDate(mskdtInicioVigencia.Text) Then
            supSMsgBox(
                          "A data de término da vigência deve ser maior do que a data de início.",
                          vbInformation + vbOKOnly)
            supVoltaCampo(mskdtTerminoVigencia)
            Return False
        End If

        If glfFundamentoLegalModel IsNot Nothing Then
            If Not mskdtInicioVigencia.Enabled Then

                ' The movement lookup runs only when the typed end date differs from the stored
                ' one, so an unchanged end date is not rechecked against movements.
                If CDate(mskdtTerminoVigencia.Text) <> glfFundamentoLegalModel.DtTerminoVigencia Then
                    Dim DataInformadaMovimento As Date = glfMovimentoServico.ObterMaiorDataMovimentoFundamentoLegal(glfFundamentoLegalModel.Id, glbDatabaseMvtoODBC)

                    ' Both conditions must hold: the latest movement falls after the typed end
                    ' date, and it is later than the date literal in the comparison.
                    If DataInformadaMovimento > CDate(mskdtTerminoVigencia.Text) AndAlso DataInformadaMovimento > #12/30/1899# Then
                        supSMsgBox(
                                      "A data de término da vigência informada para o fundamento legal não pode ser menor do que a data do último movimento." & vbCrLf & vbCrLf &
                                      "Data movimento: " & Format6(DataInformadaMovimento, "dd/mm/yyyy", 0, 0),
                                      vbInformation + vbOKOnly)
                        supVoltaCampo(mskdtTerminoVigencia)
                        Return False
                    End If
                End If

            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Mandatory-field and consistency checks in a fixed order; the first failure returns False.
    ''' The order matters: the creation date is validated by supValidaData before DateValue and
    ''' DateDiff use its text further down.
    ''' </summary>
    Private Function funValidaCamposTela() As Boolean
        '*** Validação dos dados obrigatórios

        Dim vDataInformada As Date
        Dim vMensagemValidacao As String

        If Not supCampoPreenchido(msknrFundamentoLegal) Then Return False

        ' For a new record in PR, the number must also be numeric.
        If glbUFPrefeitura = "PR" AndAlso glfFundamentoLegalModel Is Nothing Then
            If Not supNumericoPreenchido(msknrFundamentoLegal, False) Then Return False
        End If

        If Not supCampoPreenchido(mskDescricao) Then Return False
        If Not supCampoPreenchido(mskdtFundamentoLegal) Then Return False
        If Not supValidaData(mskdtFundamentoLegal, vDataInformada) Then
            supVoltaCampo(mskdtFundamentoLegal)
            Return False
        End If
        If Not funValidaValorFundamento() Then Return False
        ' Sc e Pr não é obrigatório
        If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then
            ' Publication date is required for every type except code 11.
            If Not supCampoPreenchido(mskdtPublicacaoFundamentoLegal) Then Return False
        End If

        ' Start of validity must be filled before the DateValue comparison with the creation date
        ' just below.
        If Not supCampoPreenchido(mskdtInicioVigencia) Then Return False

        ' inicio vigência não pode ser menor que data do fundamento
        If DateValue(mskdtInicioVigencia.Text) < DateValue(mskdtFundamentoLegal.Text) Then
            MsgBox("Data de início da vigência não pode ser inferior a data de criação.", MsgBoxStyle.Exclamation, "Mensagem")
            supVoltaCampo(mskdtInicioVigencia)
            Return False
        End If

        If Not supCampoPreenchido(cboTipoCredito) Then Return False

        'Tarefa CO278
        If funValidaTipoFundamentoParaLeiAutorizativa(fugRetornaValorCombo(cboIdFundamentoLegal)) AndAlso glfFundamentoLegalCamposPadrao.NumeroFundamentoObrigatorio AndAlso FunHabilitarFrameLeiAutorizativa(glbUFPrefeitura, Val(mskCdEmenta.Text)) Then
            ' Runs when the type accepts an authorizing law, the number is mandatory and the law
            ' frame applies for this state and ementa. The law number is then required, and the
            ' law date may not come after the basis creation date. Example: law on the 10th and
            ' basis on the 5th gives a DateDiff of -5, which is rejected.
            If Not supCampoPreenchido(txtnrLei) Then Return False
            If IsDate(mskdtFundamentoLegal.Text) AndAlso IsDate(mskdtLei2.Text) Then
                If DateDiff("d", mskdtLei2.Text, mskdtFundamentoLegal.Text) < 0 Then
                    supSMsgBox("Data de criação da lei não poderá ser superior a data de criação do fundamento legal!", vbInformation + vbOKOnly)
                    supVoltaCampo(mskdtFundamentoLegal)
                    Return False
                End If
            End If
        End If

        ' data de pub < data de criação do fundamento
        If IsDate(mskdtPublicacaoFundamentoLegal.Text) Then
            ' DateDiff from creation to publication is negative when publication comes first.
            ' Example: creation on the 8th and publication on the 6th gives -2, which is rejected.
            If DateDiff("d", mskdtFundamentoLegal.Text, mskdtPublicacaoFundamentoLegal.Text) < 0 Then
                supSMsgBox("Data de publicação do fundamento legal não poderá ser anterior a data de criação do fundamento legal!", vbInformation + vbOKOnly)
                supVoltaCampo(mskdtPublicacaoFundamentoLegal)
                Return False
            End If
        End If


        ' When the ementa field is enabled it is mandatory, except for types 11 and 5.
        If mskCdEmenta.Enabled Then
            If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 AndAlso fugRetornaValorCombo(cboIdFundamentoLegal) <> 5 Then
                If Not supCampoPreenchido(mskCdEmenta) Then Return False
            End If
        End If

        ' The ementa model is fetched only if not already loaded, and this step runs even when the
        ' ementa field is disabled. A blank code is looked up as 0 through Val, and a failed
        ' lookup stops validation with focus on the code.
        If glfEmentaModel Is Nothing Then
            glfEmentaModel = glfEmentaServico.ObterPorCodigo(Val(mskCdEmenta.Text), glbDataBasePAODBC)
            If glfEmentaModel Is Nothing Then
                supSMsgBox("Ementa não encontrada.", vbInformation + vbOKOnly)
                subVoltaCampo(mskCdEmenta)
                Return False
            End If
        End If

        'Tarefa CO278
        If Not funValidaTipoLei() Then
            Return False
        End If

        ' This check's helper returns only a flag, so the message is shown here, with focus moved
        ' to the law number.
        If Not funValidaTipoLei_Ementa_DecretoReaberturaCredEspecSuperavitFinanceiro() Then
            supSMsgBox("Fundamento legal deve ser igual a Lei de Aprovação Do Orçamento ou a Lei de Diretrizes Orçamentárias, informado na Aprovação do Orçamento Geral.", vbInformation + vbOKOnly)
            subVoltaCampo(txtnrLei)
            Return False
        End If

        'Tarefa CT11411
        If glbUFPrefeitura = "SC" Then
            ' SC-only block: nature of the legal text is required, the publicity grid must
            ' validate, and legislative dates must be consistent.
            If Not supCampoPreenchido(cboNaturezaTextoJuridico) Then Return False

            If Not funValidaTextoJuridicoPublicidade(vMensagemValidacao) Then
                supSMsgBox(vMensagemValidacao, vbExclamation + vbOKOnly)
                TabFundamentoLegal.Tab = 1
                subVoltaCampo(trgPublicidade)
                Return False
            End If

            If Not String.IsNullOrEmpty(mskdtDevolucaoLegislativo) Then
                If Not supCampoPreenchido(mskdtEnvioLegislativo) Then Return False
                If Not supCampoPreenchido(txtnrProtocoloLegislativo) Then Return False
                If Format6(mskdtEnvioLegislativo, "yyyy/mm/dd", 0, 0) > Format6(mskdtDevolucaoLegislativo, "yyyy/mm/dd", 0, 0) Then
                    supSMsgBox("Data da Devolução não pode ser menor que Data do Envio ao Legislativo.", vbInformation + vbOKOnly)
                    supVoltaCampo(mskdtDevolucaoLegislativo)
                    Return False
                End If
            End If

            ' From the cutoff date in the condition onward, based on the start of validity, types
            ' 1 and 5 need a nature, at least one publicity row and at least one file row.
            If CDate(Format6(mskdtInicioVigencia, "yyyy/mm/dd", 0, 0)) >= Convert.ToDateTime("2022/01/01") Then

                If fugRetornaValorCombo(cboIdFundamentoLegal) = 1 OrElse
                   fugRetornaValorCombo(cboIdFundamentoLegal) = 5 Then
                    'Campos obrigatórios para Decreto de Autorização de Empenho e Lei Orçamentária Anual a partir do exercício de 2022

                    If Not supCampoPreenchido(cboNaturezaTextoJuridico) Then Return False

                    If (trgPublicidade.Rows <= 0) Then
                        supSMsgBox("Contéudo Obrigatório para este tipo de fundamento legal", vbInformation)
                        ' Switches to the second tab so the empty grid is visible before focus
                        ' moves to it.
                        TabFundamentoLegal.SelectedIndex = 1
                        subVoltaCampo(trgPublicidade)
                        Return False
                    End If

                    If (trgArquivo.Rows <= 0) Then
                        supSMsgBox("Contéudo Obrigatório para este tipo de fundamento legal", vbInformation)
                        TabFundamentoLegal.SelectedIndex = 1
                        subVoltaCampo(trgArquivo)
                        Return False
                    End If

                    ' When the original-text flag is checked, the legislative send date, protocol
                    ' number and return date all become required.
                    If chkIndicadorTextoOriginal.Checked Then
                        If Not supCampoPreenchido(mskdtEnvioLegislativo) Then Return False
                        If Not supCampoPreenchido(txtnrProtocoloLegislativo) Then Return False
                        If Not supCampoPreenchido(mskdtDevolucaoLegislativo) Then Return False
                    End If

                End If

            End If

        End If

        ' Final checks run in this order: contract, exclusion code, creation date, then end of
        ' validity.
        If Not ValidaContrato() Then Return False

        If Not funValidaCodigoExclusao() Then Return False

        If Not funValidaDataCriacao() Then Return False


        If Not funValidaDataTermino() Then Return False

        Return True

    End Function

    ''' <summary>
    ''' In PR, when the ementa code is between 1 and 6 and a law type other than blank (0) is
    ''' selected, the exclusion code must be filled. Example: ementa "4" with LOA and an empty code
    ''' returns False; ementa "7" returns True without looking at the code.
    ''' </summary>
    Private Function funValidaCodigoExclusao() As Boolean

        If glbUFPrefeitura = "PR" AndAlso Val(mskCdEmenta.Text) >= 1 AndAlso Val(mskCdEmenta.Text) <= 6 AndAlso fugRetornaValorCombo(cboTipoLei) <> 0 AndAlso Not supCampoPreenchido(mskcdCodigoExclusao) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' In PR, for ementa codes 1–6 and types 1, 2, 3 or 11, the law type must match the budget
    ''' parameters. If the selected basis is the budget-approval basis, LOA is required; if it is
    ''' the LDO basis, LDO is required; otherwise NENHUM is required. Other cases pass.
    ''' </summary>
    Private Function funValidaTipoLei() As Boolean

        'Tarefa CO278
        If glbUFPrefeitura = "PR" AndAlso Val(mskCdEmenta.Text) >= 1 AndAlso Val(mskCdEmenta.Text) <= 6 AndAlso
           (fugRetornaValorCombo(cboIdFundamentoLegal) = 1 OrElse
            fugRetornaValorCombo(cboIdFundamentoLegal) = 2 OrElse
            fugRetornaValorCombo(cboIdFundamentoLegal) = 3 OrElse
            fugRetornaValorCombo(cboIdFundamentoLegal) = 11) Then

            ' The budget parameters are read from the movement database on each call that reaches
            ' this branch.
            Dim proParametrosOrcamentoServico As New GARMETIX.Financeira.Aplicacao.ParametrosOrcamentoServico(False)
            Dim proParametrosOrcamentoViewModel = proParametrosOrcamentoServico.Obter(glbDatabaseMvtoODBC)

            ' The approval basis is compared first, so if both parameters hold the same Id, LOA is
            ' the type required.
            If proParametrosOrcamentoViewModel.ID_FUNDAMENTO_APROVACAO_ORCAMENTO = glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel.Id Then
                If Not fugRetornaValorCombo(cboTipoLei) = GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LOA Then
                    supSMsgBox("Obrigatório selecionar tipo de lei LOA para este código de ementa!", vbExclamation + vbOKOnly)
                    ' On a mismatch the combo is set to the expected value before focusing it, so
                    ' the next validation of the same record passes this check.
                    sugPosicionaCombo(cboTipoLei, GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LOA)
                    supVoltaCampo(cboTipoLei)
                    Return False
                End If
            ElseIf proParametrosOrcamentoViewModel.ID_FUNDAMENTO_LDO = glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel.Id Then
                If Not fugRetornaValorCombo(cboTipoLei) = GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LDO Then
                    supSMsgBox("Obrigatório selecionar tipo de lei LDO para este código de ementa!", vbExclamation + vbOKOnly)
                    sugPosicionaCombo(cboTipoLei, GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.LDO)
                    supVoltaCampo(cboTipoLei)
                    Return False
                End If
            Else
                If Not fugRetornaValorCombo(cboTipoLei) = GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.NENHUM Then
                    supSMsgBox("Obrigatório selecionar tipo de lei (BRANCO), em virtude da data da lei e número informados diferirem da data e número da LDO e da LOA!", vbExclamation + vbOKOnly)
                    sugPosicionaCombo(cboTipoLei, GARMETIX.Financeira.PL.Dominio.TipoLeiEnum.NENHUM)
                    supVoltaCampo(cboTipoLei)
                    Return False
                End If
            End If

        End If

        Return True

    End Function


End Class
