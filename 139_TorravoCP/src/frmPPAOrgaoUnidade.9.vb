' Maintains rows of the PPAOrgaoUnidade table, which are keyed by plan code, version, organ code,
' unit code and exercise date, through a cascade of masked key fields. Form_Load prepares the
' screen: the report layout, button permissions, whether the department field is used, the fixed
' budget-unit-type list and the database connection. The user fills the version, organ and unit in
' that order. Each field's Leave handler queries the table, fills the description fields, sets the
' button state from glfStatusPPA and then locks its own key field. The Limpa button handler walks
' back one level of that chain at a time. The handlers share the global glbSQL and glbDadosPPA,
' and the form-level recordset snfOrgaoUnidade.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao.Core
Imports FluentValidation
Imports GARMETIX.Financeira.Aplicacao.Canonico
Imports GARMETIX.Financeira.Dominio.Core.Constante
Imports CORPORATIVO = GARMETIX.Financeira.Aplicacao
Imports CP = GARMETIX.Financeira.CP.Aplicacao
Imports MODULO = GARMETIX.Financeira.Aplicacao


Partial Public Class frmPPAOrgaoUnidade
    Inherits SUForm

#Region "Declarações"
#End Region


    ''' <summary>
    ''' Decides how far to roll back by finding the first empty key field: organ, then unit, then
    ''' department. Each branch clears that level and the one above it, then returns focus to the
    ''' field being re-entered. The common resets after the If apply to every branch.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Dim snfProgramas As DAORecordset
        Try
            ' No organ means a full reset. In the PPA module the version is also cleared and
            ' reopened, so the user starts again from the version field.
            If mskcdOrgao.Text = "" Then
                'limpando departamento
                mskcdUnidadeGestora.Description = ""
                mskcdUnidadeGestora.Clear()
                mskcdOrgao.Enabled = True
                mskcdUnidade.Enabled = True
                subUtilizaDepartamento()
                mskcdUnidadeGestora.Enabled = True
                subControleBotoes()

                lblOperacao.Caption = ""
                If glbModuloPPA Then
                    glfStatusPPA = ""
                    mskNrVersao.Clear()
                    mskNrVersao.Enabled = True
                    mskDsOrgao.Caption = "Descrição:"
                End If

                mskDsCampoAtuacao.Visible = False
                mskDsLegislacao.Visible = False

            ElseIf mskcdUnidade.Text = "" Then
                'limpando Unidade Executora
                mskcdOrgao.Text = ""
                mskcdOrgao.Description = ""
                mskcdUnidadeGestora.Description = ""
                mskcdUnidadeGestora.Clear()
                mskcdOrgao.Enabled = True
                mskcdUnidade.Enabled = True
                mskcdDepartamento.Enabled = True
                mskcdUnidadeGestora.Enabled = True
                lblOperacao.Caption = ""
                subControleBotoes()

                mskDsCampoAtuacao.Visible = False
                mskDsLegislacao.Visible = False

                mskDsOrgao.Caption = "Descrição:"
                supVoltaCampo(mskcdOrgao)
            ElseIf mskcdDepartamento.Text = "" Then
                'limpando Unidade Executora
                mskcdUnidade.Text = ""
                mskcdUnidade.Description = ""
                mskcdUnidadeGestora.Description = ""
                mskcdUnidadeGestora.Clear()
                lblOperacao.Caption = ""
                mskcdUnidade.Enabled = True
                mskcdDepartamento.Enabled = True
                mskcdUnidadeGestora.Enabled = True

                mskDsCampoAtuacao.Visible = True
                mskDsLegislacao.Visible = True


                mskDsCampoAtuacao.Visible = False
                mskDsLegislacao.Visible = False
                mskDsOrgao.Caption = "Descrição:"
                supVoltaCampo(mskcdUnidade)
            ElseIf mskcdDepartamento.Text = " " Then
                'limpando Unidade Executora
                mskcdUnidadeGestora.Clear()
                mskcdUnidadeGestora.Description = ""
                mskcdDepartamento.Enabled = True
                mskcdUnidadeGestora.Enabled = True
                lblOperacao.Caption = ""
                mskDsOrgao.Caption = "Descrição:"
                supVoltaCampo(mskcdDepartamento)
            Else
                mskcdUnidadeGestora.Enabled = True
                mskcdUnidadeGestora.Clear()
                mskcdUnidadeGestora.Description = ""
                mskcdDepartamento.Enabled = True
                mskcdDepartamento.Clear()
                lblOperacao.Caption = ""

                mskDsCampoAtuacao.Visible = True
                mskDsLegislacao.Visible = True

                supVoltaCampo(mskcdDepartamento)
            End If
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonVisible("Desfaz") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskDsOrgao.Text = ""
            mskDsCampoAtuacao.Text = ""
            mskDsLegislacao.Text = ""
            mskEntidadeExecutoraTCE.Text = ""
            ' Index 0 is the first entry added in Form_Load, "01 - Prefeitura Municipal".
            cbotpUnidOrcam.ListIndex = 0
            mskCNPJ.Text = ""
            mskcdTipoUnidadeAdm.Text = ""
            mskcdTipoUnidadeAdm.Description = ""
            ' The PPA parameters are read again so that department visibility follows the current
            ' plan. If that lookup fails, the Sub exits here and skips the print-button, focus and
            ' mouse-pointer steps below.
            If glbModuloPPA Then
                mskcdDepartamento.Visible = False
                If Not funBuscaParametrosPPAVigente(glbDadosPPA.cdPPA, snfProgramas) Then
                    Exit Sub
                End If
                If Not snfProgramas.EOF Then
                    If snfProgramas("IdUsaDepartamento").Value = "S" Then
                        mskcdDepartamento.Visible = True
                        ' The field caption comes from the parameter's short department name with
                        ' a colon added.
                        mskcdDepartamento.Caption = Trim(snfProgramas("dsDeptoReduzido").Value) & ":"
                    End If
                End If
                snfProgramas.Close()
                ' Focus jumps to the department only when a real unit (code above zero) is still
                ' present and the department field is both shown and enabled.
                If Val(mskcdUnidade.Text) > 0 And mskcdDepartamento.Visible And mskcdDepartamento.Enabled Then
                    supVoltaCampo(mskcdDepartamento)
                End If
                sbbButtonBar.ButtonEnabled("Imprime") = False
            Else
                sbbButtonBar.ButtonEnabled("Imprime") = True
            End If

            ' In LOA mode focus returns to the organ only while it is editable. Outside LOA the
            ' version field is reopened and focused. In LOA mode with the organ locked, focus does
            ' not move.
            If (glbModuloLOA And mskcdOrgao.Enabled) Then
                supVoltaCampo(mskcdOrgao)
            Else
                If Not glbModuloLOA Then
                    mskNrVersao.Enabled = True
                    supVoltaCampo(mskNrVersao)
                End If
            End If


            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch exn As Exception
            ' Any exception is turned into a translated message and shown as a critical message
            ' box, so the handler never raises the error to its caller.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    Private Sub Form_Load()

        subPoeHelpContexIdObjetos(Me)
        funParametrosRelatorio("ORcetil", 688, 126, "I", "Relação Cad.de Orgão Unidade do PPA", "<@                                           @><@                                                         @>      Folha: " & ChrW(14) & "#### ", "<@                                                   @>", " ")
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        'tratamento para deixar os Labels sobrebostos nas moldura transparentes
        supTornaLabelTransparente(Me)
        ' Marks the form's first pass; other handlers read this flag.
        glfPrimeiraVez = True

        ' The TCE executing-entity field and its label appear only for municipalities whose state
        ' is SP. The Leave handlers also recompute this field only in that case.
        If glbUFPrefeitura = "SP" Then
            mskEntidadeExecutoraTCE.Visible = True
            lblEntidadeExecutoraTCE.Visible = True
        End If

        ' In LOA mode, when the plan data cannot be loaded, a plan is created with
        ' funCriaPPA(2010) and the load is tried once more. The result of that second attempt is
        ' not checked.
        If glbModuloLOA Then
            If Not CarregaDadosPPALOA() Then
                funCriaPPA(2010)
                CarregaDadosPPALOA()
            End If
            mskNrVersao.Text = glbDadosPPA.nrVersao
            AjustaFormularioLOA(framePPA, frameClassificacao, Me)
        Else
            ' Outside LOA the department field stays hidden unless the current plan's parameter
            ' IdUsaDepartamento equals "S". If the parameter lookup fails, Form_Load ends here
            ' without filling the combo, hiding buttons or opening the LOA database.
            Dim snfDepartamento As DAORecordset
            mskcdDepartamento.Visible = False
            If Not funBuscaParametrosPPAVigente(glbDadosPPA.cdPPA, snfDepartamento) Then
                Exit Sub
            End If
            If Not snfDepartamento.EOF Then
                If snfDepartamento("IdUsaDepartamento").Value = "S" Then
                    mskcdDepartamento.Visible = True
                    mskcdDepartamento.Caption = Trim(snfDepartamento("dsDeptoReduzido").Value) & ":"
                End If
            End If
            snfDepartamento.Close()
        End If

        'TC8678
        'cbotpUnidOrcam preencher com os dados da tabela TipoUnidadeOrcamentaria
        'tivemos problema de performace na tela de Orgão x Unidade
        cbotpUnidOrcam.AddItem("01 - Prefeitura Municipal", -1)
        cbotpUnidOrcam.AddItem("02 - Câmara Municipal", -1)
        cbotpUnidOrcam.AddItem("03 - Secretaria da Educação", -1)
        cbotpUnidOrcam.AddItem("04 - Secretaria da Saúde", -1)
        cbotpUnidOrcam.AddItem("05 - RPPS (exceto Autarquia)", -1)
        cbotpUnidOrcam.AddItem("06 - Autarquia (exceto RPPS)", -1)
        cbotpUnidOrcam.AddItem("07 - Autarquia/Fund (RPPS)", -1)
        cbotpUnidOrcam.AddItem("08 - Fundação (exceto RPPS)", -1)
        cbotpUnidOrcam.AddItem("09 - Empresa Estatal Dependente", -1)
        cbotpUnidOrcam.AddItem("10 - Empresa Estatal Não Dependente", -1)
        cbotpUnidOrcam.AddItem("11 - Consórcio", -1)
        cbotpUnidOrcam.AddItem("12 - Outras", -1)
        cbotpUnidOrcam.ListIndex = 0

        ' Inserting, altering, extinguishing, the blocked indicator and undo are all hidden at
        ' start. The Leave handlers later show Bloqueado and Desfaz depending on the plan status.
        sbbButtonBar.ButtonVisible("Insere") = False
        sbbButtonBar.ButtonVisible("Altera") = False
        sbbButtonBar.ButtonVisible("Extingue") = False
        sbbButtonBar.ButtonVisible("Bloqueado") = False
        sbbButtonBar.ButtonVisible("Desfaz") = False


        funAbreBancoDadosSQL_LOA(0, 0)

    End Sub


    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        Dim snf As DAORecordset
        ' Runs only when the field passes validation and is filled. An empty organ code is left
        ' for Limpa to handle.
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                ' Organ code 99 is rejected, and focus stays on the field.
                If Val(mskcdOrgao.Text) = 99 Then
                    supVoltaCampo(mskcdOrgao)
                    supSMsgBox("M2661 - Código não pode ser 99!", vbExclamation)
                    Exit Sub
                End If
                mskcdOrgao.Text = mskcdOrgao.Text
                ' When the user may not access the organ, focus is sent back and no lookup is
                ' made.
                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    supVoltaCampo(mskcdOrgao)
                    Exit Sub
                End If
                mskDsOrgao.Caption = "Descrição do Órgão:"
                ' The organ's own record is the row whose unit code is 0. For plan 5, version 1
                ' and organ 3, the filter is cdChavePrimaria = 5 AND nrVersao = 1 AND cdOrgao = 3
                ' AND cdUnidade = 0 plus the plan's start date.
                glbSQL = "SELECT * FROM PPAOrgaoUnidade "
                glbSQL &= " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL &= " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL &= " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL &= " AND cdUnidade = 0 "
                glbSQL &= " AND dtExercicio = " & glbDadosPPA.DataInicial

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, rsOpenStatic, glbPlataforma, snf) Then Exit Sub

                ' No record means a new organ. Descriptions are cleared, and saving depends on the
                ' status: never under "PPA Aprovado", allowed under "Elaborando PPA", otherwise
                ' decided by funControleBotoes with an empty operation. Unit and department are
                ' locked, so the next field reached is the management unit.
                If snf.EOF Then
                    mskDsOrgao.Text = ""
                    mskcdUnidade.Text = ""
                    mskcdDepartamento.Text = ""
                    lblOperacao.Caption = ""

                    If glfStatusPPA = "PPA Aprovado" Then
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                        sbbButtonBar.ButtonEnabled("Grava") = False
                    ElseIf glfStatusPPA = "Elaborando PPA" Then
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                        sbbButtonBar.ButtonEnabled("Grava") = True
                    Else
                        funControleBotoes("")
                    End If
                    mskcdUnidade.Enabled = False
                    mskcdDepartamento.Enabled = False
                Else
                    ' Existing organ: its fields are loaded, and the management unit's Leave
                    ' handler is called directly so its description is resolved as if the user had
                    ' left that field.
                    mskcdUnidade.Text = ""
                    mskDsOrgao.Text = snf("dsOrgaoUnidade").Value
                    mskcdUnidadeGestora.Text = snf("cdUnidadeGestora").Value
                    mskcdUnidadeGestora_Leave()
                    ' Only one of the two court-specific fields is loaded: the administrative unit
                    ' type when it is visible, otherwise the TCE entity.
                    If mskcdTipoUnidadeAdm.Visible Then
                        mskcdTipoUnidadeAdm.Text = snf("cdTipoUnidadeAdm_TC").Value
                        mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()
                    ElseIf mskEntidadeExecutoraTCE.Visible Then
                        mskEntidadeExecutoraTCE.Text = snf("cdTCE").Value
                    End If
                    mskCNPJ.Text = snf("nrCNPJ").Value
                    ' A null budget-unit type is passed as 0.
                    subCarregaTipoUnidadeOrcamentaria(If(IsNull(snf("idUnidOrcam").Value), 0, snf("idUnidOrcam").Value))
                    lblOperacao.Caption = funBuscaOperacao(snf("idOperacao").Value)


                    'TC9928
                    If glfStatusPPA = "Alterando PPA" Or (glfStatusPPA = "Revisando PPA" And Val(mskNrVersao.Text) > 1) Then
                        funControleBotoes(snf("idOperacao").Value)
                    ElseIf glfStatusPPA = "PPA Aprovado" Then
                        subControleBotoes()
                        sbbButtonBar.ButtonVisible("Bloqueado") = True
                    Else
                        sbbButtonBar.ButtonVisible("Desfaz") = False
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        sbbButtonBar.ButtonEnabled("Exclui") = True
                    End If
                    mskcdUnidade.Enabled = True
                    supVoltaCampo(mskcdUnidade)
                End If
                snf.Close()
                mskcdUnidadeGestora.Enabled = True
                ' For SP the TCE entity is fetched again for the organ with unit 0, replacing any
                ' value read from the row above.
                If glbUFPrefeitura = "SP" Then
                    mskEntidadeExecutoraTCE.Text = funBuscaEntidadeExecutoraTCEPPA(glbDadosPPA.cdPPA, mskNrVersao.Text, mskcdOrgao.Text, 0, 0, False, -1, #1/1/1900#)
                End If
                ' The organ stays locked until Limpa releases it.
                mskcdOrgao.Enabled = False
            End If
        End If
    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave

        Dim glfComp As String

        glfComp = ""

        If supValidaCampo(mskcdUnidade) Then
            ' Requires the organ, not the unit, to be filled. A blank unit is accepted and turned
            ' into "0" below.
            If supCampoPreenchido(mskcdOrgao) Then
                If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text)) Then
                    supVoltaCampo(mskcdUnidade)
                    Exit Sub
                End If
                mskcdUnidade.Text = If(Trim(mskcdUnidade.Text) = "", "0", mskcdUnidade.Text)
                ' Unit 0 addresses the organ-level row. The unit field is locked, any department
                ' is cleared, and focus goes to the management unit. The activity-area and
                ' legislation fields stay hidden because they apply only to real units.
                If Val(mskcdUnidade.Text) = 0 Then
                    mskcdUnidade.Enabled = False
                    If glfUtilizaDepartamento Then
                        mskcdDepartamento.Clear()
                        mskcdDepartamento.Enabled = False
                    End If
                    supVoltaCampo(mskcdUnidadeGestora)
                    mskDsCampoAtuacao.Visible = False
                    mskDsLegislacao.Visible = False
                Else
                    mskDsCampoAtuacao.Visible = True
                    mskDsLegislacao.Visible = True
                End If

                mskDsOrgao.Caption = "Descrição da Unidade:"

                ' Same key filters as the organ lookup, but with the entered unit code. The result
                ' goes into the form-level snfOrgaoUnidade recordset.
                glbSQL = "SELECT * FROM PPAOrgaoUnidade "

                glbSQL &= " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL &= " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL &= " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL &= " AND dtExercicio = " & glbDadosPPA.DataInicial
                glbSQL &= " AND nrVersao = " & Val(mskNrVersao.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, rsOpenStatic, glbPlataforma, snfOrgaoUnidade) Then Exit Sub

                If snfOrgaoUnidade.EOF Then
                    ' Before the description box is overwritten with the unit's text, the organ
                    ' description still showing there is moved to the organ field's own
                    ' description.
                    If mskDsOrgao.Text <> "" Then
                        mskcdOrgao.Description = mskDsOrgao.Text
                    End If
                    mskDsOrgao.Text = ""
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                    mskDsCampoAtuacao.Text = ""
                    mskDsLegislacao.Text = ""
                    If glfStatusPPA = "PPA Aprovado" Then
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                        sbbButtonBar.ButtonEnabled("Grava") = False
                    ElseIf glfStatusPPA = "Elaborando PPA" Then
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                        sbbButtonBar.ButtonEnabled("Grava") = True
                    Else
                        funControleBotoes("")
                    End If
                Else
                    If mskDsOrgao.Text <> "" Then
                        mskcdOrgao.Description = mskDsOrgao.Text
                    End If
                    mskDsOrgao.Text = snfOrgaoUnidade("dsOrgaoUnidade").Value
                    ' Concatenating with "" turns a Null column into an empty string before it
                    ' reaches the text box.
                    glfComp = "" & snfOrgaoUnidade("dsCampoAtuacao").Value
                    mskDsCampoAtuacao.Text = glfComp
                    glfComp = "" & snfOrgaoUnidade("dsLegislacao").Value
                    mskDsLegislacao.Text = glfComp
                    mskcdUnidadeGestora.Text = snfOrgaoUnidade("cdUnidadeGestora").Value

                    mskcdUnidadeGestora_Leave()

                    subCarregaTipoUnidadeOrcamentaria(If(IsNull(snfOrgaoUnidade("idUnidOrcam").Value), 0, snfOrgaoUnidade("idUnidOrcam").Value))
                    If mskcdTipoUnidadeAdm.Visible Then
                        mskcdTipoUnidadeAdm.Text = snfOrgaoUnidade("cdTipoUnidadeAdm_TC").Value
                        mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()
                    ElseIf mskEntidadeExecutoraTCE.Visible Then
                        mskEntidadeExecutoraTCE.Text = snfOrgaoUnidade("cdTCE").Value
                    End If
                    mskCNPJ.Text = snfOrgaoUnidade("nrCNPJ").Value
                    lblOperacao.Caption = funBuscaOperacao(snfOrgaoUnidade("idOperacao").Value)

                    'TC9928
                    If glfStatusPPA = "Alterando PPA" Or (glfStatusPPA = "Revisando PPA" And Val(mskNrVersao.Text) > 1) Then
                        funControleBotoes(snfOrgaoUnidade("idOperacao").Value)
                    ElseIf glfStatusPPA = "PPA Aprovado" Then
                        subControleBotoes()
                        sbbButtonBar.ButtonVisible("Bloqueado") = True
                    Else
                        sbbButtonBar.ButtonVisible("Desfaz") = False
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        sbbButtonBar.ButtonEnabled("Exclui") = True
                    End If
                End If
                snfOrgaoUnidade.Close()
                ' For a real unit, funHabilitaUGOrcaAprovado decides whether the management unit
                ' can be edited. At unit 0 it is always enabled.
                If Val(mskcdUnidade.Text) > 0 Then
                    funHabilitaUGOrcaAprovado()
                Else
                    mskcdUnidadeGestora.Enabled = True
                End If

                ' With departments in use, a real unit opens the department field only when a row
                ' for this organ/unit exists whose operation is not 'E'. This check ignores the
                ' exercise date. When no such row exists, the department is forced to "0" and
                ' locked.
                If glfUtilizaDepartamento Then
                    If Val(mskcdUnidade.Text) > 0 Then
                        glbSQL = "SELECT * FROM PPAOrgaoUnidade"
                        glbSQL &= " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                        glbSQL &= " AND nrVersao = " & Val(mskNrVersao.Text)
                        glbSQL &= " AND cdOrgao = " & Val(mskcdOrgao.Text)
                        glbSQL &= " AND cdUnidade = " & Val(mskcdUnidade.Text)
                        glbSQL &= " AND idOperacao <> 'E'"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, rsOpenStatic, glbPlataforma, snfOrgaoUnidade) Then Exit Sub
                        If snfOrgaoUnidade.EOF Then
                            mskcdDepartamento.Enabled = False
                            mskcdDepartamento.Text = "0"
                        Else
                            mskcdDepartamento.Enabled = True
                        End If
                        snfOrgaoUnidade.Close()
                    Else
                        mskcdUnidade.Enabled = False
                        mskcdDepartamento.Enabled = False
                    End If
                Else
                    ' Without departments, the activity-area and legislation fields are made
                    ' editable directly.
                    mskDsCampoAtuacao.Enabled = True
                    mskDsLegislacao.Enabled = True
                End If
                '21/09/04 - atendendo a TC3026
                If glbUFPrefeitura = "SP" Then
                    ' For SP the TCE entity is looked up for this organ and unit, with a blank
                    ' unit passed as 0.
                    mskEntidadeExecutoraTCE.Text = funBuscaEntidadeExecutoraTCEPPA(glbDadosPPA.cdPPA, mskNrVersao.Text, mskcdOrgao.Text, If(mskcdUnidade.Text = "", 0, mskcdUnidade.Text), 0, False, -1, #1/1/1900#)
                End If
                ' The unit is locked once handled. Limpa reopens it.
                mskcdUnidade.Enabled = False
            End If
        End If
    End Sub


End Class
