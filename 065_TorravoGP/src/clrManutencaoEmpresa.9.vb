' Acts as the controller behind the company maintenance form, whose base class receives the form
' at construction. Leave handlers check single text boxes, and eSocial combos are filled, loaded
' from a recordset and checked in two passes before S-1000 and S-1005 layout operations are
' queued. The combos are expected to be populated by PopulaCombosESocial before
' CarregarCamposESocial selects entries by ItemData, or those lookups have nothing to match.
' AjustaCamposEFR and HabilitaDesabilitaInscricaoEFR keep the EFR combo and inscription box
' consistent after loading or a selection change. The previous activity codes held in fields
' decide whether an S-1005 alteration is also sent.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrManutencaoEmpresa
    Inherits SULibrary.SUControlador

    Public LocInFicharegistro As String = ""
    Dim locChamada As String = ""

    ''' <summary>
    ''' Working values filled by RetornaDescricaoEvento: the event type text before the "@" and the
    ''' nature code read afterwards.
    ''' </summary>
    Dim locTipoEventoSelecionado As String = ""
    Dim locNaturezaEventoSelecionado As String = ""
    Dim LocTipoNatureza As String = ""

    ''' <summary>
    ''' Last known values of the two economic activity codes, empty at start. EnviarParaFilaEsocial
    ''' compares the masked boxes against them and overwrites them once it sends an S-1005
    ''' alteration, so an unchanged second save does not resend it.
    ''' </summary>
    Dim loccdAtivEcoAnt As String = ""
    Dim loccdAtivEcoPrepAnt As String = ""

    ''' <summary>
    ''' Hands the form to the SUControlador base, which owns the link to the controls used
    ''' throughout this class.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Each Leave handler follows the same pattern: if supValidaCampo rejects the box, the handler
    ''' stops without marking it. Otherwise supCampoPreenchido marks it as filled, and any exception
    ''' goes to supTrataErro with the VB Err object instead of escaping to the form.
    ''' </summary>
    Public Sub txtNaEmpresa_Leave()

        Try
            If Not modSULIB.supValidaCampo(TxtNaEmpresa) Then
                Exit Sub
            End If
            modSULIB.supCampoPreenchido(TxtNaEmpresa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same validate-then-mark sequence as the other Leave handlers, applied to the economic
    ''' activity name box.
    ''' </summary>
    Public Sub txtNmAtividadeEconomica_Leave()

        Try
            If Not modSULIB.supValidaCampo(TxtNmAtividadeEconomica) Then
                Exit Sub
            End If
            modSULIB.supCampoPreenchido(TxtNmAtividadeEconomica)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same validate-then-mark sequence, applied to the preponderant economic activity name box.
    ''' </summary>
    Public Sub txtNmAtividadeEconomicaPreponderante_Leave()

        Try
            If Not modSULIB.supValidaCampo(txtNmAtividadeEconomicaPreponderante) Then
                Exit Sub
            End If
            modSULIB.supCampoPreenchido(txtNmAtividadeEconomicaPreponderante)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same validate-then-mark sequence, applied to the company name box.
    ''' </summary>
    Public Sub txtNmEmpresa_Leave()

        Try
            If Not modSULIB.supValidaCampo(txtNmEmpresa) Then
                Exit Sub
            End If
            modSULIB.supCampoPreenchido(txtNmEmpresa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a label from the event text: characters up to the first "@" become the type, and the
    ''' nature comes from supRetiraRetorno. For example, type "1200" with nature "p" gives "1200 -
    ''' P(Pessoal)", and any other non-empty nature gives "1200 - C(Contratual)". With an empty
    ''' nature the result is never assigned, so the String function returns Nothing.
    ''' </summary>
    Private Function RetornaDescricaoEvento(PEvento) As String

        locTipoEventoSelecionado = ""
        locNaturezaEventoSelecionado = ""
        locContadorString = 1

        ' And evaluates both sides. Mid past the end yields an empty string, which is not "@", so
        ' when no "@" exists the length test is what ends the loop and the whole text becomes the
        ' type.
        Do While Mid(PEvento, locContadorString, 1) <> "@" And locContadorString <= VB6Methods.Len6(PEvento)


            locTipoEventoSelecionado = locTipoEventoSelecionado + Mid(PEvento, locContadorString, 1)
            locContadorString = locContadorString + 1

        Loop

        LocTipoNatureza = Trim(modSULIB.supRetiraRetorno())

        LocTipoNatureza = ""
        LocTipoNatureza = Trim(modSULIB.supRetiraRetorno())

        ' UCase makes the "P" test case-insensitive; every non-empty value other than P falls into
        ' the Contratual branch.
        If LocTipoNatureza <> "" Then

            If UCase(LocTipoNatureza) = "P" Then
                RetornaDescricaoEvento = locTipoEventoSelecionado + " - P(Pessoal)"
            Else
                RetornaDescricaoEvento = locTipoEventoSelecionado + " - C(Contratual)"
            End If

        End If

    End Function

#Region "PopulaCombosESocial"

    ''' <summary>
    ''' Each combo is filled from glfclseSocialValida by a list key such as "indCoop" or "siglaMin",
    ''' and the two yes/no combos use CarregaSimNaoCombo. The EFR enable routine runs last so the
    ''' inscription box matches whatever the freshly filled EFR combo shows.
    ''' </summary>
    Private Sub PopulaCombosESocial()

        glfclseSocialValida.CarregaClassificacaoTributariaCombo(cmbEsocialClassificacaoTributaria)
        glfclseSocialValida.CarregaItensCombo(cmbEsocialCooperativa, "indCoop", "")
        glfclseSocialValida.CarregaItensCombo(cmbEsocialConstrutora, "indConstr", "")
        glfclseSocialValida.CarregaItensCombo(cmbEsocialDesoneracaoFolha, "indDesFolha", "")
        glfclseSocialValida.CarregaItensCombo(cmbEsocialRegistroEletronico, "indOptRegEletron", "")
        glfclseSocialValida.CarregaSimNaoCombo(cmbEsocialIsenta)
        glfclseSocialValida.CarregaItensCombo(cmbEsocialSiglaMinisterio, "siglaMin", "")
        glfclseSocialValida.CarregaItensCombo(cmbEsocialPoder, "Subteto", "")
        glfclseSocialValida.CarregaSimNaoCombo(cmbEhEFR)
        HabilitaDesabilitaInscricaoEFR()
    End Sub

#End Region

#Region "eSocial"

    ''' <summary>
    ''' inIsenta is used directly as a list position, while the other coded combos are matched by
    ''' ItemData. Date and number columns are copied only when not null, with dates formatted
    ''' dd/mm/yyyy, so a null column leaves the control's current text untouched.
    ''' </summary>
    Public Sub CarregarCamposESocial(ByVal snp As VBLibrary.DAORecordset)
        cmbEsocialIsenta.ListIndex = snp("inIsenta").Value
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cmbEsocialClassificacaoTributaria, snp("cdClassificacaoTributaria").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cmbEsocialCooperativa, snp("inCooperativa").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cmbEsocialConstrutora, snp("inConstrutora").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cmbEsocialDesoneracaoFolha, snp("inDesoneraFolha").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cmbEsocialRegistroEletronico, snp("inRegistroEletronico").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cmbEsocialSiglaMinisterio, snp("cdSiglaMinisterio").Value)
        If Not IsNull(snp("dtEmissaoCertificado").Value) Then
            mskEsocialDataEmissao.Text = VB6Methods.Format6(snp("dtEmissaoCertificado").Value, "dd/mm/yyyy", 0, 0)
        End If
        If Not IsNull(snp("dtValidadeCertificado").Value) Then
            mskEsocialDataValidade.Text = VB6Methods.Format6(snp("dtValidadeCertificado").Value, "dd/mm/yyyy", 0, 0)
        End If
        If Not IsNull(snp("dtRenovacao").Value) Then
            mskEsocialDataRenovacao.Text = VB6Methods.Format6(snp("dtRenovacao").Value, "dd/mm/yyyy", 0, 0)
        End If
        If Not IsNull(snp("dtPublicacao").Value) Then
            mskEsocialDataPublicacao.Text = VB6Methods.Format6(snp("dtPublicacao").Value, "dd/mm/yyyy", 0, 0)
        End If
        If Not IsNull(snp("nrProtocoloRenovacao").Value) Then
            mskEsocialNumProtocoloRenovacao.Text = snp("nrProtocoloRenovacao").Value
        End If
        If Not IsNull(snp("nrCertificado").Value) Then
            mskEsocialNumCertificado.Text = snp("nrCertificado").Value
        End If
        If Not IsNull(snp("nrPaginaDOU").Value) Then
            mskEsocialNumPagina.Text = snp("nrPaginaDOU").Value
        End If
        ' EFR state is reset first: the inscription box is cleared and disabled and the combo is
        ' set to index 1. Only a CNPJ_EFR that is numeric and passes supValidaCGCString switches
        ' the combo to index 0 and fills and enables the box; a null or non-numeric value leaves
        ' the reset state.
        mskInscricaoEFR.Clear()
        cmbEhEFR.ListIndex = 1
        mskInscricaoEFR.Enabled = False
        If Not IsNull(snp("CNPJ_EFR").Value) Then
            If VB6Methods.IsNumeric6(snp("CNPJ_EFR").Value) Then
                If modSULIB.supValidaCGCString(VB6Methods.Str6(snp("CNPJ_EFR").Value)) Then
                    cmbEhEFR.ListIndex = 0
                    mskInscricaoEFR.Text = snp("CNPJ_EFR").Value
                    mskInscricaoEFR.Enabled = True
                End If
            End If
        End If
        ' AjustaCamposEFR runs after loading, so a natureza jurídica outside its code list can
        ' clear the EFR values just loaded. The enable routine then syncs the inscription box with
        ' the final combo index.
        AjustaCamposEFR()
        HabilitaDesabilitaInscricaoEFR()
    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns an Object; False is set first and every failure
    ''' shows a message and exits with it. The first five required combos are checked in order and
    ''' only the first missing one is reported. True is returned only after the whole chain passes.
    ''' </summary>
    Private Function ValidaCamposEsocial()
        ValidaCamposEsocial = False
        If cmbEsocialClassificacaoTributaria.ListIndex < 0 Then
            modSULIB.supSMsgBox("A Classificação Tributária na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
        ElseIf cmbEsocialConstrutora.ListIndex < 0 Then
            modSULIB.supSMsgBox("Construtora na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
        ElseIf cmbEsocialDesoneracaoFolha.ListIndex < 0 Then
            modSULIB.supSMsgBox("Desoneração da Folha na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
        ElseIf cmbEsocialRegistroEletronico.ListIndex < 0 Then
            modSULIB.supSMsgBox("Registro Eletrônico na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
        ElseIf cmbEsocialIsenta.ListIndex < 0 Then
            modSULIB.supSMsgBox("Isenta na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
        Else
            ' The exemption branch depends on the exact visible caption "1 - Sim", not on
            ' ItemData.
            If cmbEsocialIsenta.Text = "1 - Sim" Then
                ' Here index 0 counts as not chosen, unlike the ListIndex < 0 tests above.
                If cmbEsocialSiglaMinisterio.ListIndex = 0 Then
                    modSULIB.supSMsgBox("A Sigla do Ministério na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
                    Exit Function
                ElseIf Trim(mskEsocialNumCertificado.Text) = "" Then
                    modSULIB.supSMsgBox("O Número do Certificado na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
                    Exit Function
                ElseIf (mskEsocialDataEmissao.Text = "") Then
                    modSULIB.supSMsgBox("A Data de Emissão na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
                    Exit Function
                ElseIf Trim(mskEsocialDataValidade.Text) = "" Then
                    modSULIB.supSMsgBox("A Data de Vencimento na guia Informações Complementares é de preenchimento obrigatório.", vbExclamation)
                    Exit Function
                ElseIf VB6Methods.Format6(mskEsocialDataValidade.Text, "YYYYMMDD", 0, 0) < VB6Methods.Format6(mskEsocialDataEmissao.Text, "YYYYMMDD", 0, 0) Then
                    modSULIB.supSMsgBox("A Data de Vencimento deve ser maior ou igual a Data de Emissão.", vbExclamation)
                    Exit Function
                ElseIf mskEsocialDataRenovacao.Text <> "" Then
                    If mskEsocialDataValidade.Text = "" Then
                        modSULIB.supSMsgBox("A Data de Vencimento deve ser informada.", vbExclamation)
                        Exit Function
                    ElseIf VB6Methods.Format6(mskEsocialDataValidade.Text, "YYYYMMDD", 0, 0) > VB6Methods.Format6(mskEsocialDataRenovacao.Text, "YYYYMMDD", 0, 0) Then
                        modSULIB.supSMsgBox("A Data de Renovação deve ser maior ou igual a Data de Vencimento.", vbExclamation)
                        Exit Function
                    End If
                ElseIf Trim(mskEsocialNumProtocoloRenovacao.Text) <> "" Then
                    modSULIB.supSMsgBox("A Data de Renovação deve ser informada.", vbExclamation)
                    Exit Function
                End If
                ' Together with the check above, this makes the renewal date and protocol number
                ' required as a pair.
                If mskEsocialDataRenovacao.Text <> "" AndAlso Trim(mskEsocialNumProtocoloRenovacao.Text) = "" Then
                    modSULIB.supSMsgBox("O Número do Protocolo de Renovação na guia Informações Complementares deve ser informado.", vbExclamation)
                    Exit Function
                End If
                ' The DOU page number and publication date must be filled together; either one
                ' alone is rejected.
                If mskEsocialNumPagina.Text <> "" Then
                    If mskEsocialDataPublicacao.Text = "" Then
                        modSULIB.supSMsgBox("A Data de Publicação no DOU deve ser informada.", vbExclamation)
                        Exit Function
                    End If
                ElseIf mskEsocialDataPublicacao.Text <> "" Then
                    modSULIB.supSMsgBox("O Número da Página do DOU deve ser informada.", vbExclamation)
                    Exit Function
                End If
                ' Applied only when both dates are present, so an empty emission date skips the
                ' comparison.
                If mskEsocialDataPublicacao.Text <> "" AndAlso mskEsocialDataEmissao.Text <> "" AndAlso VB6Methods.Format6(mskEsocialDataPublicacao.Text, "YYYYMMDD", 0, 0) < VB6Methods.Format6(mskEsocialDataEmissao.Text, "YYYYMMDD", 0, 0) Then
                    modSULIB.supSMsgBox("A Data de Publicação no DOU deve ser maior ou igual a Data de Emissão.", vbExclamation)
                    Exit Function
                End If
            End If
            ' A natureza jurídica starting with "1" requires Poder, and here index 0 is also
            ' treated as empty.
            If Left(Trim(txtCdNaturezaJuridica.Text), 1) = "1" Then
                If cmbEsocialPoder.ListIndex < 1 Then
                    modSULIB.supSMsgBox("O Campo Poder na guia Informações sobre Ente Federativo é de preenchimento obrigatório!", vbExclamation)
                    Exit Function
                End If
                ' InStr returns the position of the trimmed code inside the comma-separated list
                ' text, and any nonzero position counts as a match. This list is a subset of the
                ' one used in AjustaCamposEFR, so only these codes get the CNPJ rules below.
                If InStr(1, "1023, 1031, 1058, 1066, 1082, 1171, 1180, 1236, 1244", Trim(txtCdNaturezaJuridica.Text)) Then
                    ' Index 1 with a CNPJ filled is rejected, while index 0 needs a CNPJ that is
                    ' present and passes supValidaCGCString.
                    If (cmbEhEFR.ListIndex = 1 AndAlso mskInscricaoEFR.Text <> "") Then
                        modSULIB.supSMsgBox("O campo CNPJ do EFR não deve ser preenchido quando a Empresa já é um Ente Federativo Responsável!", vbExclamation)
                        Exit Function
                    ElseIf (cmbEhEFR.ListIndex = 0) Then
                        If (mskInscricaoEFR.Text = "") Then
                            modSULIB.supSMsgBox("O campo CNPJ do EFR deve ser preenchido quando a Empresa não é um Ente Federativo Responsável!", vbExclamation)
                            Exit Function
                        Else
                            If Not modSULIB.supValidaCGCString(mskInscricaoEFR.Text) Then
                                modSULIB.supSMsgBox("O campo CNPJ do EFR deve ser um CNPJ válido!", vbExclamation)
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' The selected ItemData values are translated to eSocial codes through clseSocialValida and
    ''' then converted with Val, so a non-numeric code becomes 0. Each failure moves focus to the
    ''' offending control, shows a message and leaves the False set at the start; only the final
    ''' Else sets True.
    ''' </summary>
    Private Function ValidaDadosEsocial() As Boolean

        ValidaDadosEsocial = False

        Dim layout As clseSocialValida = New clseSocialValida
        Dim codClassif As Integer = Val(layout.RetornaCodigoClassificacaoTributaria(cmbEsocialClassificacaoTributaria.ItemData(cmbEsocialClassificacaoTributaria.ListIndex)))
        Dim codCoop As Integer = Val(layout.RetornaCodigoEsocial(cmbEsocialCooperativa.ItemData(cmbEsocialCooperativa.ListIndex)))
        Dim codConstrutora As Integer = Val(layout.RetornaCodigoEsocial(cmbEsocialConstrutora.ItemData(cmbEsocialConstrutora.ListIndex)))

        ' Classification codes 21 and 22 are allowed only when the inscription type is at index 3,
        ' which the message calls CPF. This branch has no Exit, so it falls through to the end and
        ' returns False.
        If (cboTpInscricao.ListIndex <> 3) And (codClassif = 21 Or codClassif = 22) Then
            modSULIB.supVoltaCampo(cboTpInscricao)
            modSULIB.supSMsgBox("Classificação Tributária: Os códigos [21] e [22] somente podem ser informados se o tipo de inscrição for CPF.", vbExclamation)
        Else
            Dim codDesFolha As Integer = Val(layout.RetornaCodigoEsocial(cmbEsocialDesoneracaoFolha.ItemData(cmbEsocialDesoneracaoFolha.ListIndex)))
            ' For legal entities Cooperativa must be chosen, and a coop code above 0 is accepted
            ' only with natureza jurídica "2143". Any other inscription type is rejected outright,
            ' with focus moved onto tab 3 through supVoltaCampoComSSTab.
            If IsPessoaJuridica() Then
                If cmbEsocialCooperativa.ListIndex < 0 Then
                    modSULIB.supVoltaCampo(cmbEsocialCooperativa)
                    modSULIB.supSMsgBox("Campo Cooperativa é obrigatório.", vbExclamation)
                    Exit Function
                ElseIf codCoop > 0 And Trim(txtCdNaturezaJuridica.Text) <> "2143" Then
                    modSULIB.supVoltaCampo(cmbEsocialCooperativa)
                    modSULIB.supSMsgBox("Campo Cooperativa Somente pode ser diferente de ZERO se Código da Natureza Jurídica for igual a 2143.", vbExclamation)
                    Exit Function
                End If
            Else
                modSULIB.supVoltaCampoComSSTab(picTabs, cmbEsocialCooperativa, 3)
                modSULIB.supSMsgBox("Campo Cooperativa é de preenchimento exclusivo para Pessoas Jurídicas.", vbExclamation)
                Exit Function
            End If

            ' The same legal-entity-only rule applies to Construtora, which is only checked for
            ' being chosen.
            If IsPessoaJuridica() Then
                If cmbEsocialConstrutora.ListIndex < 0 Then
                    modSULIB.supVoltaCampo(cmbEsocialConstrutora)
                    modSULIB.supSMsgBox("Campo Construtora é obrigatório.", vbExclamation)
                    Exit Function
                End If
            Else
                modSULIB.supVoltaCampo(cmbEsocialConstrutora)
                modSULIB.supSMsgBox("Campo Construtora é de preenchimento exclusivo para Pessoas Jurídicas.", vbExclamation)
                Exit Function
            End If

            ' A payroll relief code above 0 is accepted only with classification 2, 3 or 99; for
            ' example, relief 1 with classification 1 fails here.
            If codDesFolha > 0 And Not ((codClassif) = 2 Or (codClassif) = 3 Or (codClassif) = 99) Then
                modSULIB.supVoltaCampo(cmbEsocialDesoneracaoFolha)
                modSULIB.supSMsgBox("Campo Desoneração Folha só pode ser maior que zero se a Classificação Tributária for [02, 03 ou 99].", vbExclamation)
            ElseIf VB6Methods.Format6(mskEsocialDataEmissao.Text, "yyyy-mm-dd", 0, 0) > VB6Methods.Format6(mskEsocialDataValidade.Text, "yyyy-mm-dd", 0, 0) Then
                modSULIB.supVoltaCampo(mskEsocialDataValidade)
                modSULIB.supSMsgBox("Campo Data de Validade não pode ser anterior à Data de Emissão.", vbExclamation)
            ElseIf Trim(txtCdNaturezaJuridica.Text) = "" Then
                modSULIB.supSMsgBox("Informe a Natureza Jurídica!", vbExclamation)
            ElseIf (Not VB6Methods.IsNumeric6(Trim(txtCdNaturezaJuridica.Text))) Or (Not (VB6Methods.Len6(Trim(txtCdNaturezaJuridica.Text)) = 4)) Then
                modSULIB.supSMsgBox("A Natureza Jurídica deve conter apenas números e deve ter 4 caracteres!", vbExclamation)
            Else
                ValidaDadosEsocial = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Inscription type index 3 is the only value treated as not a legal entity, and IsPessoaFisica
    ''' is defined as its negation.
    ''' </summary>
    Private Function IsPessoaJuridica() As Boolean
        IsPessoaJuridica = cboTpInscricao.ListIndex <> 3
    End Function

    Private Function IsPessoaFisica() As Boolean
        IsPessoaFisica = Not IsPessoaJuridica()
    End Function

    ''' <summary>
    ''' Nothing is queued unless eSocial_ValidaEmpresaAgrupadora returns True. The S-1000 key is
    ''' fetched, then Alterar or Incluir runs depending on the requested operation. The critique
    ''' lists returned by the layouts are gathered into Saida, and any exception is shown as a
    ''' translated critical message instead of being rethrown.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial(ByVal operacao As CRUD)

        Dim layoutS1000 As clseSocialLayoutS1000 = New clseSocialLayoutS1000
        Dim RetornoS1000 As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Dim chaveS1000 As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 = New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000

        Dim layoutS1005 As clseSocialLayoutS1005 = New clseSocialLayoutS1005
        Dim RetornoS1005 As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Dim chaveS1005 As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1005 = New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1005

        Dim Saida As List(Of GARMETIX.eSocial.Layouts.CamposCritica) = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Try
            If eSocial_ValidaEmpresaAgrupadora() Then
                chaveS1000 = layoutS1000.ObterChave()
                If operacao = CRUD.Alterar Then
                    RetornoS1000 = layoutS1000.Alterar(chaveS1000)
                    'Se alterou a Atividade Econômica é necessário Incluir o Evento S-1005
                    If (loccdAtivEcoAnt <> mskCdAtividadeEconomica.Text Or loccdAtivEcoPrepAnt <> mskCdAtividadeEconomicaPreponderante.Text) Then
                        loccdAtivEcoAnt = mskCdAtividadeEconomica.Text
                        loccdAtivEcoPrepAnt = mskCdAtividadeEconomicaPreponderante.Text
                        chaveS1005 = layoutS1005.ObterChave(0, #12/30/1899#)
                        RetornoS1005 = layoutS1005.Alterar(chaveS1005)
                    End If
                Else
                    RetornoS1000 = layoutS1000.Incluir(chaveS1000)
                End If
            End If
            If RetornoS1000 IsNot Nothing Then
                Saida.AddRange(RetornoS1000)
            End If
            If RetornoS1005 IsNot Nothing Then
                Saida.AddRange(RetornoS1005)
            End If
        Catch ex As Exception
            modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, False), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' The natureza code decides EFR availability. A code starting with "1" enables the Ente
    ''' Federativo group; if it is also in the list, the EFR controls are enabled and an unselected
    ''' combo defaults to index 1 with the box disabled. A "1" code outside the list clears and
    ''' disables them. Any other natureza disables the group and clears Poder, Subteto and both EFR
    ''' fields.
    ''' </summary>
    Private Sub AjustaCamposEFR()
        If Left(Trim(txtCdNaturezaJuridica.Text), 1) = "1" Then
            OcxInformacoesEnteFederativo.Enabled = True
            ' The literal spans several lines, so it contains line breaks and spaces. Matching
            ' still works because InStr only looks for the trimmed code as a substring.
            If InStr(1, "1015, 1023, 1031, 1040, 1058, 1066, 1074, 1082, 1104, 1112, 
                         1120, 1139, 1147, 1155, 1163, 1171, 1180, 1198, 1210, 1228,
                         1236, 1244, 1252, 1260, 1279, 1287, 1295, 1309, 1317, 1325,
                         1333, 1341", Trim(txtCdNaturezaJuridica.Text)) Then
                cmbEhEFR.Enabled = True
                mskInscricaoEFR.Enabled = True
                If cmbEhEFR.ListIndex = -1 Then
                    cmbEhEFR.ListIndex = 1
                    mskInscricaoEFR.Enabled = False
                End If
            Else
                cmbEhEFR.ListIndex = -1
                mskInscricaoEFR.Clear()
                cmbEhEFR.Enabled = False
                mskInscricaoEFR.Enabled = False
            End If
        Else
            OcxInformacoesEnteFederativo.Enabled = False
            cmbEsocialPoder.ListIndex = -1
            mskEsocialSubteto.Clear()
            cmbEhEFR.ListIndex = -1
            mskInscricaoEFR.Clear()
        End If
    End Sub

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Tab switching is vetoed whenever ValidaTab reports the current tab invalid, which keeps the
    ''' user on that tab until it passes.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            If Not ValidaTab(Form, picTabs) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the EFR inscription box's state in step with each new combo selection; errors go to
    ''' supTrataErro.
    ''' </summary>
    Public Sub cmbEhEFR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            HabilitaDesabilitaInscricaoEFR()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    Dim lofNmEmpresaANT As String = ""

End Class
