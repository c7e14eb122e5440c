' Event handlers for the disbursement schedule form's filter fields: application code, expense
' group, funding source, department, management unit (UG), orgão and unidade. Each code field
' follows the same pattern: a button opens funConsultaTabela, its choice comes back through
' glbItemSelect, and a TAB moves focus so the Leave handler validates the value. Leave handlers
' fill description labels and enable or lock dependent fields, so orgão must be valid before
' unidade and unidade before department. Lookup filters pass through glbWhere, and queries share
' glbSQL and glbSnapShot.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

#Region "Frame Classificação Institucional"
    Private Sub chkClassifInstitucional_Click() Handles chkClassifInstitucional.Click
        ' Click and Leave run the same check. If funHabilitaDesabilitaChk fails, the user is told
        ' and supLimpaForm resets the whole form instead of leaving it half enabled.
        If Not funHabilitaDesabilitaChk(chkClassifInstitucional.Value) Then
            supSMsgBox("Erro na habilitação/desabilitação dos objetos do cronograma de desembolso.", vbInformation)
            supLimpaForm(Me)
            Exit Sub
        End If
    End Sub

    Private Sub chkClassifInstitucional_Leave() Handles chkClassifInstitucional.Leave
        If Not funHabilitaDesabilitaChk(chkClassifInstitucional.Value) Then
            supSMsgBox("Erro na habilitação/desabilitação dos objetos do cronograma de desembolso.", vbInformation)
            supLimpaForm(Me)
            Exit Sub
        End If
    End Sub

    Private Sub cmbGrupoDespesa_Leave() Handles cmbGrupoDespesa.Leave
        supValidaCampo(cmbGrupoDespesa)
    End Sub

    Private Sub mskcdAplicacao_ButtonClick() Handles mskcdAplicacao.ButtonClick
        Dim strWhere As String = "CodigoAplicacao"

        ' funConsultaTabela returns the user's choice in glbItemSelect. An empty value means
        ' nothing was picked and the field is left as it was.
        Call funConsultaTabela(strWhere, True)
        If glbItemSelect <> "" Then
            mskcdAplicacao.Text = glbItemSelect
            ' glbItemSelect is reset so a later lookup cannot reuse this selection. The TAB moves
            ' focus away, which fires Leave and validates the chosen code.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdAplicacao_Enter() Handles mskcdAplicacao.Enter
        ' The mask is stripped on entry so the user edits the raw digits.
        mskcdAplicacao.Text = supTiraMascara(mskcdAplicacao.Text)
    End Sub

    Private Sub mskcdAplicacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdAplicacao.KeyDown
    End Sub

    Private Sub mskcdAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskcdAplicacao.KeyPress
        subTrataKeyPressCdAplicacao(mskcdAplicacao, KeyAscii, "")
    End Sub


    Private Sub mskcdAplicacao_Leave() Handles mskcdAplicacao.Leave
        ' The description is cleared first, so a failed validation leaves no stale text.
        mskcdAplicacao.Description = ""
        If supValidaCampo(mskcdAplicacao) = False Then Exit Sub
        ' A result of 0 is the accepted case: the label text becomes the field description, the
        ' field is locked, and the code's id is kept in glfIdCodigoAplicacao.
        If funTrataLostFocusCdAplicacao(mskcdAplicacao, lblDescricao, -1, -1, 0, 0, True, True, True) = 0 Then
            mskcdAplicacao.Description = lblDescricao.Caption
            mskcdAplicacao.Enabled = False
            glfIdCodigoAplicacao = fugRetornaidCdAplicacao(mskcdAplicacao.Text, 0)
        End If
    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        Dim strWhere As String

        If supCampoPreenchido(mskCdUnidade) = False Then Exit Sub

        ' The department lookup is limited to the current orgão and unidade. Val drops leading
        ' zeros, so "03" becomes 3 in the filter.
        glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(mskCdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(mskCdUnidade.Text)
        strWhere = "Departamento"

        Call funConsultaTabela(strWhere, True)
        If glbItemSelect <> "" Then
            mskcdDepartamento.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        If supValidaCampo(mskcdDepartamento) = False Then Exit Sub

        ' A department means nothing without both orgão and unidade, so the code and its label are
        ' cleared when either is empty.
        If supCampoPreenchido(mskCdOrgao) = False Then
            mskcdDepartamento.Text = ""
            lbldsDepartamento.Caption = ""
            Exit Sub
        End If

        If supCampoPreenchido(mskCdUnidade) = False Then
            mskcdDepartamento.Text = ""
            lbldsDepartamento.Caption = ""
            Exit Sub
        End If

        ' Department 0 is only allowed when the orgão/unidade pair has no department above 0.
        ' Otherwise M1350 asks for one, using the department label caption without its final
        ' character.
        If Val(mskcdDepartamento.Text) = 0 Then
            If funIntegridadeOrgaoUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) = glbVerdadeiro Then

                supSMsgBox("M1350 - Existe " & VB.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " cadastrada para este Órgão e Unidade, informe a " & VB.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1), vbInformation)
                supVoltaCampo(mskcdDepartamento)
                Exit Sub
            Else
                mskcdDepartamento.Text = "0"
                lbldsDepartamento.Caption = ""
                Exit Sub
            End If
        End If

        Select Case Val(mskcdDepartamento.Text)
            ' The "all departments" value depends on the mask width: 2 gives 99, 3 gives 999 and
            ' any other width gives 9999. For example, with a 3-digit mask, typing 999 shows
            ' "Todas" with no lookup.
            Case If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                lbldsDepartamento.Caption = "Todas"
                Exit Sub

            Case Else
                'PCG-1606
                lbldsDepartamento.Caption = funBuscaDepartamento(mskCdOrgao.Text, mskCdUnidade.Text, mskcdDepartamento.Text, mskcdUG.Text, False)
                ' An empty description from funBuscaDepartamento means the code does not exist.
                ' The message uses the glbDesCabDepartamento text before its first period.
                If lbldsDepartamento.Caption = "" Then
                    supSMsgBox("M1302 - " & Mid(glbDesCabDepartamento.Value, 1, InStr(glbDesCabDepartamento.Value, ".") - 1) & " não cadastrada!", vbExclamation)
                    supVoltaCampo(mskcdDepartamento)
                    Exit Sub
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns glbVerdadeiro when OrgaoUnidade has at least one row for the pair with
    ''' cdDepartamento above 0. It returns glbFalso otherwise, including when the recordset cannot
    ''' be created.
    ''' </summary>
    Private Function funIntegridadeOrgaoUnidade(parOrgao, parUnidade) As Short

        funIntegridadeOrgaoUnidade = glbFalso

        glbSQL = "SELECT cdOrgao FROM OrgaoUnidade"
        glbSQL = glbSQL & " WHERE cdOrgao = " & parOrgao
        glbSQL = glbSQL & " AND cdUnidade = " & parUnidade
        glbSQL = glbSQL & " AND cdDepartamento > 0"

        ' supCreateRecordset returns -1 on success; the snapshot is only opened, and so only
        ' closed, in that branch.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, glbSnapShot) = -1 Then
            If glbSnapShot.RecordCount > 0 Then
                funIntegridadeOrgaoUnidade = glbVerdadeiro
            End If
            glbSnapShot.Close()
        End If
    End Function

    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick
        Dim strWhere As String = "FonteRecurso"

        Call funConsultaTabela(strWhere, True)
        If glbItemSelect <> "" Then
            mskcdFonteRecurso.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave
        If supValidaCampo(mskcdFonteRecurso) = False Then Exit Sub

        mskcdFonteRecurso.Text = mskcdFonteRecurso.Text
        ' locTodasFonteRecurso stands for all funding sources. It skips the lookup and shows
        ' "<code> - Todas". Any other code must get a non-empty description from
        ' funBuscaFonteRecurso or focus returns to the field.
        If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
            mskcdFonteRecurso.Description = funBuscaFonteRecurso(Val(mskcdFonteRecurso.Text), True, False, 0, "")
            If mskcdFonteRecurso.Description = "" Then
                supVoltaCampo(mskcdFonteRecurso)
                Exit Sub
            End If
        Else
            mskcdFonteRecurso.Text = locTodasFonteRecurso
            mskcdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
        End If

        ' The field is locked only after a valid source or the all-sources value is set.
        mskcdFonteRecurso.Enabled = False
    End Sub

#End Region

#Region "Frame Unidade Gestora/Órgão/Unidade"
    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick
        Dim strWhere As String

        'PCG-41133
        glbWhere = " AND cdUnidadeGestora IN " & Trim(locGrupoUG)
        'PCG-9424
        If glbTipoInstituicao <> 1 And Val(mskcdUG.Text) < 9000 Then
            glbSQL = "SELECT DISTINCT cdOrgao FROM OrgaoUnidade "
            'PCG-9424
            glbSQL = glbSQL & " WHERE cdUnidade <> 0"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            ' If the query fails, the handler exits without opening the lookup.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> -1 Then Exit Sub
            If glbSnapShot.RecordCount = 1 Then
                glbWhere = " AND OrgaoUnidade.cdOrgao = " & glbSnapShot("cdOrgao").Value
            End If
            glbSnapShot.Close()
        End If
        strWhere = "Orgao"

        Call funConsultaTabela(strWhere, True)
        If glbItemSelect <> "" Then
            mskCdOrgao.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    'PCG-11310
    Private Sub mskCdOrgao_Enter() Handles mskCdOrgao.Enter

        ' Entering orgão re-enables unidade and, in department mode, the department controls. This
        ' undoes the locking applied by the "99" path and by the unidade Leave handler.
        mskCdUnidade.Enabled = True
        lblDsUnidade.Enabled = True
        'PCG-10375
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            lblmskDepartamento.Enabled = True
            mskcdDepartamento.Enabled = True
            lbldsDepartamento.Enabled = True
        End If

    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
        mskCdOrgao.Text = mskCdOrgao.Text
        If supValidaCampo(mskCdOrgao) = False Then Exit Sub
        If supCampoPreenchido(mskCdOrgao) = False Then Exit Sub

        If funVerificaPermissaoNegadaOrgao(Val(mskCdOrgao.Text)) Then
            supVoltaCampo(mskCdOrgao)
            Exit Sub
        End If

        ' Orgão 99 means all orgãos. It forces unidade to its all-value (99 or 999 by mask width)
        ' and, in department mode, the department to its all-value, then passes both fields to
        ' sugDesabilitaDepois.
        If mskCdOrgao.Text = "99" Then
            lblDsOrgao.Caption = "Todos"
            'PCG-1370
            mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
            lblDsUnidade.Caption = "Todas"
            sugDesabilitaDepois(mskCdUnidade)
            lblDsUnidade.Enabled = False
            'PCG-10375
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                lbldsDepartamento.Caption = "Todas"
                sugDesabilitaDepois(mskcdDepartamento)
                lblmskDepartamento.Enabled = False
                lbldsDepartamento.Enabled = False
            End If
            'PCG-1371/Externaliza órgão
        Else
            ' An empty description from funBuscaOrgaoUnidade means the orgão does not exist. The
            ' code is cleared and focus returns to it.
            lblDsOrgao.Caption = funBuscaOrgaoUnidade(Val(mskCdOrgao.Text), 0, 9999, False)
            If lblDsOrgao.Caption = "" Then
                supSMsgBox("M1312 - Órgão inexistente!", vbExclamation)
                mskCdOrgao.Text = ""
                supVoltaCampo(mskCdOrgao)
                Exit Sub
            End If

            'PCG-7470
            'PCG-10308
            'Verificar validade: OK
            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT DISTINCT cdOrgao FROM OrgaoUnidade "
                'PCG-9424
                glbSQL = glbSQL & " WHERE cdUnidade <> 0"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = -1 Then
                    If glbSnapShot.RecordCount = 1 Then
                        If glbSnapShot("cdOrgao").Value <> Val(mskCdOrgao.Text) Then
                            supSMsgBox("M1312 - Órgão inválido!", vbExclamation)
                            mskCdOrgao.Text = ""
                            lblDsOrgao.Caption = ""
                            supVoltaCampo(mskCdOrgao)
                            glbSnapShot.Close()
                            Exit Sub
                        End If
                    ElseIf glbSnapShot.RecordCount = 0 Then
                        supSMsgBox("M1312 - Órgão inválido!", vbExclamation)
                        mskCdOrgao.Text = ""
                        lblDsOrgao.Caption = ""
                        supVoltaCampo(mskCdOrgao)
                        glbSnapShot.Close()
                        Exit Sub
                    End If
                    glbSnapShot.Close()
                End If
            End If

        End If

    End Sub

    Private Sub mskcdUG_KeyPress(ByRef KeyAscii As Short) Handles mskcdUG.KeyPress
        ' KeyAscii 8 is Backspace. Editing the UG code clears its now outdated description.
        If KeyAscii = 8 Then
            lbldsUnidadeGestora.Caption = ""
        End If
    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
        Dim strWhere As String

        'PCG-1306
        If supCampoPreenchido(mskCdOrgao) = False Then Exit Sub

        ' Unlike the other lookups, glbWhere here carries only the orgão code text, not an SQL
        ' fragment.
        glbWhere = mskCdOrgao.Text
        strWhere = "Unidade"

        Call funConsultaTabela(strWhere, True)
        If glbItemSelect <> "" Then
            mskCdUnidade.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

        ' After the lookup, glbNomeDatabase is pointed at an .MDB file in glbCaminhoDiretorio
        ' chosen by SISTEMA_ENTRADA. For any other value it is left unchanged.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
        End If

    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
        mskCdUnidade.Text = mskCdUnidade.Text
        If supValidaCampo(mskCdUnidade) = False Then Exit Sub

        If supCampoPreenchido(mskCdOrgao) = False Then Exit Sub
        If supCampoPreenchido(mskCdUnidade) = False Then Exit Sub

        ' With orgão 99, unidade must be its all-value too. For example, with a 3-digit mask,
        ' orgão 99 and unidade 5 give M1213 "Unidade deve ser 999".
        If mskCdOrgao.Text = "99" And mskCdUnidade.Text <> If(glbTamMascaraUnidade = 2, 99, 999) Then
            supSMsgBox("M1213 - Unidade deve ser " & If(glbTamMascaraUnidade = 2, 99, 999) & "!", vbExclamation)
            supVoltaCampo(mskCdUnidade)
            Exit Sub
        End If

        If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then
            supVoltaCampo(mskCdUnidade)
            Exit Sub
        End If

        ' The unidade all-value skips the lookup and shows "Todas".
        If mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999) Then
            lblDsUnidade.Caption = "Todas"
        Else
            'PCG-11352 - Adicionado parametro: OrgaoUnidadeDP (ano corrente)
            'PCG-12944 - Alteração na função funBuscaOrgaoUnidade
            lblDsUnidade.Caption = funBuscaOrgaoUnidade(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text, False)
            If lblDsUnidade.Caption = "" Then
                supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                supVoltaCampo(mskCdUnidade)
                Exit Sub
            End If
        End If

        ' Unless orgão is 99 or UG is 9999, funVerificaUG must return a non-blank value for the
        ' combination. On failure, focus goes back to the UG field rather than to unidade.
        If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
            locExisteUG.Value = funVerificaUG(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text)
            If Trim(locExisteUG.Value) = "" Then
                supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If

        ' Checks whether any department above 0 exists for the chosen orgão. Unidade 99 widens the
        ' check to the whole orgão, and UGs below 9000 narrow it to that UG when unidade is not 0.
        glbSQL = "SELECT cdDepartamento FROM OrgaoUnidade "
        glbSQL = glbSQL & " WHERE cdOrgao = " & Val(mskCdOrgao.Text)
        If Val(mskCdUnidade.Text) <> 99 Then
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskCdUnidade.Text)
        End If

        'PCG-9424
        glbSQL = glbSQL & " AND cdDepartamento > 0 "
        If Val(mskcdUG.Text) < 9000 And Val(mskCdUnidade.Text) <> 0 Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = -1 Then
            ' No matching rows means the department cannot be chosen. For example, orgão 3,
            ' unidade 2 and UG 150 with no department row set department to 0 and disable its
            ' controls until orgão is entered again.
            If glbSnapShot.EOF = True Then
                mskcdDepartamento.Text = "0"
                lbldsDepartamento.Caption = " "
                lblmskDepartamento.Enabled = False
                mskcdDepartamento.Enabled = False
                lbldsDepartamento.Enabled = False
            End If
            glbSnapShot.Close()
        End If

    End Sub

    Private Sub optOpcao_Click(ByRef Index As Short)
        ' The first option hides the period frame; any other option shows it.
        If optOpcao(0).Value Then
            fraPeriodo.Visible = False
        Else
            fraPeriodo.Visible = True
        End If
    End Sub

#End Region

#Region "Botão Configura"

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Only the "Configura" event is acted on, by forwarding to cmdConfigura_Click; other
            ' button bar events do nothing here. Any exception is shown as a translated critical
            ' message.
            Select Case parEvento

                Case "Configura"
                    Call cmdConfigura_Click()


            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region "LoadGrupoUnidade"

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Try
            ' Opens the UG group lookup for every group type and writes the choice into mskcdUG.
            clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

        Catch e As Exception
            ' The error message names the handler and appends the Erl value only when it is
            ' positive.
            supSMsgBox("O seguinte erro aconteceu na Sub: " &
                                        "mskcdUG_ClickButton" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) &
                                        If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical + vbOKOnly)
        End Try

    End Sub

#End Region

End Class
