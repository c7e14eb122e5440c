' Collects the filters for a monthly expense balance report (month, órgão, unidade, UG, destino,
' projeto/atividade, fonte de recurso, código de aplicação) and then prints it. Form_Load sets
' masks, "all" codes and, for IAcetil, swaps the shared database globals; the first Paint runs the
' form clear, and Limpa loads the defaults. Imprime validates the filters, logs the query, loads
' page settings from ConfiguracaoRelatorio into the form-level loc fields and calls
' ImprimeDespesas. ImprimeComentarioFinal prints the stored closing comments. Form_Unload restores
' the database globals that Form_Load changed, so those two must stay paired.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm

    'Variaveis utilizadas para verificar se a UG informada e valida
    'Variaveis para armazenar a configuracao do relatorio

    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick

        ' Lookup result comes back through the shared glbItemSelect; it is copied only when
        ' non-empty and then reset so a later lookup on another field starts from an empty value.
        funConsultaTabela("FonteRecurso", True)
        If glbItemSelect <> "" Then
            mskcdFonteRecurso.Text = glbItemSelect
            'UPGRADE_WARNING: Couldn't resolve default property of object Null. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub
    ''' <summary>
    ''' Same lookup pattern as the fonte de recurso button, against the Orgao table.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick

        funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            mskCdOrgao.Text = glbItemSelect
            'UPGRADE_WARNING: Couldn't resolve default property of object Null. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If


    End Sub
    Private Sub mskCdProjetoAtividade_ButtonClick() Handles mskCdProjetoAtividade.ButtonClick

        ' Restricts the lookup to the chosen destino through glbWhere, e.g. destino "05" gives "
        ' AND cdDestino = 5"; an empty field gives Val = 0.
        glbWhere = " AND cdDestino = " & Val(mskCdDestino.Text)
        funConsultaTabela("ProjetoAtividade", True)
        If glbItemSelect <> "" Then
            mskCdProjetoAtividade.Text = glbItemSelect
            'UPGRADE_WARNING: Couldn't resolve default property of object Null. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Lookup and field update are delegated to clsGrupoUnidadeGestora with every group type
        ' allowed.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub
    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick


        ' Unidade lookup runs only once an órgão is filled; here glbWhere carries the órgão code
        ' itself, not a SQL fragment as in the projeto/atividade lookup.
        If supCampoPreenchido(mskCdOrgao) = True Then
            glbWhere = mskCdOrgao.Text
            funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then
                mskCdUnidade.Text = glbItemSelect
                'UPGRADE_WARNING: Couldn't resolve default property of object Null. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If
            ' After the lookup, glbNomeDatabase is pointed at a file under glbCaminhoDiretorio
            ' chosen by SISTEMA_ENTRADA; any other system value leaves it unchanged.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If

    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim I As Short

        'Permite a digitacao no form enquanto carrega a tela de resumo
        VBLibrary.VB6Methods.DoEvents6()

        'Inicio da validacao
        If supCampoPreenchido(mskDtMes) = False OrElse supCampoPreenchido(mskCdOrgao) = False OrElse supCampoPreenchido(mskCdUnidade) = False Then
            Exit Sub
        End If

        If glbUsaDepartamento = True Then
            If supCampoPreenchido(mskcdDepartamento) = False Then
                Exit Sub
            End If
        End If

        PorCodigoAplicacao = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object chkListaCodigoAplicacao.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If chkListaCodigoAplicacao.Value = VBRUN.CheckBoxConstants.vbChecked Then
            PorCodigoAplicacao = True
            ' locCodigoAplicacao is set from the unmasked field only when the typed code equals
            ' the "all" code computed in Form_Load.
            If CDbl(mskcdAplicacao.Text) = locTodosCodigoAplicacao Then
                locCodigoAplicacao = Val(supTiraMascara(mskcdAplicacao.Text, I))
            End If
        End If


        ' An empty UG falls back to the creation UG before the existence check.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        'Verifica se existe a Unidade Gestora
        If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
            locExisteUG.Value = funVerificaUG(CInt(mskCdOrgao.Text), CInt(mskCdUnidade.Text), CInt(mskcdUG.Text))
            If Trim(locExisteUG.Value) = "" Then
                Call supSMsgBox("Dados incorretos para a Unidade Gestora informada!", vbExclamation)
                Call supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If


        ' Option 0 keeps the checkboxes as set; option 1 clears empenhado bruto; option 2 also
        ' clears secondary expense and "sem movimento".
        If optOpcao.Item(0).Value = True Then

        ElseIf optOpcao.Item(1).Value = True Then
            'UPGRADE_WARNING: Couldn't resolve default property of object chkListaEmpenhadoBruto.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            chkListaEmpenhadoBruto.Value = VBRUN.CheckBoxConstants.vbUnchecked
        ElseIf optOpcao.Item(2).Value = True Then
            'UPGRADE_WARNING: Couldn't resolve default property of object chkListaEmpenhadoBruto.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            chkListaEmpenhadoBruto.Value = VBRUN.CheckBoxConstants.vbUnchecked
            'UPGRADE_WARNING: Couldn't resolve default property of object chkListaDespesaSecund.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            chkListaDespesaSecund.Value = VBRUN.CheckBoxConstants.vbUnchecked
            'UPGRADE_WARNING: Couldn't resolve default property of object chksemMovimento.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            chksemMovimento.Value = VBRUN.CheckBoxConstants.vbUnchecked

        End If

        ' Printing disables the button; Limpa is where it is switched back on.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        PorFonteRecurso = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object chkListaFonteRecurso.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If chkListaFonteRecurso.Value = VBRUN.CheckBoxConstants.vbChecked Then
            PorFonteRecurso = True
        End If

        glbFuncao = MyBase.Caption
        ' Log text omits "all" filters, e.g. month "3", órgão "02", unidade "001" gives
        ' "Relatório: mês 3, órgão 02, unidade 001", while órgão 99 and unidade 999 give
        ' "Relatório: mês 3" plus two spaces.
        glbServico = "Relatório: mês " & mskDtMes.Text & If(mskCdOrgao.Text <> "99", ", órgão " & mskCdOrgao.Text, " ") & If(mskCdUnidade.Text <> If(glbTamMascaraUnidade = 2, "99", "999"), ", unidade " & mskCdUnidade.Text, " ")

        'Monta Busca da tabela ConfiguracaoRelatorio
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = True Then
            'Permissão de acesso o usuário a tela.
            glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
            ' Reached only when the log insert returns True; reads the page settings for the
            ' report id set in Limpa (89).
            glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & loccdRelatorio
            ' IAcetil reads the configuration through the CP database handles; every other system
            ' uses the current glbDatabase.
            If SISTEMA_ENTRADA = "IAcetil" Then
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuDynaset, glbPlataforma, snpConfiguracaoRelatorio) Then

                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuDynaset, glbPlataforma, snpConfiguracaoRelatorio) Then
                    Exit Sub
                End If
            End If
            ' With no configuration row the defaults from Limpa stay: no skipped lines, no
            ' comments, footer "S", zero margins. idRodape = 1 maps to "S", any other value to
            ' "N".
            If snpConfiguracaoRelatorio.EOF = False Then
                'UPGRADE_WARNING: Couldn't resolve default property of object snpConfiguracaoRelatorio().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                'UPGRADE_WARNING: Couldn't resolve default property of object snpConfiguracaoRelatorio().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                'UPGRADE_WARNING: Couldn't resolve default property of object snpConfiguracaoRelatorio().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                'UPGRADE_WARNING: Couldn't resolve default property of object snpConfiguracaoRelatorio().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                'UPGRADE_WARNING: Couldn't resolve default property of object snpConfiguracaoRelatorio().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                'UPGRADE_WARNING: Couldn't resolve default property of object snpConfiguracaoRelatorio().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                'UPGRADE_WARNING: Couldn't resolve default property of object snpConfiguracaoRelatorio().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
            End If
            ' The loc settings must be filled before ImprimeDespesas runs; the form is cleared
            ' after printing.
            snpConfiguracaoRelatorio.Close()
            Call ImprimeDespesas()
            Call supLimpaForm(Me)
        End If

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


        ' With glbPermissaoUG 9999 the field shows the creation UG, otherwise the permitted UG,
        ' both padded to four digits (12 becomes "0012").
        If glbPermissaoUG = 9999 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Format(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object Format(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Pushes the UG code into clsGrupoUnidadeGestora and reloads its record so it matches the
        ' field.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)


        ' Month defaults to the movement date's month; the month label is cleared.
        mskDtMes.Text = Month(VariaveisGlobais.glbDtMovimento)
        lblDsMesExtenso.Caption = ""
        Call SubHabilitaDesabilitaOrgaoUnidade(True)
        mskCdOrgao.Text = "99"
        ' "All" codes follow mask width: unidade 2 digits gives 99, else 999; departamento 2 gives
        ' 99, 3 gives 999, otherwise 9999.
        mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
        If glbUsaDepartamento = True Then
            mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
        End If
        mskCdOrgao.Description = "99 - Todos"
        mskCdUnidade.Description = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
        If glbUsaDepartamento = True Then
            mskcdDepartamento.Description = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
        End If
        mskCdDestino.Text = "99"
        mskCdProjetoAtividade.Text = "9999"
        lblDsDestino.Caption = "99 - Todos"
        mskCdProjetoAtividade.Description = "9999 - Todos"
        mskCdProjetoAtividade.Enabled = True

        'UPGRADE_WARNING: Couldn't resolve default property of object chkIntra.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        chkIntra.Value = VBRUN.CheckBoxConstants.vbChecked
        'UPGRADE_WARNING: Couldn't resolve default property of object chkIntra.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        chkIntra.Enabled = False

        ' Intra starts checked and locked; from movement year 2007 on it is unlocked when the UG
        ' is 9000 or above or the UG's accounting form is Xbrl.
        If Year(VariaveisGlobais.glbDtMovimento) >= 2007 Then
            If Val(mskcdUG.Text) >= 9000 Or funBuscaIdFormaContabilizacaoUG(mskcdUG.Text) = enuTipoBaseDados.Xbrl Then
                chkIntra.Value = VBRUN.CheckBoxConstants.vbChecked
                chkIntra.Enabled = True
            End If
        End If

        ' Defaults for the page settings; Imprime overwrites them only when a
        ' ConfiguracaoRelatorio row exists for report 89.
        loccdRelatorio = 89
        locdsTitulo1 = "Balancete da Despesa"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        sbbButtonBar.ButtonEnabled("Imprime") = True

        optOpcao.Item(0).Value = True
        chkListaEmpenhadoBruto.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chksemMovimento.Value = VBRUN.CheckBoxConstants.vbUnchecked
        'UPGRADE_WARNING: Couldn't resolve default property of object chksemMovimento.Visible. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        chksemMovimento.Visible = False
        ' In secondary-expense mode both secondary listing and "sem movimento" start checked and
        ' the latter becomes visible.
        If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
            chkListaDespesaSecund.Value = VBRUN.CheckBoxConstants.vbChecked
            chksemMovimento.Value = VBRUN.CheckBoxConstants.vbChecked
            chksemMovimento.Visible = True
        End If

        ' Fonte de recurso starts disabled and set to the all-9 code computed in Form_Load.
        mskcdFonteRecurso.Enabled = False
        mskcdFonteRecurso.Text = locTodasFonteRecurso
        mskcdFonteRecurso.Description = "Todas"
        chkListaFonteRecurso.Value = VBRUN.CheckBoxConstants.vbUnchecked

        ' When código de aplicação is in use, it is reset to its "all" value and both the field
        ' and its checkbox are locked.
        If glbidUtilizaAplicacao <> 0 Then

            chkListaCodigoAplicacao.Value = VBRUN.CheckBoxConstants.vbUnchecked

            Call subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblAplicacao, False, 0)
            mskcdAplicacao.Description = lblAplicacao.Caption
            chkListaCodigoAplicacao.Enabled = False
            mskcdAplicacao.Enabled = False

        End If

        supCentralizaForm(Me)

        ' Focus starts on the UG field after every clear.
        supVoltaCampo(mskcdUG)

    End Sub
    Private Sub Form_Load() Handles MyBase.Load


        Call subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        ' Label shows the trimmed month name, "/" and the movement year.
        mskDtMes.Text = Month(VariaveisGlobais.glbDtMovimento)
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(VariaveisGlobais.glbDtMovimento)

        If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
            chkListaDespesaSecund.Visible = True
        End If

        ' Masks allow two or three digits for unidade and two to four for departamento, matching
        ' the "all" codes used in Limpa.
        mskCdUnidade.Mask = If(glbTamMascaraUnidade = 2, "#0", "##0")
        If glbUsaDepartamento = True Then
            mskcdDepartamento.Visible = True
            mskcdDepartamento.Mask = If(glbTamMascaraDepartamento = 2, "#0", If(glbTamMascaraDepartamento = 3, "##0", "###0"))
            ' Department caption is the text of glbDesCabDepartamento before its first ".", plus
            ' ":", e.g. "Departamento.Resumo" gives "Departamento:".
            mskcdDepartamento.Caption = Trim(Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1)) & ":"
        Else
            mskcdDepartamento.Visible = False
        End If

        ' Tag defers the form clear to the first Paint, after the form is shown.
        Me.Tag = "#LIMPAR#"

        ' For IAcetil the shared database globals are switched to the CP ones while this form is
        ' open; Form_Unload switches them back to the IA ones.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        'Inicializar mascara da FonteRecurso
        glfMascaraFonteRecurso = fugRetornaMascara(enuMascara.enumsk_fonterecurso, VBLibrary.VB6Methods.CDate6("12/31/" & CStr(glbExercicio)))
        ' Fonte de recurso mask comes from the mask set for 31 December of the exercise year.
        mskcdFonteRecurso.Mask = glfMascaraFonteRecurso

        ' "All" fonte code is one "9" per character left after supTiraMascara strips the mask,
        ' e.g. four characters give "9999".
        locTodasFonteRecurso = VBLibrary.VB6Methods.String6(VBLibrary.VB6Methods.Len6(supTiraMascara(glfMascaraFonteRecurso, 1)), "9")

        ' With código de aplicação unused both controls are hidden; value 2 relabels the checkbox,
        ' and the "all" code read here is what Imprime compares against.
        If glbidUtilizaAplicacao = enuidAplicacao.Nao_Utiliza_Codigo_Aplicacao Then
            chkListaCodigoAplicacao.Visible = False
            mskcdAplicacao.Visible = False
        Else
            If glbidUtilizaAplicacao = 2 Then
                chkListaCodigoAplicacao.Caption = "Por Det&alhamento da Fonte"
            End If

            locTodosCodigoAplicacao = funRetornaCodigoTodosAplicacao("")
        End If

    End Sub
    Private Sub Form_Paint() Handles Me.Paint

        ' Tag is reset before clearing so later repaints do not clear the form again; KeyPreview
        ' is turned on only after that first clear.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        ' Hides first, then restores the IA database globals changed in Form_Load.
        Me.Hide()
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If
        ' When launched from IGcetil, Alt+F4 is sent to close the caller too.
        If glbChamadoIGcetil Then
            Call SendKeys("%{F4}", False)
        End If

        clsGrupoUnidadeGestora = Nothing

    End Sub
    ''' <summary>
    ''' Prints the up to three closing comments loaded from ConfiguracaoRelatorio, after
    ''' locnrSaltoLinhas blank lines, all at one shared indent.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()


        Dim I As Short
        Dim locAux1 As Short
        Dim locNrEspacos As Short

        ' Nothing is printed, not even the blank lines, when all three comments are blank.
        If Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "" Then Exit Sub

        For I = 1 To locnrSaltoLinhas
            Call supImprimeLinha(" ", "")
        Next

        locAux1 = VBLibrary.VB6Methods.Len6(RTrim(locdsComentario1))
        locAux1 = If(locAux1 > VBLibrary.VB6Methods.Len6(RTrim(locdsComentario2)), locAux1, VBLibrary.VB6Methods.Len6(RTrim(locdsComentario2)))
        locAux1 = If(locAux1 > VBLibrary.VB6Methods.Len6(RTrim(locdsComentario3)), locAux1, VBLibrary.VB6Methods.Len6(RTrim(locdsComentario3)))
        ' Indent shrinks as the longest right-trimmed comment grows: length 45 gives Int(2.25) = 2
        ' and 1 + 4*10 = 41; lengths 0 to 19 give 61.
        locNrEspacos = 1 + (6 - Int(locAux1 / 20)) * 10

        ' A form feed is sent first when the remaining lines cannot hold comments 2 and 3 together
        ' (3 lines) or comment 2 alone (2 lines).
        If Trim(locdsComentario2) <> "" And Trim(locdsComentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                Call supImprimeLinha(Chr(12), "")
            End If
        ElseIf Trim(locdsComentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                Call supImprimeLinha(Chr(12), "")
            End If
        End If

        If Trim(locdsComentario1) <> "" Then
            ' Each line starts as 132 spaces; the start column adds the count of leading spaces
            ' removed by Trim, so "  Obs" is placed two columns past locNrEspacos.
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(locdsComentario1), VBLibrary.VB6Methods.Len6(Trim(locdsComentario1)), "E", locNrEspacos + VBLibrary.VB6Methods.Len6(RTrim(locdsComentario1)) - VBLibrary.VB6Methods.Len6(Trim(locdsComentario1)))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(locdsComentario2) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(locdsComentario2), VBLibrary.VB6Methods.Len6(Trim(locdsComentario2)), "E", locNrEspacos + VBLibrary.VB6Methods.Len6(RTrim(locdsComentario2)) - VBLibrary.VB6Methods.Len6(Trim(locdsComentario2)))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(locdsComentario3) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(locdsComentario3), VBLibrary.VB6Methods.Len6(Trim(locdsComentario3)), "E", locNrEspacos + VBLibrary.VB6Methods.Len6(RTrim(locdsComentario3)) - VBLibrary.VB6Methods.Len6(Trim(locdsComentario3)))
            Call supImprimeLinha(locLinha, "")
        End If

    End Sub
End Class
