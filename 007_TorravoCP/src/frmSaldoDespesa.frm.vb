' Builds the filter screen for an expense-balance report: a management unit, an expense code
' (99999 for all), an optional organ/unit/department, and a date range inside the exercise year.
' Each Leave handler checks its field against a lookup and sends focus back when the check fails.
' Each lookup button fills the shared global glbItemSelect, which the handler copies into the
' field and clears, then sends TAB so the matching Leave handler validates the choice. The expense
' code decides which filter groups are enabled. Printing needs the expense and both dates, sets
' the period on clsSaldoDespesa and branches to per-organ or per-expense output.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Partial Public Class frmSaldoDespesa
    Inherits SUForm


    ''' <summary>
    ''' Hides the form and releases clsSaldoDespesa; the print handler writes into that object, so
    ''' it must be assigned again before the next print.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        clsSaldoDespesa = Nothing
    End Sub

    ''' <summary>
    ''' mskCampoFoco is only visible after expense 99999 is chosen. Entering it sends focus to the
    ''' organ code when per-organ listing is checked, or to the first option when secondary use is
    ''' on; otherwise focus stays here.
    ''' </summary>
    Private Sub mskCampoFoco_Enter() Handles mskCampoFoco.Enter
        If chkListaOrgao.Value = 1 Then
            supVoltaCampo(mskcdOrgao)
        Else
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                supVoltaCampo(optOpcao(0))
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same redirect on Leave, so tabbing past the hidden-purpose field ends in the
    ''' same place as clicking into it.
    ''' </summary>
    Private Sub mskCampoFoco_Leave() Handles mskCampoFoco.Leave
        If chkListaOrgao.Value = 1 Then
            supVoltaCampo(mskcdOrgao)
        Else
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                supVoltaCampo(optOpcao(0))
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The department search is offered only once a unit is typed. Val turns non-numeric organ or
    ''' unit text into 0 inside the filter.
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        If supCampoPreenchido(mskcdUnidade) Then
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(mskcdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(mskcdUnidade.Text)
            funConsultaTabela("Departamento", True)
            ' An empty glbItemSelect means nothing was picked, and the field is left unchanged.
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates only when the field passes supValidaCampo and both organ and department hold
    ''' values; an empty department is accepted silently.
    ''' </summary>
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        If supValidaCampo(mskcdDepartamento) AndAlso supCampoPreenchido(mskcdOrgao) AndAlso supCampoPreenchido(mskcdDepartamento) Then
            ' The "all departments" code depends on the mask width: width 2 gives 99, width 3
            ' gives 999, and any other width gives 9999. With organ 99 (all organs), only that
            ' code is allowed. For example, with width 3 and department 12, the message ends with
            ' "deve ser 999!". The message text drops the caption's last character.
            If Val(mskcdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                supSMsgBox(Trim(Strings.Left(mskcdDepartamento.Caption, Len6(mskcdDepartamento.Caption) - 1)) & " deve ser " & IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", vbExclamation)
                supVoltaCampo(mskcdDepartamento)
            ElseIf Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                ' The all-departments code gets a fixed "Todas" description without a lookup.
                subPreencheMaskedit(mskcdDepartamento, mskcdDepartamento.Text, IIf(glbTamMascaraDepartamento = 2, "99 - Todas", IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas")))
            Else
                subPreencheMaskedit(mskcdDepartamento, mskcdDepartamento.Text, funBuscaDepartamento(mskcdOrgao.Text, mskcdUnidade.Text, mskcdDepartamento.Text, mskcdUG.Text, False))
                ' funBuscaDepartamento returns an empty description when no match is found, and
                ' that is the only not-found signal checked here.
                If mskcdDepartamento.Description = "" Then
                    supSMsgBox(Trim(Strings.Left(mskcdDepartamento.Caption, Len6(mskcdDepartamento.Caption) - 1)) & " não cadastrada!", vbExclamation)
                    supVoltaCampo(mskcdDepartamento)
                End If
            End If
        End If
    End Sub

    Private Sub mskCdDespesa_ButtonClick() Handles mskCdDespesa.ButtonClick

        ' The search position is taken from the field's offsets on the form plus fixed
        ' adjustments, and the horizontal value is pulled back when it passes the tested screen
        ' bound.
        glbTopCalendario = mskCdDespesa.Top + Me.Top + 1260
        glbLeftCalendario = mskCdDespesa.Left + mskCdDespesa.Width + Me.Left + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        sugMostraParametroConsultaDespesa(Me, "Todas", "")

        If glbItemSelect <> "" Then
            mskCdDespesa.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the filter controls by expense code and, for a single expense, loads it and checks
    ''' that the user may access it.
    ''' </summary>
    Private Sub mskcdDespesa_Leave() Handles mskCdDespesa.Leave
        Dim objDespesa As DespesaSRV
        Dim locDespesa As DespesaDTO
        Dim TextoRetorno As String = ""

        ' locTipoDespesa is reset on every Leave, so it stays 1 only after a successful load of an
        ' expense that references a principal expense.
        locTipoDespesa = 0
        If supValidaCampo(mskCdDespesa) Then
            If supCampoPreenchido(mskCdDespesa) Then
                ' For "all expenses", per-organ listing is enabled but unchecked, and organ and
                ' unit stay disabled here. The three options are enabled, with the first selected,
                ' only when secondary use is configured. The focus field is shown so tabbing can
                ' reach these controls.
                If mskCdDespesa.Text = "99999" Then
                    subPreencheMaskedit(mskCdDespesa, "99999", "99999 - Todas")
                    lblProgramaTrabalho.Text = ""
                    Frame3D4.Enabled = True
                    chkListaOrgao.Enabled = True
                    chkListaOrgao.Value = 0
                    fraOrgaoUnidade.Enabled = False
                    mskcdOrgao.Enabled = False
                    mskcdUnidade.Enabled = False
                    If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                        fraOpcao.Enabled = True
                        optOpcao(0).Enabled = True
                        optOpcao(1).Enabled = True
                        optOpcao(2).Enabled = True
                        optOpcao(0).Value = True
                    Else
                        fraOpcao.Enabled = False
                        optOpcao(0).Enabled = False
                        optOpcao(1).Enabled = False
                        optOpcao(2).Enabled = False
                    End If
                    mskCampoFoco.Visible = True
                Else
                    ' For a single expense, every organ, unit, per-organ and option control is
                    ' disabled before the record is read, so they stay disabled even if the read
                    ' fails.
                    mskCampoFoco.Visible = False
                    fraOrgaoUnidade.Enabled = False
                    mskcdOrgao.Enabled = False
                    mskcdUnidade.Enabled = False
                    Frame3D4.Enabled = False
                    chkListaOrgao.Enabled = False
                    fraOpcao.Enabled = False
                    optOpcao(0).Enabled = False
                    optOpcao(1).Enabled = False
                    optOpcao(2).Enabled = False
                    objDespesa = New DespesaSRV()
                    locDespesa = New DespesaDTO()

                    ' The lookup is keyed by the management unit and the expense code. On failure
                    ' the service fills TextoRetorno, which is shown as the message.
                    If Not objDespesa.ObterDespesa(CShort(Val(CStr(mskcdUG))), CInt(Val(CStr(mskCdDespesa))), locDespesa, TextoRetorno) Then
                        supSMsgBox(TextoRetorno, vbInformation)
                        supVoltaCampo(mskCdDespesa)
                        Exit Sub
                    End If

                    ' Access is judged by the organ and unit stored on the expense record, not by
                    ' anything typed on the form.
                    If Not (funVerificaAcessoOrgao(locDespesa.cdOrgao, locDespesa.cdUnidade)) Then
                        supSMsgBox("Usuário sem permissão de acesso à Despesa!", vbExclamation)
                        supVoltaCampo(mskCdDespesa)
                        Exit Sub
                    End If
                    mskCdDespesa.Description = objDespesa.MontaDescricaoPrincipal(locDespesa)

                    lblProgramaTrabalho.Caption = locDespesa.cdProgramaTrabalho

                    ' A positive cdDespesaPrincipal marks the expense as linked to a principal
                    ' expense, which sets locTipoDespesa to 1.
                    If locDespesa.cdDespesaPrincipal > 0 Then
                        locTipoDespesa = 1
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick

        funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Hides the focus field once the user reaches the organ code, so that field no longer
    ''' redirects focus.
    ''' </summary>
    Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter
        mskCampoFoco.Visible = False

    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                ' When permission is denied, focus simply returns here; no message is raised by
                ' this handler.
                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    supVoltaCampo(mskcdOrgao)
                Else
                    ' Any organ other than 99 must resolve to a description. A failed lookup
                    ' clears the text so the field must be typed again.
                    If Val(mskcdOrgao.Text) <> 99 Then
                        subPreencheMaskedit(mskcdOrgao, mskcdOrgao.Text, funBuscaOrgaoUnidade(mskcdOrgao.Text, 0, 9999, False))
                        If mskcdOrgao.Description = "" Then
                            supSMsgBox("Órgao não cadastrado!", vbExclamation)
                            mskcdOrgao.Text = ""
                            supVoltaCampo(mskcdOrgao)
                            Exit Sub
                        End If
                    End If
                    ' Organ 99 means all organs. Unit is forced to its all code (99 for mask width
                    ' 2, otherwise 999), department to its all code when departments are used, and
                    ' sugDesabilitaDepois is applied to those fields.
                    If mskcdOrgao.Text = "99" Then
                        subPreencheMaskedit(mskcdOrgao, "99", "99 - Todos")
                        subPreencheMaskedit(mskcdUnidade, IIf(glbTamMascaraUnidade = 2, "99", "999"), IIf(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas"))
                        sugDesabilitaDepois(mskcdUnidade)
                        If glbUsaDepartamento Then
                            subPreencheMaskedit(mskcdDepartamento, IIf(glbTamMascaraDepartamento = 2, "99", IIf(glbTamMascaraDepartamento = 3, "999", "9999")), IIf(glbTamMascaraDepartamento = 2, "99 - Todas", IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas")))
                            sugDesabilitaDepois(mskcdDepartamento)
                        End If
                    Else
                        ' The organ is looked up a second time with an integer code. Success
                        ' enables unit (and department, when used) and moves focus to the unit.
                        subPreencheMaskedit(mskcdOrgao, mskcdOrgao.Text, funBuscaOrgaoUnidade(CInt(Val(mskcdOrgao.Text)), 0, 9999, False))
                        If mskcdOrgao.Description = "" Then
                            supSMsgBox("Órgão inexistente!", vbExclamation)
                            mskcdOrgao.Text = ""
                            supVoltaCampo(mskcdOrgao)
                            Exit Sub
                        Else
                            mskcdUnidade.Enabled = True
                            If glbUsaDepartamento Then
                                mskcdDepartamento.Enabled = True
                            End If
                            supVoltaCampo(mskcdUnidade)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' A glbPermissaoUG of 9999 means no restriction; any other value limits the search to that
        ' one management unit.
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If
        funConsultaTabela("UnidadeGestora", True)
        mskcdUG.Enabled = True
        ' The text is cleared before the result is read, so a cancelled search leaves the field
        ' empty and the Leave handler then fills in the default unit.
        mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads the picked code with zeros to four characters; "12" becomes "0012".
            mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' An empty field falls back to glbCdUgCriacao and is formatted to four digits. The numeric
        ' value is published in glbcdUGArgumento before the permission check, even when that check
        ' then rejects it.
        If supValidaCampo(mskcdUG) Then
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            mskcdUG.Text = Format6(mskcdUG.Text, "0000", 0, 0)
            glbcdUGArgumento = Val(mskcdUG.Text)
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
            ' Code 9999 stands for all units and is described as "Todas" without a lookup.
            If Val(mskcdUG.Text) = 9999 Then
                subPreencheMaskedit(mskcdUG, mskcdUG.Text, "Todas")
            Else
                subPreencheMaskedit(mskcdUG, mskcdUG.Text, funBuscaUG(mskcdUG.Text, True, ""))
                ' An empty description from funBuscaUG returns focus without a message from this
                ' handler.
                If mskcdUG.Description = "" Then
                    supVoltaCampo(mskcdUG)
                Else
                    ' Confirms that at least one expense exists for the choice. Code 9998 joins
                    ' UnidadeGestora and keeps institution types 1, 2 and 7 across units. Codes
                    ' below 9998 filter on that unit. If the recordset cannot be created, nothing
                    ' is checked.
                    glbSQL = "SELECT * FROM Despesa"
                    If Val(mskcdUG.Text) = 9998 Then
                        glbSQL = glbSQL & ", UnidadeGestora WHERE Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora AND idTipoInstituicao IN (1,2,7) "
                    End If
                    If Val(mskcdUG.Text) < 9998 Then
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                    End If
                    If supCreateRecordset(glbSQL, DatabaseType.dbgab, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supTipoSnapShot, glbPlataforma) = True Then
                        ' The snapshot is closed on both branches, so glbSnapShot is not left open
                        ' after the check.
                        If glbSnapShot.EOF Then
                            supSMsgBox("Não existe nenhuma Despesa cadastrada para esta Unidade Gestora.", vbExclamation)
                            glbSnapShot.Close()
                            supVoltaCampo(mskcdUG)
                            Exit Sub
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick
        If supCampoPreenchido(mskcdOrgao) Then
            ' Unlike the department search, this filter passes only the organ code text, not a SQL
            ' fragment.
            glbWhere = mskcdOrgao.Text

            funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then
                mskcdUnidade.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave
        If supValidaCampo(mskcdUnidade) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If supCampoPreenchido(mskcdUnidade) Then

                    ' With organ 99, only the all-units code is accepted (99 for mask width 2,
                    ' otherwise 999). For example, unit 5 with width 3 triggers "Unidade deve ser
                    ' 999!".
                    If Val(mskcdOrgao.Text) = 99 And Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                        supSMsgBox("Unidade deve ser " & IIf(glbTamMascaraUnidade = 2, 99, 999) & "!", vbExclamation)
                        supVoltaCampo(mskcdUnidade)
                    Else
                        If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text)) Then
                            supVoltaCampo(mskcdUnidade)
                            Exit Sub
                        Else
                            ' A specific unit is looked up with the organ and management unit; not
                            ' found clears it and returns focus. The all code gets a fixed "Todas"
                            ' description instead.
                            If Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                                subPreencheMaskedit(mskcdUnidade, mskcdUnidade.Text, funBuscaOrgaoUnidade(mskcdOrgao.Text, mskcdUnidade.Text, mskcdUG.Text, False))
                                If mskcdUnidade.Description = "" Then
                                    supSMsgBox("Unidade não cadastrada!", vbExclamation)
                                    mskcdUnidade.Text = ""
                                    supVoltaCampo(mskcdUnidade)
                                    Exit Sub
                                End If
                            Else
                                subPreencheMaskedit(mskcdUnidade, mskcdUnidade.Text, IIf(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas"))
                            End If
                            ' Department is editable only for a specific unit and then receives
                            ' focus. The all-units code disables it.
                            If glbUsaDepartamento Then
                                If Val(mskcdUnidade.Text) = IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                                    mskcdDepartamento.Enabled = False
                                Else
                                    mskcdDepartamento.Enabled = True
                                    supVoltaCampo(mskcdDepartamento)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

        ' The calendar is placed from the form and frame offsets plus the field geometry, and the
        ' field is updated only when fugMostraTelaCalendario returns True.
        If fugMostraTelaCalendario(Me.Top + Frame3D2.Top, Me.Left, mskdtFinal.Top, mskdtFinal.Left, mskdtFinal.Width, mskdtFinal.Text, 0) Then
            mskdtFinal.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        Dim DataValida As String = ""

        If supValidaCampo(mskdtFinal) Then
            If supCampoPreenchido(mskdtFinal) Then
                If supValidaData(mskdtFinal, DataValida) Then
                    ' Both dates must fall in the same year as glbDtMovimento, the movement date
                    ' that defines the exercise.
                    If Year(DataValida) <> Year(glbDtMovimento) Then
                        supSMsgBox("Ano do filtro diferente do exercício!", vbExclamation)
                        supVoltaCampo(mskdtFinal)
                    Else
                        If mskdtInicial.Text <> "" Then
                            ' A negative day difference means the final date is before the initial
                            ' one. For example, an initial date five days after the final date
                            ' gives -5, and the final date is reset to glbDtMovimento.
                            If DateDiff6("d", mskdtInicial.Text, mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                                supSMsgBox("M1642 - Data Final menor que Data Inicial!", vbExclamation)
                                mskdtFinal.Text = glbDtMovimento
                                supVoltaCampo(mskdtFinal)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick

        If fugMostraTelaCalendario(Me.Top + Frame3D2.Top, Me.Left, mskdtInicial.Top, mskdtInicial.Left, mskdtInicial.Width, mskdtInicial.Text, 0) Then
            mskdtInicial.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        Dim DataValida As String = ""

        If supValidaCampo(mskdtInicial) Then
            If supCampoPreenchido(mskdtInicial) Then
                If supValidaData(mskdtInicial, DataValida) Then
                    If Year(DataValida) <> Year(glbDtMovimento) Then
                        supSMsgBox("Ano do filtro diferente do exercício!", vbExclamation)
                        supVoltaCampo(mskdtInicial)
                    Else
                        If mskdtFinal.Text <> "" Then
                            ' The same ordering check runs from the other side; here too the final
                            ' date is reset, while focus returns to the initial date.
                            If DateDiff6("d", mskdtInicial.Text, mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                                supSMsgBox("M1642 - Data Inicial maior que Data Final!", vbExclamation)
                                mskdtFinal.Text = glbDtMovimento
                                supVoltaCampo(mskdtInicial)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the focus field once an option is reached, for the same reason as the organ code.
    ''' </summary>
    Private Sub optOpcao_Enter(ByRef Index As Short)
        mskCampoFoco.Visible = False
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' DoEvents6 runs first so pending events are processed before the fields are read.
        DoEvents6()
        ' Without an expense and both dates, the handler returns without any message.
        If supCampoPreenchido(mskCdDespesa) Then
            If supCampoPreenchido(mskdtInicial) Then
                If supCampoPreenchido(mskdtFinal) Then
                    ' locExercicio takes the final date text, which the date checks keep in the
                    ' exercise year.
                    locExercicio = mskdtFinal.Text
                    If mskcdUG.Text = "" Then
                        mskcdUG.Text = glbCdUgCriacao
                    End If
                    glbFuncao = Me.Caption
                    glbServico = "Relatório: código " & IIf(mskCdDespesa.Text = "99999", "- todos", mskCdDespesa.Text) & ", período: " & mskdtInicial.Text & " até " & mskdtFinal.Text
                    ' Printing continues only when funIncluiLogConsulta returns True.
                    If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)

                        With clsSaldoDespesa
                            .dtPeriodoIni = mskdtInicial.Text
                            .dtPeriodoFim = mskdtFinal.Text

                            ' A checked per-organ box selects ImprimePorOrgao; otherwise
                            ' ImprimeDespesas runs. Both run after the period is stored on
                            ' clsSaldoDespesa.
                            If chkListaOrgao.Value = 1 Then
                                ImprimePorOrgao()
                            Else
                                ImprimeDespesas()
                            End If

                            ' supLimpaForm resets the form after each print, so every report
                            ' starts from empty fields.
                            supLimpaForm(Me)
                        End With
                    End If
                End If
            End If
        End If

    End Sub
End Class
