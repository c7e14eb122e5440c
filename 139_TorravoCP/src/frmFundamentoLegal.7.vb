' Moves data in both directions between this form's controls and the view models for a legal basis
' record, its legal text, the publicity and attached-file grids, and the legislative budget data.
' The Preencher…ComDadosTela functions read controls and grid datasets into new models. The
' PreencherDados… subs write a loaded model back into the controls. Form fields carry state
' between them: glfFundamentoLegalModel holds the loaded record, glfEmentaModel the chosen ementa,
' and glfListaUnidadeGestora the units confirmed in the relationship dialog.
' glfFundamentoLegalCamposPadrao is created in subAssociaObjetos, so that sub must run before any
' method that reads it.
Imports SULibrary.modSULIB
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Builds a new model from the screen. Id stays 0 when no record is loaded. The creation date
    ''' field must hold a valid date, because DateValue throws on empty or invalid text. The
    ''' optional dates are set only when their fields are not blank, so blank fields leave them at
    ''' the model's default.
    ''' </summary>
    Private Function PreencherModelComDadosTela() As FundamentoLegalViewModel

        Dim fundamentoLegalModel As New FundamentoLegalViewModel
        fundamentoLegalModel.Id = If(glfFundamentoLegalModel Is Nothing, 0, glfFundamentoLegalModel.Id)
        ' Val returns 0 for blank or non-numeric text, so an empty unit field gives unit code 0.
        fundamentoLegalModel.CdUnidadeGestora = Val(mskcdUG.Text)

        fundamentoLegalModel.NrFundamentoLegal = supDuplicaAspas(Me.msknrFundamentoLegal.Text)

        fundamentoLegalModel.Tipo = fugRetornaValorCombo(Me.cboIdFundamentoLegal)

        ' Under Audesp, a description shorter than 5 characters is padded with the creation date
        ' text. For example, "Lei" becomes "Lei - " followed by the date typed in
        ' mskdtFundamentoLegal.
        If (glbUsaAudesp AndAlso Me.mskDescricao.Text.Length < 5) Then
            fundamentoLegalModel.Descricao = Me.mskDescricao.Text & " - " & Me.mskdtFundamentoLegal.Text
        Else
            fundamentoLegalModel.Descricao = Me.mskDescricao.Text
        End If

        fundamentoLegalModel.Ementa = glfEmentaModel

        fundamentoLegalModel.DtCriacao = DateValue(Me.mskdtFundamentoLegal.Text)
        If Not String.IsNullOrEmpty(Me.mskdtPublicacaoFundamentoLegal.Text) AndAlso Not String.IsNullOrWhiteSpace(Me.mskdtPublicacaoFundamentoLegal.Text) Then
            fundamentoLegalModel.DtPublicacao = DateValue(Me.mskdtPublicacaoFundamentoLegal.Text)
        End If

        If Not String.IsNullOrEmpty(Me.mskdtInicioVigencia.Text) AndAlso Not String.IsNullOrWhiteSpace(Me.mskdtInicioVigencia.Text) Then
            fundamentoLegalModel.DtInicioVigencia = DateValue(Me.mskdtInicioVigencia.Text)
        End If
        If Not String.IsNullOrEmpty(Me.mskdtTerminoVigencia.Text) AndAlso Not String.IsNullOrWhiteSpace(Me.mskdtTerminoVigencia.Text) Then
            fundamentoLegalModel.DtTerminoVigencia = DateValue(Me.mskdtTerminoVigencia.Text)
        End If

        fundamentoLegalModel.NrDiarioOficial = Val(Me.mskNrDiarioOficial.Text)
        fundamentoLegalModel.NrNoLegislativo = Me.txtNrLegislativo.Text
        fundamentoLegalModel.UtilizaEmOutrasUG = Me.chkUtilizaOutrasUnidades.Checked 'Quando for marcado usa em outras unidades gestoras.
        fundamentoLegalModel.ListaUnidadeGestora = New List(Of UnidadeGestoraViewModel)
        ' The authorising law id is copied only when the helper has a selected basis with a
        ' positive Id; otherwise the model keeps its default.
        If (glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel IsNot Nothing) AndAlso (glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel.Id > 0) Then
            fundamentoLegalModel.IdLeiAutorizativa = glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel.Id
        End If

        ' The law type is read only when the exercise year is 2009 or later and the state is PR;
        ' every other case stores 0.
        fundamentoLegalModel.TipoLei = If(Val(glbExercicio) >= 2009 AndAlso glbUFPrefeitura = "PR", fugRetornaValorCombo(Me.cboTipoLei), 0)
        ' Type code 11 skips all credit fields. For any other type, Double.Parse throws when the
        ' value boxes are empty or not numbers in the current culture.
        If fugRetornaValorCombo(Me.cboIdFundamentoLegal) <> 11 Then
            fundamentoLegalModel.TipoCredito = fugRetornaValorCombo(Me.cboTipoCredito)
            fundamentoLegalModel.UtilizaLimCreditoLOA = Me.chkUtilizaLimiteCredito.Checked
            fundamentoLegalModel.VlPorEmenta = Double.Parse(Me.txtVlFundamento.Text)
            fundamentoLegalModel.VlCredito = Double.Parse(Me.txtVlCredito.Text)
        End If

        ' The list confirmed in the dialog wins over the loaded record's list. The flag is then
        ' recomputed, so a checked box with no units left is saved as False.
        If fundamentoLegalModel.UtilizaEmOutrasUG Then
            If glfListaUnidadeGestora IsNot Nothing Then 'quando já existe uma lista de unidades gestoras, este objeto estará preenchido com a lista de unidades gestoras para o fundamento informado 
                'aqui mete a qtd de Ugs cadastradas... lista do grid de unidades gestoras
                fundamentoLegalModel.ListaUnidadeGestora = glfListaUnidadeGestora
            ElseIf glfFundamentoLegalModel IsNot Nothing Then
                fundamentoLegalModel.ListaUnidadeGestora = glfFundamentoLegalModel.ListaUnidadeGestora
            End If
            fundamentoLegalModel.UtilizaEmOutrasUG = (fundamentoLegalModel.ListaUnidadeGestora IsNot Nothing AndAlso fundamentoLegalModel.ListaUnidadeGestora.Count > 0)
        End If
        If (glbUFPrefeitura = "PR") Then
            ' CInt(Val(...)) turns a blank exclusion code into 0.
            fundamentoLegalModel.CdControleExclusao = CInt(Val(Me.mskcdCodigoExclusao.Text))
        End If
        fundamentoLegalModel.cdUsuario = glbcdUsuarioAutentica

        fundamentoLegalModel.ANO_CONTRATO = Val(Me.mskDtAnoContrato.Text)
        fundamentoLegalModel.NUMERO_CONTRATO = Me.txtNrContrato

        ' Each built model starts with an empty validation result, so errors from an earlier save
        ' attempt are not carried over.
        fundamentoLegalModel.ValidationResult = New FluentValidation.Results.ValidationResult
        Return fundamentoLegalModel

    End Function

    ''' <summary>
    ''' Each id falls back to 0 when its source model is Nothing. The two check boxes are stored as
    ''' "S" or "N".
    ''' </summary>
    Private Function PreencherTextoJuridicoModelComDadosTela(parTextojuridicoModel As TextoJuridicoViewModel, parFundamentoLegalModel As FundamentoLegalViewModel) As TextoJuridicoViewModel

        Dim textoJuridicoModel As New TextoJuridicoViewModel

        textoJuridicoModel.id = If(parTextojuridicoModel Is Nothing, 0, parTextojuridicoModel.id)
        textoJuridicoModel.idFundamentoLegal = If(parFundamentoLegalModel Is Nothing, 0, parFundamentoLegalModel.Id)
        textoJuridicoModel.Natureza = fugRetornaValorCombo(Me.cboNaturezaTextoJuridico)
        textoJuridicoModel.IndicadorTextoOriginal = IIf(Me.chkIndicadorTextoOriginal.Checked, "S", "N")
        textoJuridicoModel.ControleInterno = IIf(Me.chkControleInterno.Checked, "S", "N")

        ' Maps the basis type code to the legal-text type: 1 gives PPA, 3 gives LDO, 5 gives LOA
        ' and 13 gives Contratual. Any other code, for example 11, falls to Despacho.
        Select Case fugRetornaValorCombo(Me.cboIdFundamentoLegal)

            Case 1
                textoJuridicoModel.Tipo = enumTextoJuridicoTipo.PPA

            Case 3
                textoJuridicoModel.Tipo = enumTextoJuridicoTipo.LDO

            Case 5
                textoJuridicoModel.Tipo = enumTextoJuridicoTipo.LOA

            Case 13
                textoJuridicoModel.Tipo = enumTextoJuridicoTipo.Contratual

            Case Else
                textoJuridicoModel.Tipo = enumTextoJuridicoTipo.Despacho

        End Select

        Return textoJuridicoModel

    End Function

    ''' <summary>
    ''' Walks the publicity dataset from its first row to EOF, leaving the cursor at the end. Only
    ''' rows with nrSequencial above 0 become models, so blank or unnumbered rows are dropped.
    ''' </summary>
    Private Function PreencherTextoJuridicoPublicidadeModelComDadosTela() As List(Of TextoJuridicoPublicidadeViewModel)

        Dim TextoJuridicoPublicidadeList As New List(Of TextoJuridicoPublicidadeViewModel)

        Me.glfGridPublicidade.Dados.MoveFirst()

        While Not Me.glfGridPublicidade.Dados.EOF

            If Me.glfGridPublicidade.Dados.FieldByName("nrSequencial").AsInteger > 0 Then

                Dim textoJuridicoPublicidadeModel As New TextoJuridicoPublicidadeViewModel

                textoJuridicoPublicidadeModel.Id = Me.glfGridPublicidade.Dados.FieldByName("id").AsInteger
                textoJuridicoPublicidadeModel.idTextoJuridico = Me.glfGridPublicidade.Dados.FieldByName("idTextoJuridico").AsInteger
                textoJuridicoPublicidadeModel.NumeroSequencial = Me.glfGridPublicidade.Dados.FieldByName("nrSequencial").AsInteger
                textoJuridicoPublicidadeModel.DataPublicacao = Me.glfGridPublicidade.Dados.FieldByName("dtPublicacao").AsDate
                textoJuridicoPublicidadeModel.TipoMeioComunicacao = Me.glfGridPublicidade.Dados.FieldByName("tpMeioComunicacao").AsInteger
                textoJuridicoPublicidadeModel.NomeVeiculoComunicacao = Me.glfGridPublicidade.Dados.FieldByName("nmVeiculoComunicacao").AsString
                textoJuridicoPublicidadeModel.Url = Me.glfGridPublicidade.Dados.FieldByName("Url").AsString
                TextoJuridicoPublicidadeList.Add(textoJuridicoPublicidadeModel)

            End If

            Me.glfGridPublicidade.Dados.MoveNext()

        End While

        Return TextoJuridicoPublicidadeList

    End Function

    ''' <summary>
    ''' Same walk over the file dataset. Rows whose file name is empty or only spaces are skipped,
    ''' and each other row becomes one model.
    ''' </summary>
    Private Function PreencherTextoJuridicoArquivoModelComDadosTela() As List(Of TextoJuridicoArquivoViewModel)

        Dim TextoJuridicoArquivoList As New List(Of TextoJuridicoArquivoViewModel)

        Me.glfGridArquivo.Dados.MoveFirst()

        While Not Me.glfGridArquivo.Dados.EOF

            If Trim(Me.glfGridArquivo.Dados.FieldByName("nmArquivo").AsString) <> "" Then

                Dim textoJuridicoArquivoModel As New TextoJuridicoArquivoViewModel

                textoJuridicoArquivoModel.Id = Me.glfGridArquivo.Dados.FieldByName("id").AsInteger
                textoJuridicoArquivoModel.idTextoJuridico = Me.glfGridArquivo.Dados.FieldByName("idTextoJuridico").AsInteger
                textoJuridicoArquivoModel.Nome = Me.glfGridArquivo.Dados.FieldByName("nmArquivo").AsString
                textoJuridicoArquivoModel.Natureza = Me.glfGridArquivo.Dados.FieldByName("tpNatureza").AsString
                textoJuridicoArquivoModel.idArquivoAnexado = Me.glfGridArquivo.Dados.FieldByName("idArquivoAnexado").AsInteger
                TextoJuridicoArquivoList.Add(textoJuridicoArquivoModel)

            End If

            Me.glfGridArquivo.Dados.MoveNext()

        End While

        Return TextoJuridicoArquivoList

    End Function

    ''' <summary>
    ''' IdFundamentoLegal reads glfFundamentoLegalModel.Id with no Nothing check, so the main record
    ''' must already be loaded before this is called.
    ''' </summary>
    Private Function PreencherDadosScOrcamentoTceComDadosTela() As ScOrcamentoTceViewModel

        Dim scOrcamentoTceModel As New ScOrcamentoTceViewModel
        If Not IsNothing(glfScOrcamentoTceViewModel) Then
            ' The Id is kept only when the loaded budget model has a positive Id; otherwise it is
            ' 0.
            scOrcamentoTceModel.Id = If(glfScOrcamentoTceViewModel.Id > 0, glfScOrcamentoTceViewModel.Id, 0)
        End If
        scOrcamentoTceModel.IdFundamentoLegal = glfFundamentoLegalModel.Id
        scOrcamentoTceModel.DataEnvioLegislativo = If(Not String.IsNullOrEmpty(Me.mskdtEnvioLegislativo.Text), CDate(Me.mskdtEnvioLegislativo.Text), CType(Nothing, Date?))
        scOrcamentoTceModel.NumeroProtocoloLegislativo = Me.txtnrProtocoloLegislativo.Text
        scOrcamentoTceModel.DataDevolucaoLegislativo = If(Not String.IsNullOrEmpty(Me.mskdtDevolucaoLegislativo.Text), CDate(Me.mskdtDevolucaoLegislativo.Text), CType(Nothing, Date?))

        Return scOrcamentoTceModel

    End Function
    ''' <summary>
    ''' Joins the loaded record's unit codes with commas, for example units 1, 2 and 5 give "1,2,5".
    ''' The text is empty when there is no record or no list, and it is handed to the helper as the
    ''' set of permitted units.
    ''' </summary>
    Private Sub subAtualizaListaUGsLeiAutorizativa()

        Dim listaUGs As String = ""

        If glfFundamentoLegalModel IsNot Nothing AndAlso glfFundamentoLegalModel.ListaUnidadeGestora IsNot Nothing Then
            For Each itemLista In glfFundamentoLegalModel.ListaUnidadeGestora
                If listaUGs.Length > 0 Then
                    listaUGs = listaUGs & ","
                End If
                listaUGs = listaUGs & itemLista.CdUnidadeGestora
            Next
        End If

        glfFundamentoLegalCamposPadrao.ListaUnidadesGestorasPermitidasPelaTela = listaUGs

    End Sub

    ''' <summary>
    ''' Copies the starting units into a new collection, taken from the model's list if present,
    ''' else from glfListaUnidadeGestora. It then opens the relationship dialog. Year() on the
    ''' creation date field needs a valid date.
    ''' </summary>
    Private Function funCarregarListaUG(parFundamentoLegal As FundamentoLegalViewModel, ByRef parUsuarioGravouRelacionamento As Boolean) As Boolean
        Dim mensagem As String

        Dim listaUG As ICollection(Of UnidadeGestoraViewModel) = New List(Of UnidadeGestoraViewModel)

        parUsuarioGravouRelacionamento = False

        If parFundamentoLegal IsNot Nothing AndAlso parFundamentoLegal.ListaUnidadeGestora IsNot Nothing Then
            For Each unidade In parFundamentoLegal.ListaUnidadeGestora
                listaUG.Add(unidade)
            Next
        Else
            If glfListaUnidadeGestora IsNot Nothing Then
                For Each unidade In Me.glfListaUnidadeGestora
                    listaUG.Add(unidade)
                Next
            End If
        End If

        ' When the dialog returns True, the edited collection becomes glfListaUnidadeGestora and
        ' the ByRef flag is set True. Both stay that way even if the validation below then fails
        ' and the function returns False.
        If My.Forms.frmRelacionamentoUG.MostraTela(CInt(Val(mskcdUG.Text)), Year(mskdtFundamentoLegal.Text), Me.msknrFundamentoLegal.Text, listaUG) Then
            parUsuarioGravouRelacionamento = True
            glfListaUnidadeGestora = listaUG
            If Not parFundamentoLegal Is Nothing Then
                parFundamentoLegal.ListaUnidadeGestora = Me.glfListaUnidadeGestora
                ' The model's list has already been replaced here. A failed check only shows the
                ' message and returns False; it does not restore the previous list.
                If Not Me.funValidaLeiAutorizativa(parFundamentoLegal, mensagem) Then
                    supSMsgBox(mensagem, vbInformation)
                    Return False
                End If
            End If
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Creates a fresh helper and binds the authorising-law controls to it. The helper requires a
    ''' number, restricts units by accounting form, and searches every basis in the permitted units.
    ''' </summary>
    Private Sub subAssociaObjetos()
        '--------------------------------------------------------------------------------------------------------------------------
        ' CARREGA FUNDAMENTO LEGAL SELECIONADO para lei autorizativa 
        '--------------------------------------------------------------------------------------------------------------------------
        glfFundamentoLegalCamposPadrao = New FundamentoLegalPadraoCamposTela

        glfFundamentoLegalCamposPadrao.NumeroFundamentoObrigatorio = True
        glfFundamentoLegalCamposPadrao.RestringeUGsPelaFormaContabilizacao = True

        glfFundamentoLegalCamposPadrao.subAssociaCamposTela(mskcdUG, txtnrLei, Nothing, mskdtLei2, mskdtLei, mskdtInicioVigencia2, Nothing, enumTipoPesquisaFundamentoLegal.TodosFundamentosLegaisExistentesNasUgsPermitidas)

    End Sub

    Private Sub subDadosLeiAutorizativa(parFundamentoLegalModel As FundamentoLegalViewModel)


        ' Cleared first, so a type that cannot have an authorising law, or a missing law id,
        ' leaves the permitted-unit text empty.
        glfFundamentoLegalCamposPadrao.ListaUnidadesGestorasPermitidasPelaTela = ""

        If funValidaTipoFundamentoParaLeiAutorizativa(parFundamentoLegalModel.Tipo) Then

            If (parFundamentoLegalModel.IdLeiAutorizativa > 0) Then
                ' Loads the linked law through the helper. The unit list is then rebuilt from
                ' glfFundamentoLegalModel, not from the parameter, and the validity dates are
                ' restricted afterwards.
                glfFundamentoLegalCamposPadrao.subPreencherDadosFundamentoID(parFundamentoLegalModel.IdLeiAutorizativa)
                subAtualizaListaUGsLeiAutorizativa()
                subRestringeVigenciaLeiAutorizativa()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the controls from a loaded record. The number, description, law type and unit come
    ''' from glfFundamentoLegalModel, and most other fields from the parameter. glfEmentaModel, when
    ''' set, overrides the record's ementa.
    ''' </summary>
    Private Sub PreencherDadosFundamentosLegal(parFundamentoLegalModel As FundamentoLegalViewModel)

        Me.msknrFundamentoLegal.Text = glfFundamentoLegalModel.NrFundamentoLegal
        Me.mskDescricao.Text = glfFundamentoLegalModel.Descricao
        If glfEmentaModel IsNot Nothing Then
            Me.mskCdEmenta.Text = glfEmentaModel.CdEmenta
            Me.mskCdEmenta.Description = glfEmentaModel.Descricao
        Else
            Me.mskCdEmenta.Text = glfFundamentoLegalModel.Ementa.CdEmenta
            Me.mskCdEmenta.Description = glfFundamentoLegalModel.Ementa.Descricao
        End If

        Me.mskdtFundamentoLegal.Text = (parFundamentoLegalModel.DtCriacao)
        If parFundamentoLegalModel.DtInicioVigencia.Year <> 1899 AndAlso parFundamentoLegalModel.DtInicioVigencia <> Date.MinValue AndAlso parFundamentoLegalModel.DtInicioVigencia <> Date.MaxValue Then
            Me.mskdtInicioVigencia.Text = (parFundamentoLegalModel.DtInicioVigencia)
        End If
        If parFundamentoLegalModel.DtTerminoVigencia >= Date.Parse("01/01/1900") Then
            Me.mskdtTerminoVigencia.Text = (parFundamentoLegalModel.DtTerminoVigencia)
        End If

        ' A stored number of "0" is shown as a blank box.
        Me.txtNrLegislativo.Text = IIf(parFundamentoLegalModel.NrNoLegislativo.Equals("0"), String.Empty, parFundamentoLegalModel.NrNoLegislativo)
        Me.chkUtilizaLimiteCredito.Checked = parFundamentoLegalModel.UtilizaEmOutrasUG
        Me.mskNrDiarioOficial.Text = (parFundamentoLegalModel.NrDiarioOficial)
        If parFundamentoLegalModel.DtPublicacao.Year <> 1899 AndAlso parFundamentoLegalModel.DtPublicacao <> Date.MinValue AndAlso parFundamentoLegalModel.DtPublicacao <> Date.MaxValue Then
            Me.mskdtPublicacaoFundamentoLegal.Text = VBLibrary.VB6Methods.Format6(parFundamentoLegalModel.DtPublicacao, "DD/MM/YYYY")
        End If
        Me.chkUtilizaOutrasUnidades.Checked = (parFundamentoLegalModel.UtilizaEmOutrasUG)

        ' Selects the first combo entry whose ItemData equals the type. If none matches, the
        ' current selection is left as it was.
        For it As Integer = 0 To cboIdFundamentoLegal.ListCount - 1
            If cboIdFundamentoLegal.ItemData(it) = Val(parFundamentoLegalModel.Tipo) Then
                cboIdFundamentoLegal.ListIndex = it
                Exit For
            End If
        Next

        ' If supValidaData rejects a publication date that looks like a date, the sub exits here.
        ' Credit values, exclusion code, contract, law type and unit are then never filled.
        If IsDate(Me.mskdtPublicacaoFundamentoLegal.Text) Then
            If Not supValidaData(Me.mskdtPublicacaoFundamentoLegal, Me.glfDataPublFundamentoLegal) Then
                Exit Sub
            End If
        End If

        ' Credit type, values and the credit-limit box are filled only for types other than
        ' ContratoRepasse. The values use two decimals with thousands grouping.
        If Me.cboIdFundamentoLegal.SelectedItem.ItemData <> TipoFundamentoLegalEnum.ContratoRepasse Then

            sugPosicionaCombo(Me.cboTipoCredito, parFundamentoLegalModel.TipoCredito)
            Me.txtVlFundamento.Text = VBLibrary.VB6Methods.Format6(parFundamentoLegalModel.VlPorEmenta, "###,###,###,##0.00")
            Me.txtVlCredito.Text = VBLibrary.VB6Methods.Format6(parFundamentoLegalModel.VlCredito, "###,###,###,##0.00")
            Me.chkUtilizaLimiteCredito.Checked = (parFundamentoLegalModel.UtilizaLimCreditoLOA)

        End If

        'interligar objeto glfFundamentoLegalModel, não pode ser antes que todas as variáveis 
        'que dependem da classe estejam carregadas
        If funValidaTipoFundamentoParaLeiAutorizativa(fugRetornaValorCombo(Me.cboIdFundamentoLegal)) AndAlso (glfFundamentoLegalCamposPadrao.NumeroFundamentoObrigatorio = True) AndAlso
            (parFundamentoLegalModel.IdLeiAutorizativa Is Nothing OrElse parFundamentoLegalModel.IdLeiAutorizativa = 0) Then
            ' For an eligible type with no linked law, when the frame applies to this state and
            ' ementa, a message is shown. If the law number box is then empty, the sub exits and
            ' skips the remaining fields.
            If FunHabilitarFrameLeiAutorizativa(glbUFPrefeitura, Val(mskCdEmenta.Text)) Then
                supSMsgBox("Lei Autorizativa não encontrada!", vbInformation)
                If Not supCampoPreenchido(txtnrLei) Then Exit Sub
            End If
        End If

        If glbUFPrefeitura = "PR" Then
            ' The exclusion code is visible and editable only for ementa codes 1 through 6. A
            ' stored 0 is shown as blank.
            Me.mskcdCodigoExclusao.Visible = (glbUFPrefeitura = "PR") AndAlso (parFundamentoLegalModel.Ementa.CdEmenta >= 1 AndAlso parFundamentoLegalModel.Ementa.CdEmenta <= 6)
            Me.mskcdCodigoExclusao.Enabled = (glbUFPrefeitura = "PR") AndAlso (parFundamentoLegalModel.Ementa.CdEmenta >= 1 AndAlso parFundamentoLegalModel.Ementa.CdEmenta <= 6)
            Me.mskcdCodigoExclusao.Text = IIf(parFundamentoLegalModel.CdControleExclusao = 0, String.Empty, parFundamentoLegalModel.CdControleExclusao)
            Me.mskcdCodigoExclusao.Description = funRetornaDescricaoCodigoExclusao()
        End If

        Me.mskDtAnoContrato.Text = parFundamentoLegalModel.ANO_CONTRATO
        Me.txtNrContrato.Text = parFundamentoLegalModel.NUMERO_CONTRATO

        ' Runs last, so it is reached only when none of the early exits above were taken.
        sugPosicionaCombo(Me.cboTipoLei, glfFundamentoLegalModel.TipoLei)
        funPreencheUG(glfFundamentoLegalModel.CdUnidadeGestora)

    End Sub


    ''' <summary>
    ''' A Nothing model leaves the controls untouched. Each check box is ticked only when its stored
    ''' value is "S".
    ''' </summary>
    Private Sub PreencherDadosTextoJuridico(parTextoJuridicoModel As TextoJuridicoViewModel)

        If parTextoJuridicoModel IsNot Nothing Then
            Call sugPosicionaCombo(Me.cboNaturezaTextoJuridico, parTextoJuridicoModel.Natureza)
            Me.chkIndicadorTextoOriginal.Checked = (parTextoJuridicoModel.IndicadorTextoOriginal = "S")
            Me.chkControleInterno.Checked = (parTextoJuridicoModel.ControleInterno = "S")
        End If

    End Sub

    Private Sub PreencherDadosScOrcamentoTce(parScOrcamentoTce As ScOrcamentoTceViewModel)

        If parScOrcamentoTce IsNot Nothing Then
            ' Dates on or before 01/01/1900 show as blank. Later dates use ToString, which follows
            ' the current culture's format.
            Me.mskdtEnvioLegislativo.Text = If(parScOrcamentoTce.DataEnvioLegislativo > #1/1/1900#, parScOrcamentoTce.DataEnvioLegislativo.ToString(), String.Empty)
            Me.txtnrProtocoloLegislativo.Text = parScOrcamentoTce.NumeroProtocoloLegislativo
            Me.mskdtDevolucaoLegislativo.Text = If(parScOrcamentoTce.DataDevolucaoLegislativo > #1/1/1900#, parScOrcamentoTce.DataDevolucaoLegislativo.ToString(), String.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Inserts one dataset row per model and does not clear the dataset first, so any existing rows
    ''' remain. The cursor is then moved to the first row and the grid is refreshed.
    ''' </summary>
    Private Sub PreencherDadosPublicidade(parTextoJuridicoPublicidadeModel As List(Of TextoJuridicoPublicidadeViewModel))

        If parTextoJuridicoPublicidadeModel IsNot Nothing Then

            For Each TextoJuridicoPublicidade As TextoJuridicoPublicidadeViewModel In parTextoJuridicoPublicidadeModel

                Me.glfGridPublicidade.Dados.Insert()
                Me.glfGridPublicidade.Dados.FieldByName("id").AsInteger = TextoJuridicoPublicidade.Id
                Me.glfGridPublicidade.Dados.FieldByName("idTextoJuridico").AsInteger = TextoJuridicoPublicidade.idTextoJuridico
                ' The sequence number is written through AsString, while
                ' PreencherTextoJuridicoPublicidadeModelComDadosTela reads it back with AsInteger.
                Me.glfGridPublicidade.Dados.FieldByName("nrSequencial").AsString = TextoJuridicoPublicidade.NumeroSequencial
                Me.glfGridPublicidade.Dados.FieldByName("dtPublicacao").AsDate = TextoJuridicoPublicidade.DataPublicacao
                Me.glfGridPublicidade.Dados.FieldByName("tpMeioComunicacao").AsInteger = TextoJuridicoPublicidade.TipoMeioComunicacao
                Me.glfGridPublicidade.Dados.FieldByName("nmVeiculoComunicacao").AsString = TextoJuridicoPublicidade.NomeVeiculoComunicacao
                Me.glfGridPublicidade.Dados.FieldByName("Url").AsString = TextoJuridicoPublicidade.Url

            Next
            Me.glfGridPublicidade.Dados.MoveFirst()
            Me.glfGridPublicidade.Atualiza()

        End If

    End Sub

End Class
