' Builds the subtotal, summary and grand-total lines of a fixed-width printed report and validates
' the selection fields (unidade gestora, órgão, unidade, departamento, nível) on the form that
' drives it. The listing routines share the line buffer locLinha and class-level accumulators:
' listaSubTotais is called after each group, moving the subtotal of the selected value into its
' running total, and listaTotalGeral prints that total at the end. listaSubTotalResumo closes a
' summary group keyed by locNivel1 and reads the next key from snpResumo. The lookup buttons set
' glbWhere, call funConsultaTabela and read the chosen code back from glbItemSelect; the Leave
' handlers then check permissions and registration and fill each field's Description.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints one subtotal line for the value picked in optOpcaoRelatorio and adds that subtotal to
    ''' its matching running total; options 0 and 1 both report the budgeted amount.
    ''' </summary>
    Private Sub listaSubTotais()
        Try
            ' With optListar(2) selected, nothing is printed and no subtotal is added or reset, so
            ' the subtotals keep accumulating.
            If optListar(2).Value Then Exit Sub
            ' A blank 132-character line is printed first as a spacer, then the same buffer is
            ' reused to assemble the total line.
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Total                     ", 26, "E", 15)
            If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                supMontaLinha(locLinha, Format6(subTotalOrcado, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                totalOrcado += subTotalOrcado
            ElseIf optOpcaoRelatorio(2).Value Then
                supMontaLinha(locLinha, Format6(subTotalEmpenhado, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                TotalEmpenhado += subTotalEmpenhado
            ElseIf optOpcaoRelatorio(3).Value Then
                supMontaLinha(locLinha, Format6(subTotalPago, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                totalPago += subTotalPago
            ElseIf optOpcaoRelatorio(4).Value Then
                supMontaLinha(locLinha, Format6(subTotalSaldo, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                totalSaldo += subTotalSaldo
            ElseIf optOpcaoRelatorio(5).Value Then
                supMontaLinha(locLinha, Format6(subTotalLiquidado, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                TotalLiquidado += subTotalLiquidado
            End If
            supImprimeLinha(locLinha, "")
            ' All five subtotals are zeroed, not only the one printed, so the next group starts
            ' from zero whichever option is active.
            subTotalOrcado = 0
            subTotalEmpenhado = 0
            subTotalPago = 0
            subTotalSaldo = 0
            subTotalLiquidado = 0
        Catch ex As Exception
            ' Each handler in this class reports errors in the same way: the Sub name, the
            ' translated error and, when Erl is above zero, the line where it occurred.
            supSMsgBox("O seguinte erro aconteceu na Sub: listaSubTotais" & vbCrLf & vbCrLf & vbCrLf & _
                       supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Closes a summary group: prints a dashed rule, then "Total" with the category description and
    ''' locSubTotal, and adds locSubTotal into locTotalGeral.
    ''' </summary>
    Private Sub listaSubTotalResumo()
        Try
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "--------------------", 20, "D", 70)
            supImprimeLinha(locLinha, "")

            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "Total ", 6, "E", 35)
            ' Levels 7 and 9 get fixed labels instead of a lookup; any other level is looked up,
            ' for example level 3 is passed to funBuscaCatEconomica with all other arguments
            ' zeroed.
            If locNivel1 = 7 Then
                supMontaLinha(locLinha, "RESERVA ORÇAMENTÁRIA DO RPPS", 40, "E", 41)
            ElseIf locNivel1 = 9 Then
                supMontaLinha(locLinha, "RESERVA DE CONTINGÊNCIA", 40, "E", 41)
            Else
                locDsCatEconomica = funBuscaCatEconomica(locNivel1, 0, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False)
                ' An empty lookup result prints "Não Cadastrado", so the total line is never left
                ' without a description.
                If locDsCatEconomica = "" Then
                    supMontaLinha(locLinha, "Não Cadastrado", 40, "E", 41)
                Else
                    supMontaLinha(locLinha, locDsCatEconomica, 40, "E", 41)
                End If
            End If
            supMontaLinha(locLinha, Format6(locSubTotal, "#####,###,###,##0.00", 0, 0), 20, "D", 70)
            locTotalGeral = locTotalGeral + locSubTotal
            ' locSubTotal is cleared only after it has been added to locTotalGeral, so the grand
            ' total already holds this group.
            locSubTotal = 0
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            ' The caller must have moved snpResumo to the first row of the next group before
            ' calling, because the new group key is read from the current row; at EOF locNivel1
            ' keeps its old value.
            If Not snpResumo.EOF Then
                locNivel1 = snpResumo("CategoriaNivel1").Value
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: listaSubTotalResumo" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Prints the grand-total line for the selected value. If its running total is still zero, the
    ''' pending subtotal is used instead. This happens, for instance, when optListar(2) caused
    ''' listaSubTotais to return before adding anything.
    ''' </summary>
    Private Sub listaTotalGeral()
        Try
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Total Geral               ", 26, "E", 15)
            If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                ' Example: with option 3 selected, totalPago = 0 and subTotalPago = 150.00, the
                ' line shows 150.00. Once totalPago holds a nonzero value, subTotalPago is ignored
                ' here.
                If totalOrcado = 0 Then
                    totalOrcado = subTotalOrcado
                End If
                supMontaLinha(locLinha, Format6(totalOrcado, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
            ElseIf optOpcaoRelatorio(2).Value Then
                If TotalEmpenhado = 0 Then
                    TotalEmpenhado = subTotalEmpenhado
                End If
                supMontaLinha(locLinha, Format6(TotalEmpenhado, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
            ElseIf optOpcaoRelatorio(3).Value Then
                If totalPago = 0 Then
                    totalPago = subTotalPago
                End If
                supMontaLinha(locLinha, Format6(totalPago, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
            ElseIf optOpcaoRelatorio(4).Value Then
                If totalSaldo = 0 Then
                    totalSaldo = subTotalSaldo
                End If
                supMontaLinha(locLinha, Format6(totalSaldo, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
            ElseIf optOpcaoRelatorio(5).Value Then
                If TotalLiquidado = 0 Then
                    TotalLiquidado = subTotalLiquidado
                End If
                supMontaLinha(locLinha, Format6(TotalLiquidado, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
            End If
            supImprimeLinha(locLinha, "")

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: listaTotalGeral" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the departamento lookup limited to the órgão and unidade already typed; Val makes
    ''' non-numeric text count as 0.
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        If supCampoPreenchido(mskcdDepartamento) Then
            glbWhere = " AND OrgaoUnidade.cdOrgao = " & CLng(Val(mskCdOrgao.Text))
            glbWhere = glbWhere & " AND OrgaoUnidade.cdUnidade = " & CLng(Val(mskCdUnidade.Text))
            funConsultaTabela("Departamento", True)
            ' glbItemSelect is reset after being copied so a later lookup cannot reuse the old
            ' selection. The TAB moves focus on, which fires the field's Leave validation.
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            ' glbNomeDatabase is set again from SISTEMA_ENTRADA after the lookup; any other
            ' SISTEMA_ENTRADA value leaves it unchanged.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio + "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio + "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio + "\CPO.MDB"
            End If
        End If
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        mskcdDepartamento.Text = mskcdDepartamento.Text
        If Not supValidaCampo(mskcdDepartamento) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskCdOrgao) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskcdDepartamento) Then
            Exit Sub
        End If

        ' The "all departamentos" code depends on the mask size: 2 digits give 99, 3 give 999,
        ' anything else 9999. When the órgão is 99 (all), the departamento must be that code too.
        If (Val(mskCdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) Then
            ' The field caption minus its last character names the field in the message.
            supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, Len6(lblmskDepartamento.Caption) - 1) & " deve ser " & If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", 48)
            supVoltaCampo(mskcdDepartamento)
            Exit Sub
        ElseIf Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
            mskcdDepartamento.Description = "Todas"
            Exit Sub
        End If
        ' The lookup takes órgão, unidade, departamento and UG; an empty result means the
        ' combination is not registered, and focus goes back to the field.
        mskcdDepartamento.Description = funBuscaDepartamento(mskCdOrgao.Text, mskCdUnidade.Text, mskcdDepartamento.Text, mskcdUG.Text, False)
        If mskcdDepartamento.Description = "" Then
            supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, Len6(lblmskDepartamento.Caption) - 1) & " não cadastrada!", 48)
            supVoltaCampo(mskcdDepartamento)
            Exit Sub
        End If
    End Sub

    Private Sub mskcdNivel_Leave() Handles mskcdNivel.Leave
        Try
            If Not supValidaCampo(mskcdNivel) Then Exit Sub
            If Not supCampoPreenchido(mskcdNivel) Then Exit Sub

            ' Only levels 2 to 7 are accepted; for example 8 or 1 shows M2608 and returns focus to
            ' the field.
            If Val(mskcdNivel.Text) > 7 Or Val(mskcdNivel.Text) < 2 Then
                supSMsgBox("M2608 - Nível inválido, conteúdo válido de 2 a 7!", 48)
                supVoltaCampo(mskcdNivel)
                Exit Sub
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdNivel_LostFocus" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the órgão lookup and returns focus to the field; a selection is written in and TAB
    ''' moves on, which fires the field's Leave validation.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick
        Try
            funConsultaTabela("Orgao", True)
            supVoltaCampo(mskCdOrgao)
            If glbItemSelect <> "" Then
                mskCdOrgao.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskCdOrgao_ClickButton" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
        Try
            mskCdOrgao.Text = mskCdOrgao.Text
            If Not supValidaCampo(mskCdOrgao) Then Exit Sub
            If Not supCampoPreenchido(mskCdOrgao) Then Exit Sub
            ' The permission check runs before the "99" shortcut, so even the "all" code must pass
            ' it.
            If (funVerificaPermissaoNegadaOrgao(CShort(Val(mskCdOrgao.Text)))) Then
                supVoltaCampo(mskCdOrgao)
                Exit Sub
            End If
            ' "99" means all órgãos and skips the registration lookup.
            If mskCdOrgao.Text = "99" Then
                mskCdOrgao.Description = "Todos"
                Exit Sub
            End If
            mskCdOrgao.Description = funBuscaOrgaoUnidade(mskCdOrgao.Text, 0, 9999, False)
            If mskCdOrgao.Description = "" Then
                supSMsgBox("M1300 - Órgão não cadastrado!", 48)
                supVoltaCampo(mskCdOrgao)
                Exit Sub
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdOrgao_LostFocus" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Try
            ' The UG lookup is handled entirely by clsGrupoUnidadeGestora, which receives the
            ' field itself.
            Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_ClickButton" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Try

            If Not clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
                Exit Sub
            End If

            ' glbPermissaoUG = 9999 lets the user choose any UG; any other value restricts the
            ' user to that single UG.
            If glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If


            ' UGs from 9000 upward show fra91 and chkIntra, ticked by default, and make the form
            ' taller; below 9000 the check is cleared and hidden. The form is recentred afterwards
            ' for the new height.
            If Val(mskcdUG.Text) >= 9000 Then
                fra91.Visible = True
                chkIntra.Visible = True
                chkIntra.Value = 1
                Me.Height = 7650
            Else
                chkIntra.Value = 0
                chkIntra.Visible = False
                fra91.Visible = False
                Me.Height = 6855
            End If

            ' A UG of 9998 or above, or a group list containing a comma, disables the
            ' órgão/unidade frame and forces every code to its "all" value. For example, with a
            ' 2-digit unidade mask and a 3-digit departamento mask, the fields get 99, 99 and 999.
            If Val(mskcdUG.Text) >= 9998 Or InStr(clsGrupoUnidadeGestora.inGrupoUnidadeGestora, ",") > 0 Then
                fraOrgaoUnidade.Enabled = False
                mskCdOrgao.Text = "99"
                mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
            End If
            supCentralizaForm(Me)
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_LostFocus" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
        Try
            ' The unidade lookup needs an órgão, which is passed through glbWhere as plain text.
            If Not supCampoPreenchido(mskCdOrgao) Then Exit Sub
            glbWhere = mskCdOrgao.Text
            funConsultaTabela("Unidade", True)
            supVoltaCampo(mskCdUnidade)
            If glbItemSelect <> "" Then
                mskCdUnidade.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            ' glbNomeDatabase is reset here in the same way as after the departamento lookup.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio + "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio + "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio + "\CPO.MDB"
            End If


        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskCdUnidade_ClickButton" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
        Try
            mskCdUnidade.Text = mskCdUnidade.Text
            If Not supValidaCampo(mskCdUnidade) Then Exit Sub
            If Not supCampoPreenchido(mskCdOrgao) Then Exit Sub
            ' When the órgão is 99, an empty unidade is allowed and the handler stops at the next
            ' check without further validation.
            If mskCdOrgao.Text <> "99" Then
                If Not supCampoPreenchido(mskCdUnidade) Then Exit Sub
            End If
            If mskCdUnidade.Text = "" Then Exit Sub

            If funVerificaPermissaoNegadaUnidade(CShort(Val(mskCdOrgao.Text)), CShort(Val(mskCdUnidade.Text))) Then
                supVoltaCampo(mskCdUnidade)
                Exit Sub
            End If

            ' The "all unidades" code is 99 for a 2-digit mask and 999 otherwise; it gets the
            ' description "Todas" without a lookup.
            If mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999) Then
                mskCdUnidade.Description = "Todas"
            Else

                mskCdUnidade.Description = funBuscaOrgaoUnidade(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text, False)
                If mskCdUnidade.Description = "" Then
                    supSMsgBox("M1302 - Unidade não cadastrada!", 48)
                    supVoltaCampo(mskCdUnidade)
                    Exit Sub
                End If
            End If

            ' The unidade is checked against the UG only when neither the órgão (99) nor the UG
            ' (9999) is the "all" code. On failure, focus goes back to the UG field rather than
            ' the unidade field.
            If Not Val(mskCdOrgao.Text) = 99 And Not Val(mskcdUG.Text) = 9999 Then
                locExisteUG.Value = funVerificaUG(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text)
                If Trim(locExisteUG.Value) = "" Then
                    supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", 48)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUnidade_LostFocus" & vbCrLf & vbCrLf & vbCrLf & _
                         supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & _
                         "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub
End Class
