' Event handlers for a report-filter form that picks a report mode, checks the organ, unit,
' department, management-unit (UG) and month fields, and shows the chosen period as text. Choosing
' a report option sets locOpcao and locPeloOrcamento and fills default months. PeriodoPorExtenso
' then reads locOpcao and both month fields to build locExercicio and lblDsMesExtenso. Each Leave
' handler checks its field, looks the code up, and returns focus with supVoltaCampo when the check
' fails. Lookup buttons exchange data with funConsultaTabela through the shared globals glbWhere
' and glbItemSelect.
Imports SUControls
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Options 0 and 1 set locPeloOrcamento to True. Option 0 gives locOpcao 1 and hides the period
    ''' frame. Option 1 gives locOpcao 2. Any other option gives locOpcao 3 and lets the user edit
    ''' the start month.
    ''' </summary>
    Private Sub optOpcaoRelatorio_Click(ByRef Index As Short)

        If optOpcaoRelatorio(0).Value = True Or optOpcaoRelatorio(1).Value = True Then

            fraPeriodo.Visible = False
            locPeloOrcamento = True
            locOpcao = 1
            ' Option 1 shows the period frame again but fixes the start month at 1 and disables
            ' it, so the range runs from January to the month of glbDtMovimento.
            If optOpcaoRelatorio(1).Value = True Then
                locOpcao = 2
                fraPeriodo.Visible = True
                mskdtMesInicial.Text = "1"
                mskdtMesInicial.Enabled = False
                SpnDtMesInicial.Enabled = False
                mskDtMesFinal.Text = Month(glbDtMovimento)
                PeriodoPorExtenso()
            End If


            ' When no caption has been built yet, default months are filled and the caption is
            ' computed; with locOpcao 1 this gives "Exercício de <year>".
            If lblDsMesExtenso.Caption = "" Then
                mskdtMesInicial.Text = "1"
                mskDtMesFinal.Text = Month(glbDtMovimento)
                PeriodoPorExtenso()
            End If

        Else

            fraPeriodo.Visible = True
            mskdtMesInicial.Enabled = True
            SpnDtMesInicial.Enabled = True
            mskdtMesInicial.Text = "1"
            mskDtMesFinal.Text = Month(glbDtMovimento)

            PeriodoPorExtenso()
            locPeloOrcamento = False
            locOpcao = 3
        End If

    End Sub

    Private Sub optOpcaoRelatorio_Leave(ByRef Index As Short)
        supValidaCampo(optOpcaoRelatorio(Index))
    End Sub
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        ' glbWhere limits the department list to the current organ and unit. The selection comes
        ' back in glbItemSelect, which is reset so a later lookup cannot reuse it. TAB moves focus
        ' on, which fires the field's Leave validation.
        If supCampoPreenchido(mskcdDepartamento) Then
            glbWhere = " AND OrgaoUnidade.cdOrgao = " & mskcdOrgao.Text
            glbWhere = glbWhere + " AND OrgaoUnidade.cdUnidade = " & mskCdUnidade.Text
            funConsultaTabela("Departamento", True)
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = CStr(glbItemSelect)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
            ' glbNomeDatabase is set to the MDB file matching SISTEMA_ENTRADA; any other value
            ' leaves it unchanged.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        If supValidaCampo(mskcdDepartamento) Then
            If supCampoPreenchido(mskcdOrgao) Then
                ' An empty department is stored as "0" with no description.
                If mskcdDepartamento.Text = "" Then
                    mskcdDepartamento.Text = "0"
                    mskcdDepartamento.Description = ""
                Else
                    ' An all-nines code for the mask width means "all". Width 2 gives 99, width 3
                    ' gives 999, and any other width gives 9999; with width 3, "999" shows
                    ' "Todas".
                    If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        mskcdDepartamento.Description = "Todas"
                    ElseIf Val(mskcdDepartamento.Text) = 0 And Val(mskcdOrgao.Text) = 99 Then
                        mskcdDepartamento.Text = "0"
                        mskcdDepartamento.Description = ""
                    Else
                        ' An empty result from the lookup means the department was not found. The
                        ' message reuses the label caption without its last character.
                        mskcdDepartamento.Description = funBuscaDepartamento(mskcdOrgao.Text, mskCdUnidade.Text, mskcdDepartamento.Text, mskcdUG.Text, False)
                        If mskcdDepartamento.Description = "" Then
                            supSMsgBox("M1302 - " & Microsoft.VisualBasic.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) + " não cadastrada!", vbExclamation)
                            supVoltaCampo(mskcdDepartamento)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskcdNivel_Leave() Handles mskcdNivel.Leave
        If supValidaCampo(mskcdNivel) Then
            If supCampoPreenchido(mskcdNivel) Then
                ' Only levels 2 through 7 are accepted; for example, 1 or 8 shows M2608 and focus
                ' returns.
                If Val(mskcdNivel.Text) > 7 Or Val(mskcdNivel.Text) < 2 Then
                    supSMsgBox("M2608 - Nível inválido, conteúdo válido de 2 a 7!", vbExclamation)
                    supVoltaCampo(mskcdNivel)
                End If
            End If
        End If

    End Sub

    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        ' The picked organ code arrives in glbItemSelect, which is then reset; TAB triggers
        ' mskCdOrgao_Leave to validate it.
        funConsultaTabela("Orgao", True)
        If Not glbItemSelect = "" Then
            mskcdOrgao.Text = CStr(glbItemSelect)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                ' The permission check runs before the lookup; when it denies the organ, focus
                ' goes back to the field.
                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    supVoltaCampo(mskcdOrgao)
                Else
                    ' "99" means all organs and skips the lookup. Other codes are looked up with
                    ' unit 0 and 9999.
                    If mskcdOrgao.Text = "99" Then
                        mskcdOrgao.Description = "Todos"
                    Else
                        mskcdOrgao.Description = funBuscaOrgaoUnidade(mskcdOrgao.Text, 0, 9999, False)
                        If mskcdOrgao.Description = "" Then
                            supSMsgBox("M1300 - Órgão não cadastrado!", vbExclamation)
                            supVoltaCampo(mskcdOrgao)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        ' The rest runs only when the UG passes the group validation. A glbPermissaoUG of 9999
        ' means no restriction; otherwise the typed UG must equal it exactly.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
            ' A UG of 9998 or more, or a group list containing a comma, forces organ 99 and unit
            ' 999 ("all"), locks those fields and the department, and moves focus to
            ' chkListaCategoria. For example, UG 9998 locks them, while UG 120 with no comma in
            ' the list unlocks them.
            If Val(mskcdUG.Text) >= 9998 Or InStr(clsGrupoUnidadeGestora.inGrupoUnidadeGestora, ",") > 0 Then
                fraOrgaoUnidade.Enabled = False
                mskcdOrgao.Text = "99"
                mskcdOrgao.Description = "Todos"
                mskcdOrgao.Enabled = False
                mskCdUnidade.Text = "999"
                mskCdUnidade.Description = "Todas"
                mskCdUnidade.Enabled = False
                mskcdDepartamento.Enabled = False
                chkListaCategoria.SetFocus()
            Else
                fraOrgaoUnidade.Enabled = True
                mskcdOrgao.Enabled = True
                mskCdUnidade.Enabled = True
                mskcdDepartamento.Enabled = True
                mskcdOrgao.SetFocus()
            End If
            ' chkIntra is shown and checked only when the movement year is 2007 or later and the
            ' UG is 9000 or more; otherwise it is hidden and unchecked.
            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                chkIntra.Visible = True
            Else
                chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                chkIntra.Visible = False
            End If
        End If
    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
        If supCampoPreenchido(mskcdOrgao) Then
            ' Here glbWhere carries only the organ code, unlike the SQL fragment that the
            ' department lookup builds.
            glbWhere = mskcdOrgao.Text
            funConsultaTabela("Unidade", True)
            If Not glbItemSelect = "" Then
                mskCdUnidade.Text = CStr(glbItemSelect)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If
    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
        If supValidaCampo(mskCdUnidade) Then
            If supCampoPreenchido(mskcdOrgao) Then
                ' An empty unit becomes "0" and also clears the department, then the UG
                ' cross-check below is skipped.
                If mskCdUnidade.Text = "" Then
                    mskCdUnidade.Text = "0"
                    mskCdUnidade.Description = ""
                    mskcdDepartamento.Text = "0"
                    mskcdDepartamento.Description = ""
                    Exit Sub
                Else
                    If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskCdUnidade.Text)) Then
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
                    Else
                        ' An all-nines unit means "all": 99 for mask width 2, otherwise 999.
                        If mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999) Then
                            mskCdUnidade.Description = "Todas"
                        ElseIf Val(mskCdUnidade.Text) = 0 And Val(mskcdOrgao.Text) = 99 Then
                            mskCdUnidade.Description = ""
                            mskcdDepartamento.Text = "0"
                            mskcdDepartamento.Description = ""
                            Exit Sub
                        Else
                            mskCdUnidade.Description = funBuscaOrgaoUnidade(mskcdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text, False)
                            If mskCdUnidade.Description = "" Then
                                supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                                supVoltaCampo(mskCdUnidade)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                ' This checks that the organ and unit belong to the typed UG. It is skipped when
                ' organ is 99 or UG is 9999. On failure focus returns to the UG field, not the
                ' unit.
                If Not (Val(mskcdOrgao.Text) = 99) And Not (Val(mskcdUG.Text) = 9999) Then
                    locExisteUG.Value = funVerificaUG(mskcdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text)
                    If Trim(locExisteUG.Value) = "" Then
                        supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                        supVoltaCampo(mskcdUG)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave
        If supValidaCampo(mskDtMesFinal) Then
            If supCampoPreenchido(mskDtMesFinal) Then
                ' The final month must be 1–12 and not before the initial month; for example,
                ' initial 5 and final 3 gives M1628. A valid value rebuilds the caption.
                If Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskDtMesFinal)
                ElseIf Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                    supSMsgBox("M1628 - Mês Inicial Maior que mês Final!", vbExclamation)
                    supVoltaCampo(mskDtMesFinal)
                Else
                    PeriodoPorExtenso()
                End If
            End If
        End If
    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave
        If supValidaCampo(mskdtMesInicial) Then

            If supCampoPreenchido(mskdtMesInicial) Then
                ' Only the range is checked here; the caption is rebuilt when the final month
                ' field is left.
                If Val(mskdtMesInicial.Text) > 12 Or Val(mskdtMesInicial.Text) < 1 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    subVoltaCampo(mskdtMesInicial)
                End If
            End If
        End If
    End Sub

    Private Sub PeriodoPorExtenso()

        ' This default caption stays in place for locOpcao 1 and for any value other than 2 or 3.
        locExercicio = "Exercício de " & Year(glbDtMovimento)

        ' For locOpcao 2 or 3, equal months give the month name and months 1–12 give the whole
        ' year. Quarter names apply only to locOpcao 3; other ranges show "Meses i-f". For
        ' example, months 1–3 give "Meses 1-3 de <year>" under option 2 and "1º Trimestre de
        ' <year>" under option 3.
        If locOpcao = 2 Or locOpcao = 3 Then
            If Val(mskdtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
                locExercicio = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & " de " & Year(glbDtMovimento)
            ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
                locExercicio = "Exercício de " & Year(glbDtMovimento)
            ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 And locOpcao = 3 Then
                locExercicio = "1º Trimestre de " & Year(glbDtMovimento)
            ElseIf Val(mskdtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 And locOpcao = 3 Then
                locExercicio = "2º Trimestre de " & Year(glbDtMovimento)
            ElseIf Val(mskdtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 And locOpcao = 3 Then
                locExercicio = "3º Trimestre de " & Year(glbDtMovimento)
            ElseIf Val(mskdtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 And locOpcao = 3 Then
                locExercicio = "4º Trimestre de " & Year(glbDtMovimento)
            Else
                locExercicio = "Meses " & mskdtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If
        End If


        lblDsMesExtenso.Caption = locExercicio

    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        ' The result of the fill check is not used, so leaving this field never blocks focus.
        supCampoPreenchido(mskNrPaginaInicial)
    End Sub


End Class
