' Handles the events of a disbursement-schedule report form: masked code fields for organ, unit,
' department, funding source, application and starting month, plus a set of listing options. Each
' lookup button sets an optional glbWhere filter, calls funConsultaTabela with a table key, copies
' glbItemSelect into the field, resets it and sends TAB, so the field's Leave handler validates
' the chosen code. Leave handlers query OrgaoUnidade through supCreateRecordset, which fills the
' shared glbSnapShot unless a recordset variable is passed. The organ handler sets unit and
' department, and the unit handler can force the department to 0 and disable it, so organ must be
' validated before unit and unit before department.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Passed as the second argument to every supTiraMascara call in this file and never assigned
    ''' here.
    ''' </summary>
    Private locNivelRetorno As Object

    '------------------------------------------------------------------------------- EVENTOS ---------------------------------------------------------------------------------'


    Private Sub chkClassifInstitucional_Click() Handles chkClassifInstitucional.Click

        ' A False result from funHabilitaDesabilitaChk shows a message and then resets the whole
        ' form with supLimpaForm.
        If Not funHabilitaDesabilitaChk(chkClassifInstitucional.Value) Then
            supSMsgBox("Erro na habilitação/desabilitação dos objetos do cronograma de desembolso.", vbInformation)
            Call supLimpaForm(Me)
        End If

    End Sub

    Private Sub chkClassifInstitucional_Leave() Handles chkClassifInstitucional.Leave

        ' The same check and reset as on Click, so the form is tested again when focus leaves the
        ' checkbox.
        If Not funHabilitaDesabilitaChk(chkClassifInstitucional.Value) Then
            supSMsgBox("Erro na habilitação/desabilitação dos objetos do cronograma de desembolso.", vbInformation)
            Call supLimpaForm(Me)
        End If

    End Sub

    Private Sub cboGrupoDespesa_Leave() Handles cboGrupoDespesa.Leave
        ' The result of supValidaCampo is ignored here, so an invalid group does not stop focus
        ' from moving on.
        supValidaCampo(cboGrupoDespesa)

    End Sub

    Private Sub mskcdAplicacao_ButtonClick() Handles mskcdAplicacao.ButtonClick

        Dim itemSelecionadoCodigo As String

        ' The key string tells funConsultaTabela which table to list, and this lookup sets no
        ' glbWhere filter.
        itemSelecionadoCodigo = "CodigoAplicacao"

        Call funConsultaTabela(itemSelecionadoCodigo, True)

        ' glbItemSelect is filled by the lookup and reset to Null6 after use so a later lookup
        ' cannot reuse it; the TAB moves focus off the field and runs its Leave validation.
        If glbItemSelect <> "" Then
            mskcdAplicacao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If


    End Sub

    Private Sub mskcdAplicacao_Enter() Handles mskcdAplicacao.Enter

        ' Entering the field replaces its text with the result of supTiraMascara, so editing works
        ' on that form of the value.
        mskcdAplicacao.Text = supTiraMascara(mskcdAplicacao.Text, locNivelRetorno)

    End Sub
    Private Sub mskcdAplicacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdAplicacao.KeyDown

    End Sub

    Private Sub mskcdAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskcdAplicacao.KeyPress

        ' The text is passed through supTiraMascara on every keystroke before the length test
        ' below.
        mskcdAplicacao.Text = supTiraMascara(mskcdAplicacao.Text, locNivelRetorno)

        ' KeyAscii is ByRef, and setting it to 0 cancels the key: only codes 48 through 58 and
        ' backspace (8) get through.
        If (KeyAscii < 48 Or KeyAscii > 58) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If


        ' With glbUsaAudesp on, the field is full when its trimmed length equals the length of
        ' glbMascaraAplicacao after supTiraMascara. For example, a mask that leaves 4 characters
        ' and text "1234" with nothing selected rejects the key "5", but backspace still works,
        ' and so does typing over a selection.
        If (glbUsaAudesp) Then
            If VB6Methods.Len6(Trim(mskcdAplicacao.Text)) = VB6Methods.Len6(supTiraMascara(glbMascaraAplicacao, locNivelRetorno)) And
                (mskcdAplicacao.TextBox.SelLength = 0) And KeyAscii <> 8 Then
                KeyAscii = 0
            End If
        End If

    End Sub

    Private Sub mskcdAplicacao_Leave() Handles mskcdAplicacao.Leave

        ' The label is cleared first so that a failed lookup does not leave the previous
        ' description showing.
        lblDescricao.Caption = ""

        If supValidaCampo(mskcdAplicacao) Then
            ' The description is copied into the field only when funTrataLostFocusCdAplicacao
            ' returns 0, after it has written lblDescricao.
            If funTrataLostFocusCdAplicacao(mskcdAplicacao, lblDescricao, -1, -1, 0, LocCdAplicacao, False, True, True) = 0 Then
                mskcdAplicacao.Description = lblDescricao.Caption
            End If
        End If


    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        Dim itemSelecionadoCodigo As String

        ' A department lookup is offered only once a unit is filled in.
        If supCampoPreenchido(mskCdUnidade) = False Then
            Exit Sub
        End If

        ' The organ and unit texts are joined into glbWhere, so the list holds only departments of
        ' that organ and unit.
        glbWhere = "AND OrgaoUnidade.cdOrgao = " & mskCdOrgao.Text & " AND OrgaoUnidade.cdUnidade = " & mskCdUnidade.Text

        itemSelecionadoCodigo = "Departamento"

        Call funConsultaTabela(itemSelecionadoCodigo, True)


        If glbItemSelect <> "" Then
            mskcdDepartamento.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If


    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        ' The order matters: the field is validated first, and a department with no organ or no
        ' unit is blanked rather than kept.
        If supValidaCampo(mskcdDepartamento) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskCdOrgao) = False Then
            mskcdDepartamento.Text = ""
            Exit Sub
        End If

        If supCampoPreenchido(mskCdUnidade) = False Then
            mskcdDepartamento.Text = ""
            Exit Sub
        End If

        ' Department 0 is accepted only when funIntegridadeOrgaoUnidade finds no department above
        ' 0 for this organ and unit. A result of -1 means some exist, so the user must pick one.
        If Val(mskcdDepartamento.Text) = 0 Then
            If funIntegridadeOrgaoUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) = -1 Then
                ' The noun in the message is the field caption without its last character; for
                ' example, a caption "Departamento:" gives "Departamento".
                Call supSMsgBox("M1350 - Existe " & Strings.Left(mskcdDepartamento.Caption, (VB6Methods.Len6(mskcdDepartamento.Caption) - 1)) & " cadastrada para este Órgão e Unidade, informe a " & Strings.Left(mskcdDepartamento.Caption, (VB6Methods.Len6(mskcdDepartamento.Caption) - 1)), vbInformation)
                Call supVoltaCampo(mskcdDepartamento)
                Exit Sub
            Else
                mskcdDepartamento.Text = "0"
                mskcdDepartamento.Description = ""
            End If

        ElseIf Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
            mskcdDepartamento.Description = "Todas"
        Else
            ' Any other code is looked up by organ, unit, department and UG. An empty description
            ' is treated as not registered.
            mskcdDepartamento.Description = funBuscaDepartamento(mskCdOrgao.Text, mskCdUnidade.Text, mskcdDepartamento.Text, mskcdUG.Text, False)

            If mskcdDepartamento.Description = "" Then
                ' The message uses glbDesCabDepartamento up to its first period.
                Call supSMsgBox("M1302 - " & Mid(glbDesCabDepartamento.Value, 1, InStr(glbDesCabDepartamento.Value, ".") - 1) & " não cadastrada!", vbExclamation)
                Call supVoltaCampo(mskcdDepartamento)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when the organ and unit have at least one department above 0, and 0 when they
    ''' have none or the recordset cannot be created.
    ''' </summary>
    Private Function funIntegridadeOrgaoUnidade(ByVal parOrgao, ByVal parUnidade) As Short

        Dim RetFuncao As Integer
        Dim locOrgaoUnidade As DAORecordset

        ' The function starts at 0 so that a failed query reports that no departments exist.
        funIntegridadeOrgaoUnidade = 0

        RetFuncao = 0

        glbSQL = "SELECT cdOrgao FROM OrgaoUnidade"
        glbSQL = glbSQL & " WHERE cdOrgao = " & parOrgao
        glbSQL = glbSQL & " AND cdUnidade = " & parUnidade
        glbSQL = glbSQL & " AND cdDepartamento > 0"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma, locOrgaoUnidade) = True Then

            If locOrgaoUnidade.RecordCount > 0 Then
                ' Assigning True to the Integer gives -1, which is the value
                ' mskcdDepartamento_Leave tests for.
                RetFuncao = True
            End If

            ' The recordset is closed only when it was created; its own variable is used, so
            ' glbSnapShot is left alone.
            locOrgaoUnidade.Close()

        End If

        funIntegridadeOrgaoUnidade = RetFuncao
    End Function

    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick

        Dim itemSelecionadoCodigo As String

        itemSelecionadoCodigo = "FonteRecurso"

        Call funConsultaTabela(itemSelecionadoCodigo, True)

        If glbItemSelect <> "" Then
            mskcdFonteRecurso.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdFonteRecurso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdFonteRecurso.KeyDown

    End Sub

    Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave

        If supValidaCampo(mskcdFonteRecurso) = False Then
            Exit Sub
        End If

        mskcdFonteRecurso.Text = mskcdFonteRecurso.Text
        mskcdFonteRecurso.Description = ""

        ' An empty source gets a message, and the frame and field are enabled again before focus
        ' is returned, since the option handler may have disabled them.
        If Trim(mskcdFonteRecurso.Text) = "" Then
            Call supSMsgBox("Informe o código da fonte de recurso!", vbExclamation)
            fraFonte.Enabled = True
            mskcdFonteRecurso.Enabled = True
            Call supVoltaCampo(mskcdFonteRecurso)
            Exit Sub
        End If

        ' locTodasFonteRecurso marks all sources: it skips the lookup and gets the fixed
        ' description "<code> - Todas". Any other code is looked up, and an empty result sends
        ' focus back without a message from this handler.
        If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
            mskcdFonteRecurso.Description = funBuscaFonteRecurso(Val(mskcdFonteRecurso.Text), True, False, 0, "")

            If mskcdFonteRecurso.Description = "" Then
                Call supVoltaCampo(mskcdFonteRecurso)
                Exit Sub
            End If

        Else
            mskcdFonteRecurso.Text = locTodasFonteRecurso
            mskcdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
        End If

    End Sub
    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick

        Dim itemSelecionadoCodigo As String

        ' By default the organ lookup is limited to the unit managers listed in locGrupoUG.
        glbWhere = " AND cdUnidadeGestora IN " & Trim(locGrupoUG)

        ' When glbTipoInstituicao is not 1 and the UG is below 9000, an organ that is the only one
        ' under that UG replaces the default filter. If creating the recordset fails, the handler
        ' exits without opening the lookup.
        If glbTipoInstituicao <> 1 Then

            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT DISTINCT cdOrgao FROM OrgaoUnidade "

                glbSQL = glbSQL & " WHERE cdUnidade <> 0"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.RecordCount = 1 Then
                    glbWhere = " AND OrgaoUnidade.cdOrgao = " & glbSnapShot("cdOrgao").Value
                End If
                glbSnapShot.Close()
            End If
        End If

        itemSelecionadoCodigo = "Orgao"

        Call funConsultaTabela(itemSelecionadoCodigo, True)

        If glbItemSelect <> "" Then
            mskCdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskCdOrgao_Enter() Handles mskCdOrgao.Enter

        ' Entering the organ enables the unit again, and the department too in department mode,
        ' undoing the sugDesabilitaDepois calls made when organ 99 was chosen.
        mskCdUnidade.Enabled = True

        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            mskcdDepartamento.Enabled = True
        End If

    End Sub
    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave

        mskCdOrgao.Text = mskCdOrgao.Text

        If supValidaCampo(mskCdOrgao) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskCdOrgao) = False Then
            Exit Sub
        End If

        ' An organ the user has no permission for sends focus back at once.
        If funVerificaPermissaoNegadaOrgao(Val(mskCdOrgao.Text)) Then
            Call supVoltaCampo(mskCdOrgao)
            Exit Sub
        End If

        ' Organ "99" means all organs: the unit is set to its all-units code (99 for a two-digit
        ' mask, otherwise 999), and in department mode the department is set to its
        ' all-departments code.
        If mskCdOrgao.Text = "99" Then

            mskCdOrgao.Description = "Todos"
            mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
            mskCdUnidade.Description = "Todas"
            Call sugDesabilitaDepois(mskCdUnidade)

            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                mskcdDepartamento.Caption = "Todas"
                Call sugDesabilitaDepois(mskcdDepartamento)
            End If

        Else
            ' Other organs are looked up with unit 0 and 9999; an empty result clears the field.
            mskCdOrgao.Description = funBuscaOrgaoUnidade(Val(mskCdOrgao.Text), 0, 9999, False)

            If mskCdOrgao.Description = "" Then
                Call supSMsgBox("M1312 - Órgão inexistente!", vbExclamation)
                mskCdOrgao.Text = ""
                Call supVoltaCampo(mskCdOrgao)
                Exit Sub
            End If

            ' For a UG below 9000, the organ must be the single organ that UG has units under. No
            ' organ at all is also rejected, but when the UG spans several organs any existing
            ' organ is accepted. glbSnapShot is closed on every exit path.
            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT DISTINCT cdOrgao FROM OrgaoUnidade "
                glbSQL = glbSQL & " WHERE cdUnidade <> 0"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.RecordCount = 1 Then
                    If glbSnapShot("cdOrgao").Value <> Val(mskCdOrgao.Text) Then
                        Call supSMsgBox("M1312 - Órgão inválido!", vbExclamation)
                        mskCdOrgao.Text = ""
                        Call supVoltaCampo(mskCdOrgao)
                        glbSnapShot.Close()
                        Exit Sub
                    End If
                ElseIf glbSnapShot.RecordCount = 0 Then
                    Call supSMsgBox("M1312 - Órgão inválido!", vbExclamation)
                    mskCdOrgao.Text = ""
                    Call supVoltaCampo(mskCdOrgao)
                    glbSnapShot.Close()
                    Exit Sub
                End If

                glbSnapShot.Close()
            End If

        End If
    End Sub
    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick

        Dim itemSelecionadoCodigo As String

        If supCampoPreenchido(mskCdOrgao) = False Then Exit Sub

        ' For the unit lookup, glbWhere holds only the organ code rather than an AND clause.
        glbWhere = mskCdOrgao.Text

        itemSelecionadoCodigo = "Unidade"

        Call funConsultaTabela(itemSelecionadoCodigo, True)

        If glbItemSelect <> "" Then
            mskCdUnidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

        ' After the lookup, glbNomeDatabase is pointed at a file in glbCaminhoDiretorio chosen by
        ' SISTEMA_ENTRADA. Any other value leaves it unchanged.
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
        If supValidaCampo(mskCdUnidade) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskCdOrgao) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskCdUnidade) = False Then
            Exit Sub
        End If

        ' With organ "99", only the all-units code is accepted for the unit.
        If mskCdOrgao.Text = "99" And mskCdUnidade.Text <> If(glbTamMascaraUnidade = 2, 99, 999) Then
            supSMsgBox("M1213 - Unidade deve ser " & If(glbTamMascaraUnidade = 2, 99, 999) & "!", vbExclamation)
            supVoltaCampo(mskCdUnidade)
            Exit Sub
        End If

        If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then
            Call supVoltaCampo(mskCdUnidade)
            Exit Sub
        End If

        ' The all-units code gets "Todas" without a lookup. Any other unit must exist for this
        ' organ and UG.
        If mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999) Then
            mskCdUnidade.Description = "Todas"
        Else

            mskCdUnidade.Description = funBuscaOrgaoUnidade(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text, False)

            If mskCdUnidade.Description = "" Then
                supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                Call supVoltaCampo(mskCdUnidade)
                Exit Sub
            End If
        End If

        ' The UG check is skipped for organ 99 or UG 9999. When it fails, focus goes to the UG
        ' field, not to the unit.
        If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
            locExisteUG.Value = funVerificaUG(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text)
            If Trim(locExisteUG.Value) = "" Then
                Call supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                Call supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If

        ' The query looks for departments above 0 under the organ. The unit filter is left out
        ' only for unit 99, and the UG filter is added only when the UG is below 9000 and the unit
        ' is not 0.
        glbSQL = "SELECT cdDepartamento FROM OrgaoUnidade "
        glbSQL = glbSQL & " WHERE cdOrgao = " & Val(mskCdOrgao.Text)
        If Val(mskCdUnidade.Text) <> 99 Then
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskCdUnidade.Text)
        End If
        glbSQL = glbSQL & " AND cdDepartamento > 0 "

        If Val(mskcdUG.Text) < 9000 And Val(mskCdUnidade.Text) <> 0 Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma) = True Then

            ' With no rows, the department is forced to 0 and disabled, so mskcdDepartamento_Leave
            ' never has to check it.
            If glbSnapShot.EOF Then
                mskcdDepartamento.Text = "0"
                mskcdDepartamento.Enabled = False
                mskcdDepartamento.Description = " "
            End If

            glbSnapShot.Close()
        End If

    End Sub
    Private Sub mskDtMesInicial_Leave() Handles mskdtMesInicial.Leave

        mskdtMesInicial.Text = mskdtMesInicial.Text

        If supValidaCampo(mskdtMesInicial) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskdtMesInicial) = False Then
            Exit Sub
        End If

        ' Only months above 12 are rejected here.
        If Val(mskdtMesInicial.Text) > 12 Then
            Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
            Call supVoltaCampo(mskdtMesInicial)
            Exit Sub
        End If

    End Sub

    Private Sub optListar_Click(ByRef Index As Short)


        Try

            ' Each listing option sets which filters apply. Option 0 keeps only the expense group
            ' and hides the starting month. Option 1 enables source, application and group. Option
            ' 2 is option 1 without the group. Option 3 keeps only the source.
            If optListar(0).Value = True Then

                'Atualização dos Demais Controles do Form

                fraFonte.Enabled = False
                mskcdFonteRecurso.Enabled = False
                fraAplicacao.Enabled = False
                mskcdAplicacao.Enabled = False
                fraGrupoDespesa.Enabled = True
                cboGrupoDespesa.Enabled = True
                mskdtMesInicial.Visible = False

            ElseIf optListar(1).Value = True Then
                'Atualização dos Demais Controles do Form

                fraFonte.Enabled = True
                mskcdFonteRecurso.Enabled = True
                ' Turning a filter on resets source and application to their all values, so the
                ' filters do not keep earlier choices.
                mskcdFonteRecurso.Text = locTodasFonteRecurso
                mskcdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
                fraAplicacao.Enabled = True
                mskcdAplicacao.Enabled = True
                Call subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblDescricao, True, LocCdAplicacao)
                mskcdAplicacao.Description = lblDescricao.Caption
                fraGrupoDespesa.Enabled = True
                cboGrupoDespesa.Enabled = True
            ElseIf optListar(2).Value = True Then
                'Atualização dos Demais Controles do Form

                fraFonte.Enabled = True
                mskcdFonteRecurso.Enabled = True
                mskcdFonteRecurso.Text = locTodasFonteRecurso
                mskcdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
                fraAplicacao.Enabled = True
                mskcdAplicacao.Enabled = True
                Call subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblDescricao, True, LocCdAplicacao)
                mskcdAplicacao.Description = lblDescricao.Caption
                fraGrupoDespesa.Enabled = False
                cboGrupoDespesa.Enabled = False
            ElseIf optListar(3).Value = True Then
                'Atualização dos Demais Controles do Form
                fraFonte.Enabled = True
                mskcdFonteRecurso.Enabled = True
                mskcdFonteRecurso.Text = locTodasFonteRecurso
                mskcdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
                fraAplicacao.Enabled = False
                mskcdAplicacao.Enabled = False
                fraGrupoDespesa.Enabled = False
                cboGrupoDespesa.Enabled = False
            ElseIf optListar(4).Value = True Then
                'Atualização dos Demais Controles do Form
                mskcdFonteRecurso.Text = locTodasFonteRecurso
                mskcdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
                fraFonte.Enabled = False
                mskcdFonteRecurso.Enabled = False
                fraAplicacao.Enabled = False
                mskcdAplicacao.Enabled = False
                fraGrupoDespesa.Enabled = False
                cboGrupoDespesa.Enabled = False

                fraListar.Enabled = False

            End If

            ' The option frame is enabled again for any option but 4 when the UG is above 9000; a
            ' UG of exactly 9000 does not enable it.
            If optListar(4).Value = False And Val(mskcdUG.Text) > 9000 Then
                fraListar.Enabled = True
            End If

        Catch ex As Exception

            ' The error message names optOpcao_Click and shows Index, and it adds Erl only when it
            ' is above 0.
            Call supSMsgBox("O seguinte erro aconteceu na Sub: " & "optOpcao_Click" & vbCrLf & vbCrLf &
                        "Parâmetro(s) da Sub:" & vbCrLf &
                        "Index = " & Index & vbCrLf & vbCrLf _
                        & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)

        End Try

    End Sub
End Class
