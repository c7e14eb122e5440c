' Loads and binds the controls of a chart-of-accounts occurrence screen and answers its lookup
' buttons. subAssociaObjetos takes each control out of glfObjetosVinculados by its
' PPAPlanoContaOcorrencia key and casts it to a typed field. It then prepares combos, visibility
' and the financial-product helper. subCarregaCamposVinculados reads those same fields while
' filling them from glfServicosDB, so the binding is expected to have run first. ClickButton
' routes a field key to a lookup handler, and the handlers copy the user's choice back into the
' bound masks, mostly through the global glbItemSelect.
Imports VB = Microsoft.VisualBasic

Imports System
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.modSUControls
Imports GARMETIX.Financeira.Utils.modHitl
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.modTabelas

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

#Region "Inclusão/Exclusão/Alteração"

    ''' <summary>
    ''' Fills every bound control from the current record, one field at a time. Dependent steps run
    ''' right after the field they read: description lookups and enable/disable rules follow their
    ''' source field. A field that needs one of these extra steps cannot simply be moved in the
    ''' sequence.
    ''' </summary>
    Private Sub subCarregaCamposVinculados()
        ' Created up front but only used when glbUsaAudesp is set, to mask the application code.
        Dim objCodigoAplicacaoSRV As New CodigoAplicacaoSRV
        'CGU203
        glfcboIdSuperavitFinanc.ListIndex = -1
        ' The alteration date is reloaded only when glfEfetuaValidacoes is set; otherwise the mask
        ' keeps whatever it already shows.
        If glfEfetuaValidacoes Then subCarregaCamposPlano(PPAPlanoContaOcorrencia.dtAlteracao)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idSituacao)
        subCarregaCampoCombo(PPAPlanoContaOcorrencia.idTipoConta)

        subCarregaCampoCombo(PPAPlanoContaOcorrencia.idOrigemConta)
        subCarregaCampoCombo(PPAPlanoContaOcorrencia.cdEncerramento)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.dsConta)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.dsFuncao)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idSistemaConta)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idSubSistemaConta)
        ' The surplus combo was reset to no selection at the start, so if this load finds nothing,
        ' the combo stays unselected before its enablement is recomputed.
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idIndicadorSuperavit)   'CGU203
        ' Recomputes whether the surplus combo is enabled, immediately after the indicator has
        ' been loaded.
        subHabilitaSuperavitFinanc()

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idNaturezaSaldo)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.tipoContaBancariaTCE)

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdOrigemDestino)
        ' The description is derived from the code just loaded, so it must stay after the load of
        ' cdOrigemDestino.
        glfMskCdOrigemDestino.Description = funBuscaDescricaoOrigemDestino(glfMskCdOrigemDestino.Text)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.idContaRetificadora)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.idContaDeposito)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.idContaTransito)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.idUtilizaFuncionamento)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.idInversaoSaldo)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.idInversaoSaldoCorrente)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.flagiIdInversaoSaldoCorrente)
        subCarregaCampoCheck(PPAPlanoContaOcorrencia.idEventoPadrao)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdUGVinculada)
        ' The UG description is looked up from the loaded code converted with CInt, so it relies
        ' on the mask holding a numeric value at this point.
        glfMskUGVinculada.Description = funBuscaUG(CInt(glfMskUGVinculada.Text))

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdGrupoUG)
        ' Enablement of the UG group follows its load, and the group description lookup runs after
        ' that.
        subHabilitaGrupoUG()
        'SMG-3504
        funBuscaDescricaoGrupoUg()

        'SMS 3667
        subCarregaCampoCombo(PPAPlanoContaOcorrencia.idTipoContaTC)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdElencoPadraoTC)

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdAplicacao)
        ' Blank and "0" mean no application code, so conversion, description and masking are all
        ' skipped. For a loaded "123": the text is replaced by fugRetornaCdAplicacaoID("123"), its
        ' description is fetched, and under Audesp it is re-masked. Finally the unmasked integer
        ' is kept in glfAplicacaoAnterior.
        If glfmskcdAplicacao.Text <> "" And glfmskcdAplicacao.Text <> "0" Then 'TORRAVO-29
            glfmskcdAplicacao.Text = fugRetornaCdAplicacaoID(glfmskcdAplicacao.Text)
            glfmskcdAplicacao.Description =
                funBuscaCodigoAplicacao(CInt(glfmskcdAplicacao.Text))
            'TORRAVO-7972
            If glbUsaAudesp Then
                ' Only the displayed text gets the Audesp mask. The next step strips it again with
                ' supTiraMascara, so glfAplicacaoAnterior holds a plain integer whether or not
                ' Audesp is in use.
                glfmskcdAplicacao.Text = objCodigoAplicacaoSRV.AplicarMascaraCodigoAplicacao(CInt(glfmskcdAplicacao.Text))
                objCodigoAplicacaoSRV = Nothing
            End If
            Me.glfAplicacaoAnterior = CInt(supTiraMascara(Me.glfmskcdAplicacao.Text, Me.glfNivelRetorno))
        End If

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.dsFuncao)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdFonteRecurso)
        subBuscaDescricaoFonte()

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idSubtipoLancamento)
        ' Val yields 0 for empty or non-numeric text, so a blank subtype skips the lookup. For
        ' example, Val("") = 0 skips it, while Val("12") = 12 looks up the description.
        If Val(glfMskCdSubtipoLancamento.Text) <> 0 Then
            glfMskCdSubtipoLancamento.Description =
                funBuscaSubtipoLancamento(glfMskCdSubtipoLancamento.Text)
        End If

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idContaCorrente)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdElencoPadraoTC)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdEncerramento)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idVariacaoSaldo)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idTipoMovimentacao)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.idFrequenciaMovimentacao)
        subCarregaCamposPlano(PPAPlanoContaOcorrencia.dsLegislacao)

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdContaPassivoFinanceiro)
        ' A stored zero is shown as an empty mask. For example, "0" becomes "", so the enablement
        ' rule that follows sees no passive account rather than account 0.
        If Val(glfMskCdContaPassivoFinanceiro.Text) = 0 Then
            glfMskCdContaPassivoFinanceiro.Text = ""
        End If
        subHabilitaContaPassivoFinanceiro()

        subCarregaCamposPlano(PPAPlanoContaOcorrencia.cdContaReduzida)
        ' Same zero-to-blank rule for the reduced account, applied before its dependent data is
        ' loaded.
        If Val(glfMskCdContaReduzida.Text) = 0 Then
            glfMskCdContaReduzida.Text = ""
        End If
        CarregaDadosContaReduzida()
    End Sub

    ''' <summary>
    ''' Thin wrapper so callers name only the field; the database service and the control container
    ''' are always this screen's own.
    ''' </summary>
    Private Sub subCarregaCamposPlano(ByVal parCampo As String)
        Call subCarregaCampo(parCampo, glfServicosDB, glfObjetosVinculados)
    End Sub

    ''' <summary>
    ''' Resolves every screen control from glfObjetosVinculados by its field key and stores it in a
    ''' typed field. Each CType fails if the container holds a control of another type under that
    ''' key. The key constants and the field types must therefore match the control types.
    ''' </summary>
    Private Sub subAssociaObjetos()
        glfMskDtAlteracao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.dtAlteracao), SUMask)
        glfMskCdContaContabil =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdContaContabil), SUMask)
        glfCboSituacao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idSituacao), VBLibrary.VB6ComboBox)
        glfLblSituacao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblSituacao), VB6Label)
        glfMskDSConta =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.dsConta), SUMask)
        glfMskCdNivelContabil =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdNivelContabil), SUMask)

        glfMskDsFuncao = CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.dsFuncao), SUMask)
        glfmskcdAplicacao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdAplicacao), SUMask)
        glfCboSistemaNatInf =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idSistemaConta), VBLibrary.VB6ComboBox)
        glfCboSubSistemaInf =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idSubSistemaConta), VB6ComboBox)

        glfLblSubSistemaInf =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblSubSistemaConta), VB6Label)

        glfCboNaturezaSaldo =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idNaturezaSaldo), VB6ComboBox)

        glfchkPermiteInversao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idInversaoSaldo), VB6CheckBox)

        glfchkPermiteInversaoCorrente =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idInversaoSaldoCorrente), VB6CheckBox)

        glfchkFlagAlterado =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.flagiIdInversaoSaldoCorrente), VB6CheckBox)

        glfChkEventoPadrao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idEventoPadrao), VB6CheckBox)

        glfchkRetificadora =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idContaRetificadora), VBLibrary.VB6CheckBox)

        glfchkTransito =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idContaTransito), VBLibrary.VB6CheckBox)

        glfchkDeposito =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idContaDeposito), VBLibrary.VB6CheckBox)

        glfchkUtilizaFuncionamento =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idUtilizaFuncionamento), VB6CheckBox)

        glfMskCdFonteRecurso =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdFonteRecurso), SUMask)

        glfMskGrupoUG =
                CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdGrupoUG), SUMask)

        glfcboTipoContaTCE =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idTipoContaTC), VB6ComboBox)


        glfcboTipoConta =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idTipoConta), VBLibrary.VB6ComboBox)

        glfMskCdElencoPadraoTC =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdElencoPadraoTC), SUMask)

        glfMskUGVinculada =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdUGVinculada), SUMask)

        ' The tab container and the data tab are kept so other code of this screen can switch tabs
        ' without going back to the container.
        glfGuias =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.guiaPadrao), SUTab)

        glfGuiaDados =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.guiaDados), SUTab)

        glfMskCdSubtipoLancamento =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idSubtipoLancamento), SUMask)

        glfCboContaVinculada =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.contaVinculada), VB6ComboBox)

        glfLblTipoVinculo =
                CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblTipoVinculo), VB6Label)
        glfMskCdOrigemDestino =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdOrigemDestino),
                  SUMask)

        glfMskCdElencoPadraoTC =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdElencoPadraoTC), SUMask)
        glfCboOrigemConta =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idOrigemConta), VB6ComboBox)
        glfLblOrigemConta =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblOrigemConta), VB6Label)
        glfMskCdOrgao =
                CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdOrgao), SUMask)
        glfCboEncerramento =
                CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdEncerramento), VB6ComboBox)

        glfLblContaVinculada =
                CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblContaVinculada), VB6Label)

        glfLblTipoContaCorrente =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblTipoContaCorrente), VB6Label)
        glfCboContaRedutora =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cboContaRedutora), VB6ComboBox)

        glfCboIdFundo =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idFundo),
                  VBLibrary.VB6ComboBox)
        glfLblIdFundo = CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblIdFundo),
                              VBLibrary.VB6Label)

        glfCboIdFundo =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idFundo),
                  VBLibrary.VB6ComboBox)

        glfLblIdFundo = CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblIdFundo),
                              VBLibrary.VB6Label)

        glfCboVariacaoSaldo =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idVariacaoSaldo),
                  VB6ComboBox)

        glfLblVariacaoSaldo = CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblVariacaoSaldo),
                              VBLibrary.VB6Label)

        glfCboTipoMovimentacao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idTipoMovimentacao),
                  VB6ComboBox)

        glfLblTipoMovimentacao = CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblTipoMovimentacao),
                              VBLibrary.VB6Label)

        glfCboFreqMovimentacao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idFrequenciaMovimentacao),
                  VB6ComboBox)

        glfLblFreqMovimentacao = CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblFrequenciaMovimentacao),
                              VBLibrary.VB6Label)

        glfLblTipoContaTCE =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblTipoContaTCE), VBLibrary.VB6Label)

        glfLblTipoConta =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblTipoConta), VBLibrary.VB6Label)
        glfMskLegislacao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.dsLegislacao), SUMask)
        glfMskDtVigencia =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.dtVigencia), SUMask)

        glfLblContaCorrenteTCE =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblContaCorrenteTCE), VBLibrary.VB6Label)

        glfLblDsContaCorrenteTCE =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblDsContaCorrenteTCE), VBLibrary.VB6Label)

        glfLblContaCorrenteMSC =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblContaCorrenteMSC), VBLibrary.VB6Label)

        glfLblDsContaCorrenteMSC =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblDsContaCorrenteMSC), VBLibrary.VB6Label)

        glfFraAudesp =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraAudesp), VB6FrameNoBorder)

        glfButtonBar =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.buttonBarConta),
                  SUButtonBar)

        glfTrgFuncionamento =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.trgFuncionamento),
                  SUGrid)

        glfTrgFuncionamentoExc =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.trgFuncionamentoExc),
                  SUGrid)

        glfFraTiposConta =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraTiposConta),
                  VB6FrameNoBorder)

        glfFraContaContabil =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraContaContabil),
                  VBLibrary.VB6FrameNoBorder)
        glfTrvPrincipal =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.trvPrincipal),
                  VBLibrary.VB6TreeView)
        glfFraDefinicao =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraDefinicao),
                  VBLibrary.VB6FrameNoBorder)
        glfFraFonteRecurso =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraFonteRecurso),
                  VBLibrary.VB6FrameNoBorder)
        glfFraOutrosDados =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraOutrosDados),
                  VBLibrary.VB6FrameNoBorder)
        glfFraFuncionamento =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraFuncionamento),
                  VBLibrary.VB6FrameNoBorder)
        glfFraDadosTCE =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraDadosTce),
                  VBLibrary.VB6FrameNoBorder)

        glffraGrupoAssunto =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.fraGrupoAssunto),
                  VBLibrary.VB6Frame)
        ' The subject-group frame and its grid are bound as a pair.
        glftrgGrupoAssunto = CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.trgGrupoAssunto),
                                   SUControls.SUGrid)

        'BUE-6117 - JARQUIVO de Validacao para Ocorrencia do Plano de Contas
        glfcmdBuscaVigencia = DirectCast(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cmdBuscaVigencia), SUFocusButton)    'Suporte 490

        'CGU203
        glfcboIdSuperavitFinanc =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.idIndicadorSuperavit),
                VB6ComboBox)
        ' Combo and label for the surplus indicator are bound together; the loader resets this
        ' combo before filling it.
        glflblIdSuperavitFinanc =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lblIndicadorSuperavit),
                VB6Label)

        'PPPUB-3006
        glfMskCdContaPassivoFinanceiro =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdContaPassivoFinanceiro),
                  SUMask)

        'BALP-1387
        glfMskCdContaReduzida =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.cdContaReduzida), SUMask)

        'BALP-1333
        glflvwFonteRecurso =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.lvwFonteRecurso),
                  ListView)

        ' CPOCR-186
        glfMskProdutoFinanceiro =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.ProdutoFinanceiro),
                  SUMask)
        ' The mask and tooltip image bound here are passed straight into the
        ' ProdutoFinanceiroPadraoTela helper, so both must be assigned before it is constructed.
        glfImgProdutoFinanceiroToolTip =
            CType(glfObjetosVinculados.Objeto(PPAPlanoContaOcorrencia.ProdutoFinanceiroToolTip),
                  SUImage)

        'GRU-69001-CP TORRAVO-17076 Produto Finaceiro - INSERÇÃO
        glfProdutoFinanceiroPadraoTela =
            New ProdutoFinanceiroPadraoTela(glfMskProdutoFinanceiro, glfImgProdutoFinanceiroToolTip)

        ' These setup steps run only after every field above has been assigned, since they act on
        ' the bound controls. The SiaceMG adjustment runs last, after combos, visibility and
        ' financial fields are ready.
        subInicializaCombos()
        subCamposVisiveis()
        subInicializaCamposFinanceiro()

        'TORRAVO-16061
        subAjustaCamposSiaceMG()
    End Sub
#End Region

    ''' <summary>
    ''' Dispatches a lookup-button click by field key. Any key not listed falls through with the
    ''' default True, so unknown keys report success. Some handlers return values that are wrapped
    ''' in CBool, while the newer ones return Boolean directly.
    ''' </summary>
    Private Function ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
        Dim blnRetorno As Boolean = True

        Select Case parCampo
            Case PPAPlanoContaOcorrencia.cdUGVinculada
                blnRetorno = CBool(ClickButton_mskUgVinculada())
            Case PPAPlanoContaOcorrencia.cdGrupoUG
                blnRetorno = CBool(ClickButton_mskGrupoUG())
            Case PPAPlanoContaOcorrencia.cdFonteRecurso
                blnRetorno = CBool(ClickButton_glfmskcdFonteRecurso())
            Case PPAPlanoContaOcorrencia.cdElencoPadraoTC
                blnRetorno = CBool(ClickButton_glfmskCdElencoPadraoTC())
            Case PPAPlanoContaOcorrencia.cdOrgao
                blnRetorno = CBool(ClickButton_glfmskcdOrgao())
            Case PPAPlanoContaOcorrencia.idSubtipoLancamento
                blnRetorno = CBool(ClickButton_glfmskcdSubtipoLancamento())
            Case PPAPlanoContaOcorrencia.dtAlteracao
                blnRetorno = CBool(ClickButton_mskDtAlteracao())
            Case PPAPlanoContaOcorrencia.cdAplicacao
                blnRetorno = ClickButton_cdAplicacao()
            Case PPAPlanoContaOcorrencia.cdContaContabil
                blnRetorno = ClickButton_cdContaContabil()
            Case PPAPlanoContaOcorrencia.cdOrigemDestino
                blnRetorno = ClickButton_cdOrigemDestino()
            Case PPAPlanoContaOcorrencia.cmdBuscaVigencia
                blnRetorno = ClickButton_cmdBuscaVigencia()
            Case PPAPlanoContaOcorrencia.cdContaPassivoFinanceiro
                blnRetorno = ClickButton_cdContaPassivoFinanceiro()
            Case PPAPlanoContaOcorrencia.cdContaReduzida
                blnRetorno = ClickButton_cdContaReduzida()
        End Select

        Return blnRetorno
    End Function

    ''' <summary>
    ''' Lists the alteration dates and situations of the current ledger account and puts the chosen
    ''' date into the alteration-date mask. Returns False when the user picks nothing.
    ''' </summary>
    Private Function ClickButton_cmdBuscaVigencia() As Boolean
        Dim strCondicaoSql As String

        ' This initial True is overwritten in both branches below.
        ClickButton_cmdBuscaVigencia = True

        ' The filter is keyed on the account code typed in the screen, passed through
        ' funSQLAjustaString before being joined into the SQL text.
        strCondicaoSql = "cdContaContabil = " & funSQLAjustaString((glfMskCdContaContabil.Text))
        'Suporte 490 - inicio
        If fugLicencaUsoCliente() Then
            ' With a client licence, the filter is also limited by exercise year. For glbExercicio
            ' = 2020 it appends " AND YEAR(PPO.dtAlteracao)  = 2020". Years before 2016 use the
            ' "=<" operator instead.
            strCondicaoSql = strCondicaoSql & " AND YEAR(PPO.dtAlteracao) " & If(glbExercicio >= 2016, " = ", "=<") & glbExercicio
        End If
        'Suporte 490 - fim
        fugConsultaPlanoConta(strCondicaoSql, "@DtAlteracao idSituacao", "[Data] [Situação]", "15 15")

        ' glbItemSelect carries the dialog result. It is cleared after use so a later lookup does
        ' not see a stale selection. Focus is then returned to the date and TAB is sent to move
        ' past it.
        If glbItemSelect <> "" Then
            glfMskDtAlteracao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call subVoltaCampo(glfMskDtAlteracao)

            modRotinas.SendKeys("{TAB}", True)
            ClickButton_cmdBuscaVigencia = True
        Else
            ' On cancel, focus still returns to the date mask, but no TAB is sent.
            Call subVoltaCampo(glfMskDtAlteracao)
            ClickButton_cmdBuscaVigencia = False
        End If
    End Function

    'PCOTC-535
    Private Function ClickButton_cdOrigemDestino() As Boolean
        ' The hourglass is shown for the duration of the lookup and is set back to default before
        ' returning.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The lookup is driven by globals assigned here: connection, title, table, returned
        ' column, column names and widths. Each must be set before supConsultaTabela2 runs.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeDatabase = ""
        glbTituloConsulta = "Entidade Origem/Destino da Transferência Financeira"
        glbNomeTabela = "UnidadeGestora"

        ' For SC the dialog returns cdUnidadeGestora and shows it zero-padded to four digits.
        ' Elsewhere it returns TC_nrRegistro and adds it as an extra first column. Both branches
        ' list only UGs below 9000, ordered by code.
        If (glbUFPrefeitura = "SC") Then
            glbCampo = "{(String(4 - Len(Trim(Str(cdUnidadeGestora))),""0"") & Trim(Str(cdUnidadeGestora)))} dsUnidadeGestora"
            glbRetorno = "cdUnidadeGestora"
            glbSQL = "SELECT cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora < 9000"
            glbSQL = glbSQL & " ORDER BY cdUnidadeGestora"
            glbNomeColunas = "[UG] [Descrição]"
            glbTamanhoColunas = "6 40"
        Else
            glbCampo = "TC_nrRegistro {(String(4 - Len(Trim(Str(cdUnidadeGestora))),""0"") & Trim(Str(cdUnidadeGestora)))} dsUnidadeGestora"
            glbRetorno = "TC_nrRegistro"
            glbSQL = "SELECT TC_nrRegistro, cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora < 9000"
            glbSQL = glbSQL & " ORDER BY cdUnidadeGestora"
            glbNomeColunas = "[Origem/Destino] [UG] [Descrição]"
            glbTamanhoColunas = "15 6 40"
        End If

        supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)
        If glbItemSelect <> "" Then
            glfMskCdOrigemDestino.Text = glbItemSelect
            If (glbUFPrefeitura = "SC") Then
                ' The SC result is padded to four digits to match the displayed code, e.g. "7"
                ' becomes "0007".
                glfMskCdOrigemDestino.Text = VB6Methods.Format6(glfMskCdOrigemDestino.Text, "0000")
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Always reports success, whether or not a row was chosen.
        Return True

    End Function

    ''' <summary>
    ''' Opens the chart-of-accounts query at the date in the vigência mask, with single selection
    ''' only.
    ''' </summary>
    Private Function ClickButton_cdContaContabil() As Boolean
        Dim objConsulta As clsConsulta
        objConsulta = New clsConsulta

        objConsulta.Tipo = enuTipoConsulta.PlanoContas
        objConsulta.DataVigencia = glfMskDtVigencia.Text
        objConsulta.SelecaoMultipla = False

        If (objConsulta.Consultar()) Then
            ' Both the account code and its alteration date come from the same selected record, so
            ' the two masks stay consistent. TAB then moves focus onward.
            glfMskCdContaContabil.Text = objConsulta.Registros.FieldByName("cdContaContabil").AsInteger
            glfMskDtAlteracao.Text = objConsulta.Registros.FieldByName("dtAlteracao").AsString
            modRotinas.SendKeys("{TAB}")
        End If

        objConsulta = Nothing

        ' Returns True even when the query is cancelled; the masks are simply left unchanged.
        Return True
    End Function

End Class
