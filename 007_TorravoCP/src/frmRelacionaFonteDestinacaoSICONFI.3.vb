' Lets the user filter funding sources, load their relationships to destinations into a grid, and
' clear the form back to its starting state. All of this is driven through form-level glf fields.
' Form_Load builds the application-code mask and sets up the grid, combos and report parameters.
' Each search, and each Limpa, first sets the cached collections to Nothing and then calls
' subCarregaServicos. That method creates each service the first time it is needed and rebuilds
' the collections and lookup dictionaries from those services. Helpers raise errors again with
' their own method name as source, and cmdBusca_Click shows the message to the user.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao

Partial Public Class frmRelacionaFonteDestinacaoSICONFI
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Sets the cached lists to Nothing before subCarregaServicos so they are fetched again. It
    ''' must run before funExisteRelacionamentoPadrao, because glfFonteDestinacaoServico is only
    ''' certain to exist once subCarregaServicos has run.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        supLimpaObjetosForm(Me)
        subVerificaCampos()
        TabPrincipal.Tab = 0
        lblRegistros.Caption = ""
        subLimpaGrid()
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Imprime") = False
        ProgressBar.Value = 0
        chkApenasAtivas.Checked = True
        subInicializaListasNegocio()
        optRelacionamento(indOpcaoTodos).Value = True
        subCarregaServicos()
        glfExisteRelacionamentoPadrao = glfFonteDestinacaoServico.funExisteRelacionamentoPadrao()
        optRelacionamento_003.Visible = fugLicencaUsoCliente() AndAlso glfExisteRelacionamentoPadrao
        optRelacionamento_004.Visible = fugLicencaUsoCliente() AndAlso glfExisteRelacionamentoPadrao
        fraLegenda.Visible = glfExisteRelacionamentoPadrao

        ' The And operator calls fugLicencaUsoCliente on every line. The first two buttons also
        ' need a default relationship to exist. The third button needs an exercise year after 2019
        ' instead: with glbExercicio = 2019 it stays hidden.
        sbbButtonBar.ButtonVisible(btnRelacionamentoAutomatico) = fugLicencaUsoCliente() And glfExisteRelacionamentoPadrao And (glbFormaContabilizacao <> enuTipoBaseDados.tiplSTN)
        sbbButtonBar.ButtonVisible("Relacionamentos Alterados pelo Usuário") = fugLicencaUsoCliente() And glfExisteRelacionamentoPadrao And (glbFormaContabilizacao <> enuTipoBaseDados.tiplSTN)
        sbbButtonBar.ButtonVisible(btnRelacionamentoAutomatico2) = fugLicencaUsoCliente() And (glbFormaContabilizacao <> enuTipoBaseDados.tiplSTN) AndAlso glbExercicio > 2019

        sbbButtonBar.ButtonEnabled(btnImportarCSV) = False
    End Sub

    ''' <summary>
    ''' Each service is created and initialised only when its field is Nothing. The services then
    ''' stay alive between calls, while the active-only flag is set again on every call. A
    ''' collection and its dictionary are rebuilt only after subInicializaListasNegocio has set the
    ''' collection to Nothing.
    ''' </summary>
    Private Sub subCarregaServicos()

        Try
            Dim xFonteDestinacao As Object
            Dim xFonteRecurso As Object
            Dim xDetalhamentoFR As Object

            If glfFonteDestinacaoServico Is Nothing Then
                glfFonteDestinacaoServico = New FonteDestinacaoServico()
                ' The first month of the bimester chosen in the combo is read only when the
                ' service is first created. A later change of bimester does not reach an existing
                ' service.
                glfFonteDestinacaoServico.Inicializar(modCalendario.ObterPrimeiroMesBimestre(fugRetornaValorCombo(cboDtBimestreReferencia)), enuOrigemFonteDestinacao.enuOrigemSICONFI)
            End If
            glfFonteDestinacaoServico.AlteraFlagObterApenasFontesAtivas(chkApenasAtivas.Checked)

            If glfFonteRecursoServico Is Nothing Then
                glfFonteRecursoServico = New FonteRecursoServico()
                glfFonteRecursoServico.Inicializar()
            End If
            glfFonteRecursoServico.AlteraFlagObterApenasFontesAtivas(chkApenasAtivas.Checked)

            If glfDetalhamentoFonteRecursoServico Is Nothing Then
                glfDetalhamentoFonteRecursoServico = New DetalhamentoFonteSRV()
                glfDetalhamentoFonteRecursoServico.Inicializar()
            End If

            If glfFontesDestinacoes Is Nothing Then
                glfFontesDestinacoes = New Collection
                ' Fills the new collection in place. The dictionary below is then keyed by the
                ' trimmed idFonte, so lookups must use trimmed codes.
                glfFonteDestinacaoServico.ObterFontesSemRelacionamentos(enuNivelFonte.enuNivelnatureza_ApartirNivel2, glfFontesDestinacoes)

                glfDicFonteDestinacao = Nothing
                glfDicFonteDestinacao = New VBLibrary.VB6Dictionary
                For Each xFonteDestinacao In glfFontesDestinacoes
                    glfDicFonteDestinacao.Add(Trim(xFonteDestinacao.idFonte), xFonteDestinacao)
                Next
            End If

            If glfFontesdeRecursos Is Nothing Then
                glfFontesdeRecursos = New Collection
                ' The reference date is the last day of the exercise year. For example,
                ' glbExercicio = 2023 gives CDate6("31/12/2023").
                glfFonteRecursoServico.ObterFontesdeRecursos(VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio), glfFontesdeRecursos)

                glfDicFonteRecursoDTO = New VBLibrary.VB6Dictionary
                For Each xFonteRecurso In glfFontesdeRecursos
                    glfDicFonteRecursoDTO.Add(Trim(xFonteRecurso.cdFonte), xFonteRecurso)
                Next
            End If

            If glfDetalhamentosFontesdeRecursos Is Nothing Then
                glfDetalhamentosFontesdeRecursos = New Collection
                ' Here the active-only filter comes from chkApenasAtivas.Value as an argument,
                ' whereas the other two services get it through AlteraFlagObterApenasFontesAtivas.
                glfDetalhamentoFonteRecursoServico.ObterDetalhamentosFontesdeRecurso(VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio), glfDetalhamentosFontesdeRecursos, chkApenasAtivas.Value)

                glfDicDetalhamentoFonteDTO = New VBLibrary.VB6Dictionary
                For Each xDetalhamentoFR In glfDetalhamentosFontesdeRecursos
                    glfDicDetalhamentoFonteDTO.Add(Trim(xDetalhamentoFR.cdAplicacao), xDetalhamentoFR)
                Next
            End If

            ' Runs on every call, even when the detail collection was not rebuilt. In that case
            ' the service gets the dictionary from the last rebuild.
            glfFonteDestinacaoServico.InicializaDicionarioDetFonteDTO(glfDicDetalhamentoFonteDTO)
        Catch ex As Exception
            ' Raises the error again with its number and description, and with this method as
            ' source. The caller ends up showing Err.Description.
            Err.Raise(Err.Number, "frmRelacionaFonteDestinacaoSICONFI.subCarregaServicos", Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Only the collections are cleared. The service objects are kept, so the next
    ''' subCarregaServicos call fetches the data again without creating the services anew.
    ''' </summary>
    Private Sub subInicializaListasNegocio()
        glfFontesDestinacoes = Nothing
        glfFontesdeRecursos = Nothing
        glfDetalhamentosFontesdeRecursos = Nothing
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Caption = "Relacionamento da Destinação de Recursos"
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)



        glfParametros = New clsParametrosPL()

        glfParametros.CarregaVigencia("")

        ' The code-application mask takes precedence over the detail mask. When neither is used,
        ' the mask stays empty and the field is hidden further down.
        glfMascaraAplicacao = ""
        If glfParametros.UtilizaCodigoAplicacao Then
            glfMascaraAplicacao = glfParametros.MascaraCodigoAplicacao
        ElseIf glfParametros.UtilizaDetalhamentoFR Then
            glfMascaraAplicacao = glfParametros.MascaraDetalhamentoFR
        End If

        ' Turns the stored mask into the control's format. For example, "##,###" becomes "00.000".
        glfMascaraAplicacao = Replace(glfMascaraAplicacao, ",", ".")
        glfMascaraAplicacao = Replace(glfMascaraAplicacao, "#", "0")

        glfRelacionarDetalhamentoFR = glfParametros.UtilizaCodigoAplicacao Or glfParametros.UtilizaDetalhamentoFR

        mskcdCodigoAplicacao.Caption = If(glfParametros.UtilizaCodigoAplicacao,
                                                "Código de Aplicação",
                                                "Detalhamento da Fonte de Recurso")


        mskcdCodigoAplicacao.DataType = SUControls.SUMaskDataType.mskAplicacao
        mskcdCodigoAplicacao.Mask = glfMascaraAplicacao
        mskcdCodigoAplicacao.Visible = glfParametros.UtilizaCodigoAplicacao Or glfParametros.UtilizaDetalhamentoFR

        mskCdFonteRecursoSistema.Mask = glbMascaraFonteRecurso

        chkApenasAtivas.Checked = True

        If glbidUtilizaAplicacao = enuidAplicacao.idaFE Then
            chkFrcMovimento.Caption = "Consultar Fontes de Recurso com movimentação no exercício"
            trgRelacionamentoEntidade.Header = "Fontes de Recurso x Destinação de Recursos"
            trgRelecionamentosEfetuados.Header = "Fontes de Recurso da Entidade"
            fraFiltroNaturezas.Caption = "Filtro das Fontes de Recurso"
        End If

        subMontaGrid(True)

        subPreencheCombo()

        ' The number passed here is 1 when SISTEMA_ENTRADA is "ORCETIL" in any letter case, and 87
        ' otherwise.
        funParametrosRelatorio(SISTEMA_ENTRADA, 933, If(UCase(SISTEMA_ENTRADA) = "ORCETIL", 1, 87), "I", "Relacionamento Fonte Destinação", "<@                                      @>Relacionamento Fonte Destinação         Folha: " & ChrW(14) & "####", "<@                                      @>       <@                      @>", " ")

        Me.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' The form is disabled and the hourglass shown while the search runs. On error the form is
    ''' re-enabled before the message box, so the user can still act afterwards.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click
        Try
            Me.Enabled = False
            VisualBasic6_Support.Screen6.MousePointer = vbHourglass

            subBuscaRelacionamentos()

            VisualBasic6_Support.Screen6.MousePointer = vbDefault
            Me.Enabled = True
        Catch ex As Exception
            Me.Enabled = True
            supSMsgBox(Err.Description, vbExclamation)
            VisualBasic6_Support.Screen6.MousePointer = vbDefault
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' The steps run in this order: empty the grid, drop the cached lists, reload them, rebuild the
    ''' grid layout, then fill the grid. Because of this, every search reads fresh data from the
    ''' services.
    ''' </summary>
    Private Sub subBuscaRelacionamentos()
        Try
            subLimpaGrid()
            subInicializaListasNegocio()
            subCarregaServicos()
            ' This is the same condition that decides later whether Grava is enabled. Option 3
            ' selected, or a tiplSTN base, gives False here and keeps Grava disabled.
            subMontaGrid(Not optRelacionamento(3).Value And glbFormaContabilizacao <> enuTipoBaseDados.tiplSTN)

            ' The code typed in the application field is first expanded by
            ' funRetornaCodigoAplicacaoCompleto. The five option buttons are passed as separate
            ' flags.
            subCarregaGrid(mskCdFonteRecursoSistema.Text, funRetornaCodigoAplicacaoCompleto(mskcdCodigoAplicacao.Text), chkFrcMovimento.Value = vbChecked,
                           optRelacionamento(indOpcaoTodos).Value, optRelacionamento(indOpcaoSemRelacionamento).Value,
                           optRelacionamento(indOpcaoComRelacionamentoAnterior).Value, optRelacionamento(indOpcaoComRelacionamentoAlterado).Value,
                           optRelacionamento(indOpcaoComRelacionamentoPadraoAlterado).Value)
            trgRelacionamentoEntidade.Enabled = True
            ' When nothing is found, only a message is shown and the Grava and Imprime buttons are
            ' left unchanged.
            If glfGridRelacionamentoEntidade.Dados.Count = 0 Then
                supSMsgBox("Não foram encontradas Destinação de Recursos para o filtro informado.", vbExclamation)
            Else
                sbbButtonBar.ButtonEnabled("Grava") = Not (glbFormaContabilizacao = enuTipoBaseDados.tiplSTN) And Not optRelacionamento(3).Value
                sbbButtonBar.ButtonEnabled("Imprime") = True
            End If
            ' Refreshes the grid whether or not any rows were found.
            glfGridRelacionamentoEntidade.Atualiza()
        Catch ex As Exception
            Err.Raise(Err.Number, "frmRelacionaFonteDestinacaoSICONFI.subBuscaRelacionamentos", Err.Description)
        End Try
    End Sub


End Class
