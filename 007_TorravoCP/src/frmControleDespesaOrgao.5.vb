' Windows form logic for a report on expenditure by organisational body: it validates the filter
' fields and prints the report's closing summary grouped by economic category. The fields form a
' chain: body (órgão), then unit, then an optional department, plus a management unit (UG) and a
' start/end month range. Choosing "all" (99) for the body fills the unit and department with their
' "all" codes and locks them, and entering the body field unlocks them again. Lookups communicate
' through shared module globals: glbWhere carries the filter into funConsultaTabela, and
' glbItemSelect carries the chosen code back. The summary printer relies on the shared fields
' locResumoFinal, locContador and locLinha being filled before it is called.
Imports System.Data.SqlClient
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports Microsoft.VisualBasic

Partial Public Class frmControleDespesaOrgao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the summary as a control-break report on CdNivel1, then prints a closing total for
    ''' the last group. For example, rows with levels 1, 1, 2 print row 1 and row 2. At row 3 the
    ''' level changes, so it prints a dashed rule, "Total" for level 1 with the sum of rows 1–2 and
    ''' a blank line, then row 3, and after the loop "Total" for level 2.
    ''' </summary>
    Private Sub ImprimeResumoFinal()
        Try
            Dim locNivelAtual, locQtdLinhas As Short
            Dim locTotalNivel As Decimal = 0
            Dim locTotalPagoNivel As Decimal = 0

            ' The first group's level comes from row 1, so the first row never triggers a break.
            locNivelAtual = CShort(Val(locResumoFinal(1).CdNivel1))
            ' On entry locContador holds the number of filled rows, since the array is read from
            ' index 1. Its value is copied here because the same field is reused as the loop
            ' variable.
            locQtdLinhas = locContador
            For locContador = 1 To locQtdLinhas
                ' A nonzero glbSaltouPagina means a page break occurred, so the summary header is
                ' printed again before the next row.
                If glbSaltouPagina <> 0 Then
                    ImprimeCabecalhoResumo()
                End If
                ' Val converts the code so it can be compared numerically with the stored Short
                ' level.
                If Val(locResumoFinal(locContador).CdNivel1) <> locNivelAtual Then
                    ' Dashes sit at column 73 under the total column, and at 96 under the paid
                    ' column when option 4 is selected. They line up with the values printed at 75
                    ' and 98.
                    supMontaLinha(locLinha, "--------------------", 20, "E", 73)
                    If optOpcaoRelatorio1(4).Value Then
                        supMontaLinha(locLinha, "--------------------", 20, "E", 96)
                    End If
                    supImprimeLinha(locLinha, "")
                    ' The group caption after "Total " comes from funBuscaCatEconomica for the
                    ' level that is closing. This uses locNivelAtual before it is advanced below.
                    supMontaLinha(locLinha, "Total " & modUnificacao.funBuscaCatEconomica(locNivelAtual, 0, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False), 46, "E", 30)
                    supMontaLinha(locLinha, VB6Methods.Format6(locTotalNivel, "###,###,###,##0.00", 0, 0), 18, "D", 75)
                    If optOpcaoRelatorio1(4).Value Then
                        supMontaLinha(locLinha, VB6Methods.Format6(locTotalPagoNivel, "###,###,###,##0.00", 0, 0), 18, "D", 98)
                    End If
                    supImprimeLinha(locLinha, "")
                    ' The line buffer is reset to 132 spaces so that the next supMontaLinha calls
                    ' start from a blank line.
                    locLinha = VB6Methods.String6(132, " ")
                    supImprimeLinha(locLinha, "")
                    ' Both running totals restart for the new group; only then does locNivelAtual
                    ' move to the new level.
                    locTotalNivel = 0
                    locTotalPagoNivel = 0
                    locNivelAtual = CShort(Val(locResumoFinal(locContador).CdNivel1))
                End If
                supMontaLinha(locLinha, locResumoFinal(locContador).nmCategoria, 40, "E", 30)
                supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlTotal), "###,###,###,##0.00", 0, 0), 18, "D", 75)
                ' The group total is added up in step with each printed row. The paid total is
                ' added up only when the paid column is shown.
                locTotalNivel = locTotalNivel + Val(locResumoFinal(locContador).vlTotal)
                If optOpcaoRelatorio1(4).Value Then
                    supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlTotalPago), "###,###,###,##0.00", 0, 0), 18, "D", 98)
                    locTotalPagoNivel = locTotalPagoNivel + Val(locResumoFinal(locContador).vlTotalPago)
                End If
                supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(132, " ")
            Next
            ' The closing total repeats the break logic for the last group, which no level change
            ' inside the loop would print.
            supMontaLinha(locLinha, "--------------------", 20, "E", 73)
            If optOpcaoRelatorio1(4).Value Then
                supMontaLinha(locLinha, "--------------------", 20, "E", 96)
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Total " & modUnificacao.funBuscaCatEconomica(locNivelAtual, 0, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False), 46, "E", 30)
            supMontaLinha(locLinha, VB6Methods.Format6(locTotalNivel, "###,###,###,##0.00", 0, 0), 18, "D", 75)
            If optOpcaoRelatorio1(4).Value Then
                supMontaLinha(locLinha, VB6Methods.Format6(locTotalPagoNivel, "###,###,###,##0.00", 0, 0), 18, "D", 98)
            End If
            supImprimeLinha(locLinha, "")
        Catch ex As Exception
            ' Any error is reported in a message box and not rethrown, so printing stops at the
            ' failing row.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeResumoFinal" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' When the form is unloaded it is hidden and its reference to the management-unit group helper
    ''' is released.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        If supCampoPreenchido(mskCdUnidade) Then
            ' Restricts the department lookup to the current body and unit. Val followed by CLng
            ' drops leading zeros from the codes.
            modConstantesGerais.glbWhere = "AND OrgaoUnidade.cdOrgao = " & CStr(CLng(Val(mskCdOrgao.Text))) & " AND OrgaoUnidade.cdUnidade = " & CStr(CLng(Val(mskCdUnidade.Text)))
            Dim locTabela As String = "Departamento"
            modConsultaTabela.funConsultaTabela(locTabela, True)
            ' An empty glbItemSelect means the lookup was cancelled. Otherwise the code is copied,
            ' the global is cleared so that a stale value is not picked up later, and TAB moves
            ' focus out so the field's Leave validation runs.
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        ' Validation runs only when body, unit and department are all filled.
        If supValidaCampo(mskcdDepartamento) AndAlso supCampoPreenchido(mskCdOrgao) AndAlso supCampoPreenchido(mskCdUnidade) AndAlso supCampoPreenchido(mskcdDepartamento) Then
            If mskcdDepartamento.Text = "" Or Val(mskcdDepartamento.Text) = 0 Then
                mskcdDepartamento.Text = ""
            ElseIf Val(mskCdOrgao.Text) = 99 And Not (Val(mskcdDepartamento.Text) = If(modConstantesGerais.glbTamMascaraDepartamento = 2, 99, If(modConstantesGerais.glbTamMascaraDepartamento = 3, 999, 9999))) Then
                ' The message uses the field label without its last character.
                supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " deve ser " & CStr(If(modConstantesGerais.glbTamMascaraDepartamento = 2, 99, If(modConstantesGerais.glbTamMascaraDepartamento = 3, 999, 9999))) & "!", 48)
                supVoltaCampo(mskcdDepartamento)
            ElseIf Val(mskcdDepartamento.Text) = If(modConstantesGerais.glbTamMascaraDepartamento = 2, 99, If(modConstantesGerais.glbTamMascaraDepartamento = 3, 999, 9999)) Then
                lbldsDepartamento.Caption = "Todas"
            Else
                ' Any other code is looked up by body, unit, department and UG. An empty
                ' description means the department is not registered, and focus is sent back to
                ' the field.
                lbldsDepartamento.Caption = modFuncoes.funBuscaDepartamento(CShort(Val(mskCdOrgao.Text)), CShort(mskCdUnidade.Text), CShort(mskcdDepartamento.Text), CInt(mskcdUG.Text), False)
                If lbldsDepartamento.Caption = "" Then
                    supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " não cadastrada!", 48)
                    supVoltaCampo(mskcdDepartamento)
                End If
            End If
        End If
    End Sub

    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick
        Try
            Dim locTabela As String = "Orgao"
            modConsultaTabela.funConsultaTabela(locTabela, True)
            If glbItemSelect <> "" Then
                mskCdOrgao.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskCdOrgao_ClickButton" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the unit and department fields back on, because choosing body 99 disables them on
    ''' Leave.
    ''' </summary>
    Private Sub mskCdOrgao_Enter() Handles mskCdOrgao.Enter
        mskCdUnidade.Enabled = True
        If modConstantesGerais.glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
        End If
    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
        If supValidaCampo(mskCdOrgao) AndAlso supCampoPreenchido(mskCdOrgao) Then
            ' The permission check comes first. A denied body returns focus to the field before
            ' any lookup.
            If modIAFinanceiro.funVerificaPermissaoNegadaOrgao(CShort(Val(mskCdOrgao.Text))) Then
                supVoltaCampo(mskCdOrgao)
                Exit Sub
            End If
            ' Body 99 means all bodies. Unit and department are set to their "all" codes (99 or
            ' 999 for the unit, depending on the mask width) and passed to sugDesabilitaDepois.
            If mskCdOrgao.Text = "99" Then
                lblDsOrgao.Caption = "Todos"
                mskCdUnidade.Text = CStr(If(modConstantesGerais.glbTamMascaraUnidade = 2, 99, 999))
                lblDsUnidade.Caption = "Todas"
                modFuncoesGerais.sugDesabilitaDepois(mskCdUnidade)
                If modConstantesGerais.glbUsaDepartamento Then
                    mskcdDepartamento.Text = CStr(If(modConstantesGerais.glbTamMascaraDepartamento = 2, 99, If(modConstantesGerais.glbTamMascaraDepartamento = 3, 999, 9999)))
                    lbldsDepartamento.Caption = "Todas"
                    modFuncoesGerais.sugDesabilitaDepois(mskcdDepartamento)
                End If
            Else
                ' A specific body is looked up with unit 0 and UG 9999. An empty result clears the
                ' field and returns focus to it.
                lblDsOrgao.Caption = modConsultas.funBuscaOrgaoUnidade(CInt(Val(mskCdOrgao.Text)), 0, 9999, False)
                If lblDsOrgao.Caption = "" Then
                    supSMsgBox("M1312 - Órgão inexistente!", 48)
                    mskCdOrgao.Text = ""
                    supVoltaCampo(mskCdOrgao)
                End If
            End If
        End If
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Try
            ' Opens the lookup limited to individual and consolidated management units, and writes
            ' the choice into mskcdUG.
            clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.SomenteUGeConsolidado, "")
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_ClickButton" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Try
            ' If funCritica_GrupoUnidadeGestora rejects the code, the permission check is skipped.
            If Not clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.SomenteUGeConsolidado, False) Then
                Exit Sub
            End If
            ' A glbPermissaoUG of 9999 lets the user pick any UG. Any other value allows only that
            ' exact UG.
            If modConstantesGerais.glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> modConstantesGerais.glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                supVoltaCampo(mskcdUG)
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_LostFocus" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
        Try
            If Not supCampoPreenchido(mskCdOrgao) Then
                Exit Sub
            End If
            ' For the unit lookup, glbWhere carries only the body code as typed, not an SQL
            ' fragment.
            modConstantesGerais.glbWhere = mskCdOrgao.Text
            Dim locTabela As String = "Unidade"
            modConsultaTabela.funConsultaTabela(locTabela, True)
            If glbItemSelect <> "" Then
                mskCdUnidade.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
            ' After the lookup, glbNomeDatabase is set to an MDB file in glbCaminhoDiretorio
            ' chosen by SISTEMA_ENTRADA. Any other entry value leaves it unchanged.
            If modAcessoSistema.SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = modConstantesGerais.glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf modAcessoSistema.SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = modConstantesGerais.glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf modAcessoSistema.SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = modConstantesGerais.glbCaminhoDiretorio & "\CPO.MDB"
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskCdUnidade_ClickButton" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
        Try
            ' The checks run in this order: field format, body present, empty or zero unit,
            ' permission, description, and then consistency with the UG.
            If Not supValidaCampo(mskCdUnidade) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCdOrgao) Then
                Exit Sub
            End If
            ' An empty or zero unit clears the unit and, when departments are used, the department
            ' as well.
            If mskCdUnidade.Text = "" Or Val(mskCdUnidade.Text) = 0 Then
                mskCdUnidade.Text = ""
                If modConstantesGerais.glbUsaDepartamento Then
                    mskcdDepartamento.Text = ""
                End If
                Exit Sub
            End If
            If modIAFinanceiro.funVerificaPermissaoNegadaUnidade(CShort(Val(mskCdOrgao.Text)), CShort(Val(mskCdUnidade.Text))) Then
                supVoltaCampo(mskCdUnidade)
                Exit Sub
            End If
            ' The unit "all" code is 99 for a 2-digit mask and 999 otherwise. It gets the caption
            ' "Todas" without a lookup.
            If CDbl(mskCdUnidade.Text) = If(modConstantesGerais.glbTamMascaraUnidade = 2, 99, 999) Then
                lblDsUnidade.Caption = "Todas"
            Else
                lblDsUnidade.Caption = modConsultas.funBuscaOrgaoUnidade(CInt(mskCdOrgao.Text), CInt(mskCdUnidade.Text), CInt(mskcdUG.Text), False)
                If lblDsUnidade.Caption = "" Then
                    supSMsgBox("M1302 - Unidade não cadastrada!", 48)
                    supVoltaCampo(mskCdUnidade)
                    Exit Sub
                End If
            End If
            ' The UG consistency check is skipped when either the body is 99 or the UG is 9999. A
            ' mismatch sends focus to the UG field rather than the unit field.
            If Not (Val(mskCdOrgao.Text) = 99) And Not (Val(mskcdUG.Text) = 9999) Then
                locExisteUG.Value = modFuncoesGerais.funVerificaUG(CInt(mskCdOrgao.Text), CInt(mskCdUnidade.Text), CInt(mskcdUG.Text))
                If Trim(locExisteUG.Value) = "" Then
                    supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", 48)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUnidade_LostFocus" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mskDtMesFinal_Leave() Handles mskDtMesFinal.Leave
        Try
            If Not supValidaCampo(mskDtMesFinal) Then
                Exit Sub
            End If
            ' Both months must be filled before the range is checked, so an empty start month
            ' skips every check here.
            If Not supCampoPreenchido(mskDtMesInicial) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskDtMesFinal) Then
                Exit Sub
            End If
            If Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12 Then
                supSMsgBox("M1627 - Mês final inválido. ", 48)
                supVoltaCampo(mskDtMesFinal)
                Exit Sub
            End If
            ' The order of the months is checked here rather than in the start-month handler,
            ' because both values are known only at this point.
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                supSMsgBox("M1628 - Mês final menor que mês inicial. ", 48)
                supVoltaCampo(mskDtMesFinal)
                Exit Sub
            End If
            ' The caption is chosen by comparing the raw text, while the range checks above use
            ' Val. For example, 4 to 6 gives "2º Trimestre de" plus the year of glbDtMovimento, 1
            ' to 12 gives "Exercício de" plus the year, and 2 to 5 gives "Meses 2-5 de" plus the
            ' year.
            If mskDtMesInicial.Text = mskDtMesFinal.Text Then
                lblDsMesExtenso.Caption = Trim(modCalendario.funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "Exercício de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "3" Then
                lblDsMesExtenso.Caption = "1º Trimestre de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
            ElseIf mskDtMesInicial.Text = "4" And mskDtMesFinal.Text = "6" Then
                lblDsMesExtenso.Caption = "2º Trimestre de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
            ElseIf mskDtMesInicial.Text = "7" And mskDtMesFinal.Text = "9" Then
                lblDsMesExtenso.Caption = "3º Trimestre de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
            ElseIf mskDtMesInicial.Text = "10" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "4º Trimestre de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
            Else
                lblDsMesExtenso.Caption = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
            End If
            ' The caption is kept in locExercicio after trimming.
            locExercicio = Trim(lblDsMesExtenso.Caption)
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskDtMesFinal_LostFocus" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mskDtMesInicial_Leave() Handles mskDtMesInicial.Leave
        Try
            If Not supValidaCampo(mskDtMesInicial) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskDtMesInicial) Then
                Exit Sub
            End If
            ' Only the 1–12 range is checked here; the order against the end month is checked when
            ' the end-month field loses focus.
            If Val(mskDtMesInicial.Text) < 1 Or Val(mskDtMesInicial.Text) > 12 Then
                supSMsgBox("M1629 - Mês inicial inválido. ", 48)
                supVoltaCampo(mskDtMesInicial)
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskDtMesInicial_LostFocus" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub optOpcaoRelatorio_Click(ByRef Index As Short)
        Try
            ' Every option starts from the compact layout with the body/unit frame hidden. Only
            ' option 1 enlarges the form and shows the frame.
            fraOrgaoUnidade.Visible = False
            Me.Height = 4235
            If optOpcaoRelatorio(1).Value Then
                Me.Height = 5360
                fraOrgaoUnidade.Visible = True
                ' Option 1 presets every filter to its "all" code and fills the captions to match.
                ' The department is cleared when departments are not used.
                mskCdOrgao.Text = "99"
                lblDsOrgao.Caption = "99 - Todos"
                mskCdUnidade.Text = CStr(If(modConstantesGerais.glbTamMascaraUnidade = 2, 99, 999))
                lblDsUnidade.Caption = If(modConstantesGerais.glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
                If modConstantesGerais.glbUsaDepartamento Then
                    mskcdDepartamento.Text = CStr(If(modConstantesGerais.glbTamMascaraDepartamento = 2, 99, If(modConstantesGerais.glbTamMascaraDepartamento = 3, 999, 9999)))
                    lbldsDepartamento.Caption = If(modConstantesGerais.glbTamMascaraDepartamento = 2, "99 - Todas", If(modConstantesGerais.glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
                Else
                    mskcdDepartamento.Text = ""
                    lbldsDepartamento.Caption = ""
                End If
            End If
            ' The form is recentred because its height may have changed.
            supCentralizaForm(Me)
        Catch ex As Exception
            ' Index is used only in this error message; the layout depends only on which option is
            ' set.
            supSMsgBox("O seguinte erro aconteceu na Sub: optOpcaoRelatorio_Click" & vbCrLf & vbCrLf & "Parâmetro(s) da Sub:" & vbCrLf & "Index = " & CStr(Index) & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class
