' Event handlers for a filter form of payments by expense. Leave handlers validate each typed
' code, show its description and return focus when the code is rejected. ButtonClick handlers open
' lookup or calendar dialogs and read the choice back from the shared globals glbItemSelect and
' glbDtCalendario. Choosing one specific expense locks Natureza, Órgão and the grouping fields and
' sets them to "all". Órgão 99 forces the unit and department to their all-nines value. When the
' movement year is before 2008, the grouping, unit and department fields are not opened by these
' handlers.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmPagtosPorDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' locCategoriaNivel1..7 hold the Natureza da Despesa levels split out of the 12-digit code in
    ''' mskCdCatEconomica_Leave. locSecundaria is nonzero only when the last expense code resolved
    ''' through the DespesaSecundaria table.
    ''' </summary>
    Private locSecundaria, locCategoriaNivel1, locCategoriaNivel2, locCategoriaNivel3, locCategoriaNivel4, locCategoriaNivel5, _
            locCategoriaNivel6, locCategoriaNivel7 As Short

    Private Sub mskCdCatEconomica_Leave() Handles mskCdCatEconomica.Leave

        If supValidaCampo(Me.mskCdCatEconomica) Then
            If supNumericoPreenchido(Me.mskCdCatEconomica, False) Then
                ' 999999999999 stands for every Natureza ("Todas"). Only this value enables the
                ' expense field, because a single Natureza and a single expense are not chosen
                ' together.
                If Val(Me.mskCdCatEconomica.Text) = 999999999999.0# Then
                    Me.lblDsCatEconomica.Caption = "Todas"
                    Me.mskcdDespesa.Enabled = True
                    If Year(glbDtMovimento) >= 2008 Then
                        Me.fraDespesasAgrupadas.Enabled = True
                    End If
                Else
                    ' A specific Natureza disables the expense field and resets the expense
                    ' grouping to 99999 ("Todas"), so no grouping filter stays active.
                    Me.mskcdDespesa.Enabled = False
                    If Year(glbDtMovimento) >= 2008 Then
                        Me.ChkListarPorGrupoDespesa.Value = VBRUN.CheckBoxConstants.vbUnchecked
                        Me.mskcdAgrupamentoDespesa.Text = "99999"
                        Me.mskcdAgrupamentoDespesa.Description = "99999 - Todas"
                        Me.mskcdAgrupamentoDespesa.Enabled = False
                        Me.fraDespesasAgrupadas.Enabled = False
                    End If

                    Dim Existentes, Total As Short
                    ' The text is right-padded with zeros to 12 digits. For example, typing "3390"
                    ' gives Existentes = 4, and the loop appends 8 zeros to make "339000000000".
                    Existentes = Len(Me.mskCdCatEconomica.Text)
                    Total = 0
                    If Existentes < 12 Then
                        For Total = Existentes + 1 To 12
                            Me.mskCdCatEconomica.Text = Me.mskCdCatEconomica.Text & "0"
                        Next
                    End If
                    ' After padding, only codes from 300000000000 to 499999999999 are accepted,
                    ' which means the first digit must be 3 or 4. The all-nines value is exempt
                    ' from this range check.
                    If (Val(Me.mskCdCatEconomica.Text) <> 999999999999.0# And (Val(Me.mskCdCatEconomica.Text) < 300000000000.0# Or Val(Me.mskCdCatEconomica.Text) > 499999999999.0#)) Then
                        Call supSMsgBox("M1562 - Natureza da Despesa deve ser maior que 3000000000 e menor que 5000000000.", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(Me.mskCdCatEconomica)
                    Else
                        ' The padded code is cut into widths 1,1,2,2,2,2,2. For example,
                        ' "339030990000" gives levels 3, 3, 90, 30, 99, 0, 0.
                        locCategoriaNivel1 = CShort(Mid(Me.mskCdCatEconomica.Text, 1, 1))
                        locCategoriaNivel2 = CShort(Mid(Me.mskCdCatEconomica.Text, 2, 1))
                        locCategoriaNivel3 = CShort(Mid(Me.mskCdCatEconomica.Text, 3, 2))
                        locCategoriaNivel4 = CShort(Mid(Me.mskCdCatEconomica.Text, 5, 2))
                        locCategoriaNivel5 = CShort(Mid(Me.mskCdCatEconomica.Text, 7, 2))
                        locCategoriaNivel6 = CShort(Mid(Me.mskCdCatEconomica.Text, 9, 2))
                        locCategoriaNivel7 = CShort(Mid(Me.mskCdCatEconomica.Text, 11, 2))
                        ' The lookup returns the description for these seven levels. An empty
                        ' result is treated as "not registered" on the next line.
                        Me.lblDsCatEconomica.Caption = funBuscaCatEconomica(locCategoriaNivel1, locCategoriaNivel2, locCategoriaNivel3, locCategoriaNivel4, locCategoriaNivel5, locCategoriaNivel6, locCategoriaNivel7, 0, False, #12/30/1899#, 0, False)
                        If Me.lblDsCatEconomica.Caption = "" Then
                            Call supSMsgBox("M1031 - Natureza da Despesa não cadastrada.", vbExclamation + vbOKOnly)
                            Call supVoltaCampo(Me.mskCdCatEconomica)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskCdDespesa_ButtonClick() Handles mskcdDespesa.ButtonClick
        ' The dialog position is derived from the field's position plus the form's position. The
        ' left coordinate is shifted back by 2655 when it passes the compared limit.
        glbTopCalendario = Me.mskcdDespesa.Top + Me.Top + 1260
        glbLeftCalendario = Me.mskcdDespesa.Left + Me.mskcdDespesa.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        ' The dialog leaves the chosen code in glbItemSelect. The global is cleared after use so a
        ' later lookup does not pick up a stale value. The TAB keystroke moves focus out of the
        ' field, which fires the Leave validation for the new code.
        Call sugMostraParametroConsultaDespesa(Me, "Todas", "")
        If glbItemSelect <> "" Then
            Me.mskcdDespesa.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdDespesa_Enter() Handles mskcdDespesa.Enter
        ' Leaving with a specific expense disables Órgão, so entering the field again re-enables
        ' it until the code is re-validated.
        Me.mskcdOrgao.Enabled = True
    End Sub

    Private Sub mskcdDespesa_Leave() Handles mskcdDespesa.Leave

        Dim dbcDespesaProjeto As DAORecordset

        If supValidaCampo(Me.mskcdDespesa) Then
            If supCampoPreenchido(Me.mskcdDespesa) Then
                ' 99999 means every expense. In that case the Órgão, unit, department and Natureza
                ' filters become available again.
                If Val(Me.mskcdDespesa.Text) = 99999 Then
                    Me.lbldsDespesa.Caption = "Todas"

                    If Year(glbDtMovimento) >= 2008 Then
                        Me.fraDespesasAgrupadas.Enabled = True
                        Me.mskcdUnidadeOrcamentaria.Enabled = False

                        ' The budget unit can only be narrowed when a specific Órgão (anything but
                        ' 99) is already chosen.
                        If Me.mskcdOrgao.Text <> "99" Then
                            Me.mskcdUnidadeOrcamentaria.Enabled = True
                        End If

                        Me.mskcdDepartamento.Enabled = False
                        If glbUsaDepartamento Then
                            ' The "all" value for a unit is as many nines as the unit mask length.
                            ' For example, glbTamMascaraUnidade = 4 gives "9999", so Val is 9999.
                            ' The department is opened only when the unit is not this value.
                            If Val(Me.mskcdUnidadeOrcamentaria.Text) <> Val(VB6Methods.String6(glbTamMascaraUnidade, "9")) Then
                                Me.mskcdDepartamento.Enabled = True
                            End If
                        End If
                    End If

                    Me.fraCategoriaEconomica.Enabled = True
                    Me.mskCdCatEconomica.Enabled = True
                Else
                    ' A specific expense already fixes its own Órgão, unit and Natureza. For that
                    ' reason these filters and the grouping are disabled and set to their "all"
                    ' values.
                    Me.mskcdOrgao.Enabled = False

                    If Year(glbDtMovimento) >= 2008 Then
                        Me.ChkListarPorGrupoDespesa.Value = VBRUN.CheckBoxConstants.vbUnchecked
                        Me.mskcdAgrupamentoDespesa.Text = "99999"
                        Me.mskcdAgrupamentoDespesa.Description = "99999 - Todas"
                        Me.mskcdAgrupamentoDespesa.Enabled = False
                        Me.fraDespesasAgrupadas.Enabled = False
                    End If

                    Me.fraCategoriaEconomica.Enabled = False
                    Me.mskCdCatEconomica.Enabled = False

                    If Year(glbDtMovimento) >= 2008 Then
                        Me.mskcdOrgao.Text = "99"
                        Me.lbldsOrgao.Caption = "Todos"
                        ' String6 builds the all-nines text. For example, a mask length of 3 gives
                        ' "999", and Val turns it into 999 before it is written back to the field.
                        Me.mskcdUnidadeOrcamentaria.Text = Val(VB6Methods.String6(glbTamMascaraUnidade, "9"))
                        Me.mskcdUnidadeOrcamentaria.Description = "Todas"
                        Me.mskcdUnidadeOrcamentaria.Enabled = False

                        If glbUsaDepartamento Then
                            Me.mskcdDepartamento.Text = Val(VB6Methods.String6(glbTamMascaraDepartamento, "9"))
                            Me.mskcdDepartamento.Description = "Todos"
                            Me.mskcdDepartamento.Enabled = False
                        End If
                    End If

                    ' The flag is cleared before each lookup, so it reflects only the current
                    ' expense code.
                    locSecundaria = 0

                    glbSQL = "SELECT cdOrgao, cdUnidade, cdFuncao, cdPrograma, cdSubprograma, cdDestino,"
                    glbSQL += " cdProjetoAtividade, cdSubprojetoSubatividade, cdCategoriaNivel1,"
                    glbSQL += " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
                    glbSQL += " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7"
                    glbSQL += " FROM Despesa"
                    glbSQL += " WHERE cdDespesa = " & Val(Me.mskcdDespesa.Text)
                    ' If the recordset cannot be created, the handler only restores the mouse
                    ' pointer and leaves the field value untouched.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, dbcDespesaProjeto) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' The first recordset is closed before the variable is reused for the
                    ' secondary-table query.
                    If dbcDespesaProjeto.EOF Then
                        dbcDespesaProjeto.Close()
                        glbSQL = "SELECT cdOrgao, cdUnidade, cdFuncao, cdPrograma, cdSubprograma, cdDestino,"
                        glbSQL += " cdProjetoAtividade, cdSubprojetoSubatividade, cdCategoriaNivel1,"
                        glbSQL += " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
                        glbSQL += " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7"
                        glbSQL += " FROM DespesaSecundaria"
                        glbSQL += " WHERE cdDespesaSecundaria = " & Val(Me.mskcdDespesa.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, dbcDespesaProjeto) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If dbcDespesaProjeto.EOF = False Then
                            ' Assigning True to a Short stores -1, so locSecundaria is nonzero
                            ' exactly when the secondary table matched.
                            locSecundaria = True
                        End If
                    End If
                    ' EOF here means the code was found in neither table.
                    If dbcDespesaProjeto.EOF Then
                        Call supSMsgBox("M1100 - Despesa não cadastrada!", vbExclamation)
                        dbcDespesaProjeto.Close()
                        Call supVoltaCampo(Me.mskcdDespesa)
                    Else
                        ' Access is checked against the Órgão and unit stored on the expense row,
                        ' not against the values in the form fields.
                        If Not funVerificaAcessoOrgao(dbcDespesaProjeto("cdOrgao").Value, dbcDespesaProjeto("cdUnidade").Value) Then
                            Call supSMsgBox("M1114 - Usuário sem permissão de acesso à Despesa!", vbExclamation)
                            dbcDespesaProjeto.Close()
                            Call supVoltaCampo(Me.mskcdDespesa)
                        Else
                            ' The expense is described by its Natureza da Despesa. Every branch
                            ' below closes the recordset before leaving.
                            Me.lbldsDespesa.Caption = funBuscaCatEconomica(dbcDespesaProjeto("cdCategoriaNivel1").Value, dbcDespesaProjeto("cdCategoriaNivel2").Value, dbcDespesaProjeto("cdCategoriaNivel3").Value, dbcDespesaProjeto("cdCategoriaNivel4").Value, dbcDespesaProjeto("cdCategoriaNivel5").Value, dbcDespesaProjeto("cdCategoriaNivel6").Value, dbcDespesaProjeto("cdCategoriaNivel7").Value, 0, False, #12/30/1899#, 0, False)
                            If Me.lbldsDespesa.Caption = "" Then
                                Call supSMsgBox("M1031 - Natureza da Despesa não cadastrada!", vbExclamation)
                                dbcDespesaProjeto.Close()
                                Call supVoltaCampo(Me.mskcdDespesa)
                            Else
                                dbcDespesaProjeto.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        ' The Órgão lookup reports its selection through glbItemSelect. The selection is copied,
        ' the global is cleared, and TAB is sent so the Leave validation runs.
        Call funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            Me.mskcdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter
        ' The unit field is opened only when Órgão itself is enabled, that is, when no specific
        ' expense has locked it.
        If Year(glbDtMovimento) >= 2008 And Me.mskcdOrgao.Enabled = True Then
            Me.mskcdUnidadeOrcamentaria.Enabled = True
        End If
    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        ' A blank entry is replaced with "0" before validation, so the field never reaches the
        ' checks empty.
        If Trim(Me.mskcdOrgao.Text) = "" Then Me.mskcdOrgao.Text = "0"
        If supValidaCampo(Me.mskcdOrgao) Then
            If supCampoPreenchido(Me.mskcdOrgao) Then
                ' When permission is denied, focus goes back to the field. Any message comes from
                ' the permission function itself.
                If funVerificaPermissaoNegadaOrgao(Val(Me.mskcdOrgao.Text)) Then
                    Call supVoltaCampo(Me.mskcdOrgao)
                Else
                    ' Órgão 99 means every Órgão. Any other value must resolve to a description,
                    ' or the field is cleared and focus returns.
                    If Val(Me.mskcdOrgao.Text) <> 99 Then
                        Me.lbldsOrgao.Caption = funBuscaOrgaoUnidade(Val(Me.mskcdOrgao.Text), 0, 9999, False)
                        If Me.lbldsOrgao.Caption = "" Then
                            Call supSMsgBox("M1312 - Órgão inexistente!", vbExclamation)
                            Me.mskcdOrgao.Text = ""
                            Call supVoltaCampo(Me.mskcdOrgao)
                        Else
                            If Year(glbDtMovimento) >= 2008 Then
                                Me.mskcdUnidadeOrcamentaria.Enabled = True
                                ' The department opens only for a specific unit, where the unit
                                ' value differs from the all-nines value for glbTamMascaraUnidade.
                                If glbUsaDepartamento And Val(Me.mskcdUnidadeOrcamentaria.Text) <> Val(VB6Methods.String6(glbTamMascaraUnidade, "9")) Then
                                    Me.mskcdDepartamento.Enabled = True
                                End If
                            End If
                        End If
                    Else
                        ' With every Órgão selected, the unit and department cannot be narrowed,
                        ' so they are set to their all-nines values and locked.
                        If Year(glbDtMovimento) >= 2008 Then
                            Me.mskcdUnidadeOrcamentaria.Text = Val(VB6Methods.String6(glbTamMascaraUnidade, "9"))
                            Me.mskcdUnidadeOrcamentaria.Description = "Todas"
                            Me.mskcdUnidadeOrcamentaria.Enabled = False
                            If glbUsaDepartamento Then
                                Me.mskcdDepartamento.Text = Val(VB6Methods.String6(glbTamMascaraDepartamento, "9"))
                                Me.mskcdDepartamento.Description = "Todos"
                                Me.mskcdDepartamento.Enabled = False
                            End If
                        End If
                    End If
                    ' This caption is set after the branch, so it also covers years before 2008,
                    ' when the unit and department are left alone.
                    If Val(Me.mskcdOrgao.Text) = 99 Then Me.lbldsOrgao.Caption = "Todos"
                End If
            End If
        End If
    End Sub


    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' Both the lookup and the validation of the managing unit are delegated to
        ' clsGrupoUnidadeGestora, with the Todas group type.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(Me.mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(Me.mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' A glbPermissaoUG value of 9999 puts no restriction on the user. Any other value
            ' allows only that exact managing-unit code.
            If glbPermissaoUG <> 9999 Then
                If Val(Me.mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    Call supVoltaCampo(Me.mskcdUG)
                End If
            End If
        End If

    End Sub

    Private Sub mskcdUnidadeOrcamentaria_Enter() Handles mskcdUnidadeOrcamentaria.Enter
        ' The department opens on entering the unit field only when departments are in use and the
        ' unit field is enabled.
        If glbUsaDepartamento And Me.mskcdUnidadeOrcamentaria.Enabled = True Then
            Me.mskcdDepartamento.Enabled = True
        End If
    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        ' The calendar is seeded with the current final date. Once the modal dialog closes, the
        ' field is updated only if glbDtCalendario holds a valid date.
        glbDtCalendario = locdtFinal
        glbTopCalendario = Me.mskdtFinal.Top + Me.Top + 1260
        glbLeftCalendario = Me.mskdtFinal.Left + Me.mskdtFinal.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        ' Show(1) opens the calendar modally, so the next line runs only after the user has closed
        ' it.
        Call CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskdtFinal.Text = CStr(glbDtCalendario)
        End If
    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
        If supValidaCampo(Me.mskdtFinal) Then
            If Not supValidaData(Me.mskdtFinal, locdtFinal) Then
                Call supVoltaCampo(Me.mskdtFinal)
            Else
                ' An empty final date defaults to the movement date, in both the variable and the
                ' field.
                If Me.mskdtFinal.Text <> "" Then
                    locdtFinal = CDate(Me.mskdtFinal.Text)
                Else
                    locdtFinal = CDate(glbDtMovimento)
                    Me.mskdtFinal.Text = CStr(glbDtMovimento)
                End If
                ' DateDiff in days is negative when the final date is before the initial one. For
                ' example, an initial 10/03 and a final 05/03 give -5, so the final date is reset
                ' to the movement date and focus returns to it.
                If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
                    Call supSMsgBox("M1625 - Data Final Inválida", vbExclamation)
                    Me.mskdtFinal.Text = CStr(glbDtMovimento)
                    Call supVoltaCampo(Me.mskdtFinal)
                Else
                    ' Before 2008 the unit and department fields are not used, so focus is sent
                    ' straight to the Natureza da Despesa field.
                    If Year(glbDtMovimento) < 2008 Then Call supVoltaCampo(Me.mskCdCatEconomica)
                End If
            End If
        End If

    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        ' The calendar flow is the same as for the final date, but it is seeded with and writes
        ' back to the initial date.
        glbDtCalendario = locdtInicial
        glbTopCalendario = Me.mskdtInicial.Top + Me.Top + 1260
        glbLeftCalendario = Me.mskdtInicial.Left + Me.mskdtInicial.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        Call CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskdtInicial.Text = CStr(glbDtCalendario)
        End If
    End Sub

    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo(Me.mskdtInicial) Then
            If Not supValidaData(Me.mskdtInicial, locdtInicial) Then
                Call supVoltaCampo(Me.mskdtInicial)
            Else
                ' The initial date must fall in the same year as the movement date.
                If Year(locdtInicial) <> Year(glbDtMovimento) Then

                    Call supSMsgBox("M1624 - Data Inválida!", vbExclamation)
                    Call supVoltaCampo(Me.mskdtInicial)
                Else
                    ' locdtFinal is re-read from the field here, so the order check below compares
                    ' against the final date currently on screen.
                    If Me.mskdtFinal.Text <> "" Then
                        locdtFinal = CDate(Me.mskdtFinal.Text)
                    Else
                        locdtFinal = CDate(glbDtMovimento)
                        Me.mskdtFinal.Text = CStr(glbDtMovimento)
                    End If
                    If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
                        Call supSMsgBox("M1625 - Data Final Inválida", vbExclamation)
                        Me.mskdtFinal.Text = CStr(glbDtMovimento)
                        Call supVoltaCampo(Me.mskdtFinal)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        ' The lookup is opened only when a unit is filled. The department list is filtered through
        ' glbWhere, an SQL fragment that starts with AND and uses the current Órgão and unit
        ' codes.
        If supCampoPreenchido(Me.mskcdUnidadeOrcamentaria) Then
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(Me.mskcdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(Me.mskcdUnidadeOrcamentaria.Text)
            Call funConsultaTabela("Departamento", True)
            If glbItemSelect <> "" Then
                Me.mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave


        ' Blank becomes "0" so the checks below always see a value. The following guards leave
        ' quietly when validation fails or either code is unfilled.
        If Trim(Me.mskcdDepartamento.Text) = "" Then Me.mskcdDepartamento.Text = "0"
        If Not supValidaCampo(Me.mskcdDepartamento) Then Exit Sub
        If Not supCampoPreenchido(Me.mskcdOrgao) Then Exit Sub
        If Not supCampoPreenchido(Me.mskcdDepartamento) Then Exit Sub
        ' When every Órgão (99) is selected, only the all-nines department is accepted. The
        ' message drops the last character of the field caption before naming it.
        If Val(Me.mskcdOrgao.Text) = 99 And Val(Me.mskcdDepartamento.Text) <> Val(VB6Methods.String6(glbTamMascaraDepartamento, "9")) Then
            Call supSMsgBox("M1213 - " & Strings.Left(Me.mskcdDepartamento.Caption, Len(Me.mskcdDepartamento.Caption) - 1) & " deve ser " & VB6Methods.String6(glbTamMascaraDepartamento, "9") & "!", vbExclamation)
            Call supVoltaCampo(Me.mskcdDepartamento)
            Exit Sub
        End If
        ' The all-nines department needs no lookup and is described as "Todas".
        If Val(Me.mskcdDepartamento.Text) = Val(VB6Methods.String6(glbTamMascaraDepartamento, "9")) Then
            Me.mskcdDepartamento.Description = "Todas"
        Else
            ' The description is looked up with the Órgão, unit, department and managing-unit
            ' codes. An empty result means the department is not registered for that combination.
            Me.mskcdDepartamento.Description = funBuscaDepartamento(Val(Me.mskcdOrgao.Text), Val(Me.mskcdUnidadeOrcamentaria.Text), Val(Me.mskcdDepartamento.Text), Me.mskcdUG.Text, False)
            If Me.mskcdDepartamento.Description = "" Then
                Call supSMsgBox("M1302 - " & Strings.Left(Me.mskcdDepartamento.Caption, Len(Me.mskcdDepartamento.Caption) - 1) & " não cadastrada!", vbExclamation)
                Call supVoltaCampo(Me.mskcdDepartamento)
            End If
        End If

    End Sub

    Private Sub mskcdUnidadeOrcamentaria_ButtonClick() Handles mskcdUnidadeOrcamentaria.ButtonClick

        If supCampoPreenchido(Me.mskcdOrgao) Then
            ' Here glbWhere carries only the Órgão code text, which the unit lookup uses to limit
            ' its list.
            glbWhere = Me.mskcdOrgao.Text
            Call funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then
                Me.mskcdUnidadeOrcamentaria.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If
        End If

    End Sub

End Class
