' Collects and checks the filters for an expense comparison report: month range, organ, unit,
' department, managing unit (UG), level and starting page, and prints up to three configured
' closing comments. Each mask validates itself on Leave through the shared sup* helpers; a bad
' value shows a coded message and sends focus back through supVoltaCampo. An all-nines code (99
' for organ, 99/999 for unit, 99/999/9999 for department) means "all" and sets the matching loc
' flag to -1. Lookup buttons fill glbItemSelect through funConsultaTabela, copy it into the field
' and send TAB so that field's Leave check runs. Leaving the final month rebuilds the period
' caption through PeriodoPorExtenso.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm

    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents mskcdNivel As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents lblDsMesExtenso As SUControls.SULabel

    ''' <summary>
    ''' Prints nothing when all three comments are blank after trimming. Otherwise it emits
    ''' NumeroLinhasSalto lines of Chr(15), then puts each non-blank comment on its own 132-column
    ''' line, all starting from one column derived from the longest comment.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locI As Short
        Dim locMaximoLen As Short
        Dim locInicio As Short

        If Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
        Else
            ' Pular Linhas se configurado
            For locI = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                ' A NumeroLinhasSalto of zero or less makes this loop run no times.
                supImprimeLinha(Chr(15), "")
            Next locI

            locMaximoLen = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
            locMaximoLen = If(locMaximoLen > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), locMaximoLen, Len(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locMaximoLen = If(locMaximoLen > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), locMaximoLen, Len(RTrim(ConfiguracaoRelatorio.Comentario3)))
            ' The start column moves left by 10 for every 20 characters of the longest
            ' right-trimmed comment. For a longest length of 40, Int(2) gives 1 + 4 * 10 = 41. For
            ' 100 it gives 11, and any length under 20 gives 61.
            locInicio = 1 + (6 - Int(locMaximoLen / 20)) * 10

            ' Sends a form feed (Chr(12)) first when fewer page lines remain than are needed: 3
            ' when comments 2 and 3 are both set, 2 when only comment 2 is.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then supImprimeLinha(Chr(12), "")
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then supImprimeLinha(Chr(12), "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = StrDup(132, " ")
                ' The column adds RTrim length minus Trim length, which is the count of leading
                ' blanks, so the comment keeps its own indent. For "  Nota" that is 6 - 4 = 2,
                ' giving locInicio + 2.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locInicio + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = StrDup(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locInicio + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = StrDup(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locInicio + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing clsGrupoUnidadeGestora here means the UG button and Leave handlers, which call
    ''' into it, must not run after unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()

        clsGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' Runs only when supCampoPreenchido accepts the department field. It filters the lookup by
    ''' organ (raw text) and unit (numeric value) through glbWhere.
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        If supCampoPreenchido(Me.mskcdDepartamento) Then

            glbWhere = " AND OrgaoUnidade.cdOrgao = " & Me.mskcdOrgao.Text
            glbWhere = glbWhere & " AND OrgaoUnidade.cdUnidade = " & Val(Me.mskCdUnidade.Text)

            Call funConsultaTabela("Departamento", True)

            If glbItemSelect <> "" Then
                Me.mskcdDepartamento.Text = glbItemSelect
                ' Clearing glbItemSelect keeps this pick from being read back by the next lookup.
                ' The TAB then moves focus away, which fires mskcdDepartamento_Leave to validate
                ' the chosen code.
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

            ' After the lookup, glbNomeDatabase is set to the .MDB file that matches the entry
            ' system. Any other SISTEMA_ENTRADA value leaves it as it was.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If
    End Sub

    ''' <summary>
    ''' locTodosDepartamentos is reset on every leave and set to -1 only when the "all" code is
    ''' accepted. The "all" code follows glbTamMascaraDepartamento: 2 gives 99, 3 gives 999, and any
    ''' other size gives 9999.
    ''' </summary>
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        locTodosDepartamentos = 0
        If supValidaCampo(mskcdDepartamento) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If supCampoPreenchido(mskcdDepartamento) Then
                    ' With organ 99 ("all"), only the department "all" code is accepted. The
                    ' message drops the last character of the label caption.
                    If Val(mskcdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, Len(lblmskDepartamento.Caption) - 1) & " deve ser " & If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", 48)
                        supVoltaCampo(mskcdDepartamento)
                        Exit Sub
                    End If

                    If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        mskcdDepartamento.Description = "Todos"
                        locTodosDepartamentos = -1
                    Else
                        ' Looks the department up by organ, unit, department and UG. An empty
                        ' description means it is not registered, and focus returns to the field.
                        mskcdDepartamento.Description = funBuscaDepartamento(Val(mskcdOrgao.Text), Val(mskCdUnidade.Text), Val(mskcdDepartamento.Text), Val(mskcdUG.Text), False)
                        If mskcdDepartamento.Description = "" Then
                            supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, Len(lblmskDepartamento.Caption) - 1) & " não cadastrada!", 48)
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
                ' Accepts levels 2 through 7 inclusive.
                If Val(mskcdNivel.Text) > 7 Or Val(mskcdNivel.Text) < 2 Then
                    supSMsgBox("M2608 - Nível inválido, conteúdo válido de 2 a 7!", 48)
                    supVoltaCampo(mskcdNivel)
                End If
            End If
        End If

    End Sub

    Private Sub mskcdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick

        ' The organ lookup is unfiltered, unlike the unit and department lookups.
        Call funConsultaTabela("Orgao", True)

        If glbItemSelect <> "" Then
            Me.mskcdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Checks in order: permission (denied returns focus), then existence for any organ other than
    ''' 99, then the "all" handling.
    ''' </summary>
    Private Sub mskcdOrgao_Leave() Handles mskcdOrgao.Leave

        locTodosOrgaos = 0
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then

                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    supVoltaCampo(mskcdOrgao)
                    Exit Sub
                End If

                If Val(mskcdOrgao.Text) <> 99 Then
                    ' Looks the organ up with unit 0 and UG 9999; an empty result means it does
                    ' not exist.
                    mskcdOrgao.Description = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), 0, 9999, False)
                    If mskcdOrgao.Description = "" Then
                        supSMsgBox("M1312 - Órgao inexistente!", 48)
                        supVoltaCampo(mskcdOrgao)
                        Exit Sub
                    End If

                End If

                If Val(mskcdOrgao.Text) = 99 Then
                    locTodosOrgaos = -1
                    mskcdOrgao.Description = "Todos"
                    ' Organ 99 forces the unit to its "all" code (99 when glbTamMascaraUnidade is
                    ' 2, else 999) and, when departments are used, forces the department to its
                    ' "all" code too. Both are then handed to sugDesabilitaDepois, while any other
                    ' organ re-enables them.
                    mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                    mskCdUnidade.Description = "Todas"
                    locTodasUnidades = -1
                    Call sugDesabilitaDepois(mskCdUnidade)
                    If glbUsaDepartamento = True Then
                        mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                        mskcdDepartamento.Description = If(glbTamMascaraDepartamento = 2, "99 - Todos", If(glbTamMascaraDepartamento = 3, "999 - Todos", "9999 - Todos"))
                        Call sugDesabilitaDepois(mskcdDepartamento)
                    End If
                Else
                    mskCdUnidade.Enabled = True
                    If glbUsaDepartamento = True Then
                        mskcdDepartamento.Enabled = True
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Opens the managing-unit group lookup over every group type (Todas), writing into
        ' mskcdUG.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' A UG of 9000 or more checks and shows chkIntra; a lower one unchecks and hides it.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If Val(mskcdUG.Text) >= 9000 Then
                chkIntra.Value = VBRUN.CheckBoxConstants.Checked
                chkIntra.Visible = True
            Else
                chkIntra.Value = VBRUN.CheckBoxConstants.Unchecked
                chkIntra.Visible = False
            End If
            ' A glbPermissaoUG of 9999 lets the user pick any UG; any other value must match the
            ' typed UG exactly.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If

    End Sub

    Private Sub mskcdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
        If supCampoPreenchido(mskcdOrgao) Then

            ' Unlike the department lookup, glbWhere here holds only the organ code text, not a
            ' clause.
            glbWhere = mskcdOrgao.Text

            Call funConsultaTabela("Unidade", True)

            If glbItemSelect <> "" Then
                Me.mskCdUnidade.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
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

    ''' <summary>
    ''' Order matters: the organ-99 rule, then permission, then existence, then the "all" flag, then
    ''' the UG cross-check. Any failure exits before the later steps.
    ''' </summary>
    Private Sub mskcdUnidade_Leave() Handles mskCdUnidade.Leave

        locTodasUnidades = 0
        If supValidaCampo(mskCdUnidade) = True Then
            If supCampoPreenchido(mskCdUnidade) = True Then
                ' Compares the organ text with the string "99", while the organ handler uses Val.
                If mskcdOrgao.Text = "99" And mskCdUnidade.Text <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                    supSMsgBox("M1213 - Unidade deve ser " & If(glbTamMascaraUnidade = 2, 99, 999) & "!", 48)
                    supVoltaCampo(mskCdUnidade)
                    Exit Sub
                End If

                If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskCdUnidade.Text)) Then
                    supVoltaCampo(mskCdUnidade)
                    Exit Sub
                End If

                If Val(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                    Me.mskCdUnidade.Description = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), Val(mskCdUnidade.Text), Val(mskcdUG.Text), False)

                    If Me.mskCdUnidade.Description = "" Then
                        supSMsgBox("M1302 - Unidade não cadastrada!", 48)
                        ' An unknown unit also has its text cleared before focus returns.
                        mskCdUnidade.Text = ""
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
                    End If
                End If

                If Val(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
                    Me.mskCdUnidade.Description = "Todas"
                    locTodasUnidades = -1
                End If


                ' Skipped when organ or UG is "all". An empty funVerificaUG result means the
                ' organ, unit and UG don't belong together, and focus goes to the UG field rather
                ' than the unit.
                If Val(mskcdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                    locExisteUG.Value = funVerificaUG(Val(mskcdOrgao.Text), Val(mskCdUnidade.Text), Val(mskcdUG.Text))
                    If Trim(locExisteUG.Value) = "" Then
                        supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", 48)
                        supVoltaCampo(mskcdUG)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave

        If supValidaCampo(mskDtMesFinal) Then
            If supCampoPreenchido(mskDtMesFinal) Then
                ' Rejects the exact text "0" or a value above 12, then a final month before the
                ' initial one. Only a month that passes both checks rebuilds the caption.
                If mskDtMesFinal.Text = "0" Or Val(mskDtMesFinal.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", 48)
                    supVoltaCampo(mskDtMesFinal)
                    Exit Sub
                ElseIf Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                    supSMsgBox("M1166 - Mês inicial maior que mês final!", 48)
                    supVoltaCampo(mskDtMesFinal)
                    Exit Sub
                Else
                    Call PeriodoPorExtenso()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates 1 to 12 only; the period caption is rebuilt solely when leaving the final month.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        If supValidaCampo(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesInicial) Then
                If Val(mskdtMesInicial.Text) > 12 Or Val(mskdtMesInicial.Text) < 1 Then
                    supSMsgBox("M1604 - Mês Inválido!", 48)
                    supVoltaCampo(mskdtMesInicial)
                End If
            End If
        End If

    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

        If supValidaCampo(mskNrPaginaInicial) Then
            If supCampoPreenchido(mskNrPaginaInicial) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks run from most specific to general, and the first match wins. Equal months give the
    ''' month name from funMesExtenso, so 1 to 1 never reads as a quarter. 1 to 12 gives
    ''' "Exercício", the four calendar quarters get their names, and anything else falls through to
    ''' a range. The year always comes from glbDtMovimento, not from the month fields.
    ''' </summary>
    Private Sub PeriodoPorExtenso()

        If Val(Me.mskdtMesInicial.Text) = Val(Me.mskDtMesFinal.Text) Then
            Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(Me.mskDtMesFinal.Text))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
            Exit Sub
        End If


        If Val(Me.mskdtMesInicial.Text) = 1 And Val(Me.mskDtMesFinal.Text) = 12 Then
            Me.lblDsMesExtenso.Caption = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento)
            Exit Sub
        End If


        If Val(Me.mskdtMesInicial.Text) = 1 And Val(Me.mskDtMesFinal.Text) = 3 Then
            Me.lblDsMesExtenso.Caption = "1º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            Exit Sub
        End If

        If Val(Me.mskdtMesInicial.Text) = 4 And Val(Me.mskDtMesFinal.Text) = 6 Then
            Me.lblDsMesExtenso.Caption = "2º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            Exit Sub
        End If

        If Val(Me.mskdtMesInicial.Text) = 7 And Val(Me.mskDtMesFinal.Text) = 9 Then
            Me.lblDsMesExtenso.Caption = "3º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            Exit Sub
        End If

        If Val(Me.mskdtMesInicial.Text) = 10 And Val(Me.mskDtMesFinal.Text) = 12 Then
            Me.lblDsMesExtenso.Caption = "4º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            Exit Sub
        End If

        ' Uses the raw field text, so 2 to 5 typed as "02" and "05" shows "Meses 02-05 de"
        ' followed by the year.
        Me.lblDsMesExtenso.Caption = "Meses " & Me.mskdtMesInicial.Text & "-" & Me.mskDtMesFinal.Text & " de " & Year(VariaveisGlobais.glbDtMovimento)

    End Sub

End Class
