Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Torravo.CP.Gerenciador
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUForm

    ''' <summary>
    ''' Chooses a layout from optOpcao: options 1 or 3 print two rows of four columns, option 2
    ''' prints two rows of four other totals, and any other choice prints three rows of up to six.
    ''' Columns are 18 characters wide at positions 22, 40, 58, 76, 94 and 112, so adjacent values
    ''' touch without overlapping.
    ''' </summary>
    Private Sub ImprimeTotalDepartamento()
        ' Drops the last character of the department caption. For a caption of length 10 the label
        ' is "Total " plus 9 characters, 15 in all, which is exactly the width Len + 5.
        supMontaLinha(locLinha, "Total " + Microsoft.VisualBasic.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1), VB6Methods.Len6(mskcdDepartamento.Caption) + 5, "D", 1)

        supImprimeLinha(locLinha, "")
        ' Each printed row may start a new page, so the heading is reprinted before the next row
        ' is built.
        If glbSaltouPagina Then ImprimeOrgaoUnidade()

        If optOpcao(1).Value = False And optOpcao(3).Value = False Then
            If optOpcao(2).Value = False Then
                ' Only the first row fills column 22; the second and third rows start at column
                ' 40.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 22)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoReserva, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeOrgaoUnidade()

                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo8, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeOrgaoUnidade()

                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 40)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo12, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeOrgaoUnidade()
            Else
                ' Option 2 layout: the first row starts at column 58 and the second row mixes
                ' Campo6, Campo10, Campo15 and Campo5.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo2, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo3, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo4, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeOrgaoUnidade()
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo15, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeOrgaoUnidade()
            End If
        Else
            ' Options 1 and 3 share this first row; only the second row below differs between
            ' them.
            supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo1, "###,###,###,##0.00", 0, 0), 18, "D", 58)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo6, "###,###,###,##0.00", 0, 0), 18, "D", 76)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo10, "###,###,###,##0.00", 0, 0), 18, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo5, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeOrgaoUnidade()
            ' Option 1 shows Campo9 and Campo13, option 3 shows Campo7 and Campo11; both end with
            ' Campo14 at column 112.
            If optOpcao(1).Value = True Then
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo9, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo13, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo7, "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo11, "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalDepartamentoCampo14, "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
            End If
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then ImprimeOrgaoUnidade()
        End If

        If Val(mskCdOrgao.Text) = 99 And TotalDepartamentoCampo1 > 0 Then
            If snpSaldoDespesaMes.EOF = False Then
                If snpSaldoDespesaMes!cdOrgao.Value <> OrgaoAnterior Then
                    If glbSaltouPagina Then
                        If snpSaldoDespesaMes.EOF = False Then
                            DepartamentoAnterior = snpSaldoDespesaMes!cdDepartamento.Value
                        End If
                        ImprimeOrgaoUnidade()
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' With glbPortaria42 = 2, code 0 is allowed and labelled "Operações Especiais". Code 99
    ''' selects all destinations and locks project/activity to 9999. Codes 10 to 98 are rejected,
    ''' and codes 1 to 9 are labelled Projeto when odd and Atividade when even.
    ''' </summary>
    Private Sub mskcdDestino_Leave() Handles mskCdDestino.Leave
        If supValidaCampo(mskCdDestino) Then
            ' When glbPortaria42 is not 2, an empty field skips every check. When it is 2, an
            ' empty field enters, Val gives 0 and the text becomes "0".
            If glbPortaria42 = 2 OrElse supCampoPreenchido(mskCdDestino) Then
                If glbPortaria42 = 2 And Val(mskCdDestino.Text) = 0 Then
                    ' Rewrites the text through Val, so an entry such as "00" is stored as "0".
                    mskCdDestino.Text = Val(mskCdDestino.Text)
                    lblDsDestino.Caption = "Operações Especiais"
                    Exit Sub
                ElseIf Val(mskCdDestino.Text) = 99 Then
                    sugDesabilitaDepois(mskCdProjetoAtividade)
                    lblDsDestino.Caption = "99 - Todos"
                    mskCdProjetoAtividade.Text = "9999"
                    mskCdProjetoAtividade.Description = "9999 - Todos"
                    Exit Sub
                Else
                    mskCdProjetoAtividade.Enabled = True
                End If

                If Val(mskCdDestino.Text) > 9 Then
                    supSMsgBox("Destino inválido. ", vbExclamation)
                    supVoltaCampo(mskCdDestino)
                Else
                    ' The comparison is on the raw text, so only a single-character entry can
                    ' match here.
                    If mskCdDestino.Text = "1" Or mskCdDestino.Text = "3" Or mskCdDestino.Text = "5" Or mskCdDestino.Text = "7" Or mskCdDestino.Text = "9" Then
                        lblDsDestino.Caption = "Projeto"
                    Else
                        lblDsDestino.Caption = "Atividade"
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A value equal to locTodasFonteRecurso means every source and needs no lookup. Otherwise a
    ''' blank lookup result sends focus back to the field.
    ''' </summary>
    Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave
        If supValidaCampo(mskcdFonteRecurso) Then
            If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Then
                mskcdFonteRecurso.Description = "Todos"
            ElseIf mskcdFonteRecurso.Text = "" Then
                supSMsgBox("Informe a Fonte de Recursos!", vbExclamation)
                supVoltaCampo(mskcdFonteRecurso)
            Else
                mskcdFonteRecurso.Description = funBuscaFonteRecurso(mskcdFonteRecurso.Text, True, False, 0, "")
                If mskcdFonteRecurso.Description = "" Then
                    supVoltaCampo(mskcdFonteRecurso)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks organ permission before anything else. Organ "99" forces unit and, when departments
    ''' are in use, department to their all-values codes, sized by the mask length: 2 gives 99, 3
    ''' gives 999, any other department size gives 9999. These fields are then disabled.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
        If supValidaCampo(mskCdOrgao) Then
            If supCampoPreenchido(mskCdOrgao) Then

                If funVerificaPermissaoNegadaOrgao(Val(mskCdOrgao.Text)) Then
                    supVoltaCampo(mskCdOrgao)
                    Exit Sub
                End If

                If mskCdOrgao.Text = "99" Then
                    mskCdOrgao.Description = "Todos"
                    mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                    mskCdUnidade.Description = "Todas"
                    sugDesabilitaDepois(mskCdUnidade)
                    If glbUsaDepartamento = True Then
                        mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))

                        mskcdDepartamento.Description = "Todas"
                        sugDesabilitaDepois(mskcdDepartamento)
                    End If
                Else
                    ' Looks the organ up with unit 0 and UG 9999. An empty result clears the text
                    ' so the field is not left holding an unknown code.
                    mskCdOrgao.Description = funBuscaOrgaoUnidade(Val(mskCdOrgao.Text), 0, 9999, False)
                    If mskCdOrgao.Description = "" Then
                        supSMsgBox("Órgão não cadastrado!", vbExclamation)
                        mskCdOrgao.Text = ""
                        supVoltaCampo(mskCdOrgao)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 9999 stands for all projects/activities and skips the lookup. Any other code is looked up
    ''' together with the current destination text, and an empty entry is refused.
    ''' </summary>
    Private Sub mskCdProjetoAtividade_Leave() Handles mskCdProjetoAtividade.Leave
        If supValidaCampo(mskCdProjetoAtividade) Then
            If Val(mskCdProjetoAtividade.Text) <> 9999 Then
                If mskCdProjetoAtividade.Text = "" Then
                    supSMsgBox("Informe o código do projeto/atividade!", vbExclamation)
                    supVoltaCampo(mskCdProjetoAtividade)
                Else
                    mskCdProjetoAtividade.Description = funBuscaProjetoAtiv(mskCdDestino.Text, mskCdProjetoAtividade.Text, 0, True)
                    If mskCdProjetoAtividade.Description = "" Then
                        supVoltaCampo(mskCdProjetoAtividade)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the UG group check passes. The intra checkbox is then checked and locked, and
    ''' it is unlocked only when the movement year is 2007 or later and the UG is 9000 or above or
    ''' is accounted through Siafi.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            chkIntra.Enabled = False
            chkIntra.Value = vbChecked

            If Year(glbDtMovimento) >= 2007 Then
                If Val(mskcdUG.Text) >= 9000 Or funBuscaIdFormaContabilizacaoUG(mskcdUG.Text) = enuTipoBaseDados.Siafi Then
                    chkIntra.Value = vbChecked
                    chkIntra.Enabled = True
                End If
            End If

            ' glbPermissaoUG 9999 means the user may pick any UG; any other value must match the
            ' typed UG exactly.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only when both organ and unit are filled. With organ "99" the unit must be 99 or 999,
    ''' depending on glbTamMascaraUnidade.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
        If supValidaCampo(mskCdUnidade) Then
            If supCampoPreenchido(mskCdOrgao) Then
                If supCampoPreenchido(mskCdUnidade) Then
                    If mskCdOrgao.Text = "99" And mskCdUnidade.Text <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                        supSMsgBox("Unidade deve ser " & If(glbTamMascaraUnidade = 2, 99, 999) & "!", vbExclamation)
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
                    End If
                    If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
                    End If
                    If mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999) Then
                        mskCdUnidade.Description = "Todas"
                    Else
                        ' The unit lookup is also filtered by the UG field, so changing the UG can
                        ' make a previously accepted unit fail.
                        mskCdUnidade.Description = funBuscaOrgaoUnidade(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text, False)
                        If mskCdUnidade.Description = "" Then
                            supSMsgBox("Unidade não cadastrada!", vbExclamation)
                            supVoltaCampo(mskCdUnidade)
                            Exit Sub
                        End If
                    End If
                    ' When neither organ 99 nor UG 9999 is chosen, the organ/unit/UG combination
                    ' must exist. On failure focus goes to the UG field rather than the unit.
                    If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                        locExisteUG.Value = funVerificaUG(mskCdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text)
                        If Trim(locExisteUG.Value) = "" Then
                            supSMsgBox("Dados incorretos para a Unidade Gestora informada!", vbExclamation)
                            supVoltaCampo(mskcdUG)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts months 1 to 12. UG 9998 disables the organ/unit group and any other UG enables it.
    ''' Month 3 produces a caption of the trimmed month name, "/" and the year of glbDtMovimento,
    ''' and locExercicio gets the same name followed by " de " and that year.
    ''' </summary>
    Private Sub mskdtMes_Leave() Handles mskDtMes.Leave
        If supValidaCampo(mskDtMes) Then
            If supCampoPreenchido(mskDtMes) Then
                If Val(mskDtMes.Text) < 1 Or Val(mskDtMes.Text) > 12 Then
                    supSMsgBox("Mês inválido. ", vbExclamation)
                    supVoltaCampo(mskDtMes)
                Else
                    If Val(mskcdUG.Text) = 9998 Then
                        SubHabilitaDesabilitaOrgaoUnidade(False)
                    Else
                        SubHabilitaDesabilitaOrgaoUnidade(True)
                    End If
                    lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)
                    locExercicio = Trim(funMesExtenso(Val(mskDtMes.Text))) & " de " & Year(glbDtMovimento)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the organ, unit and department fields and their frame together so they never end up
    ''' in mixed states.
    ''' </summary>
    Private Sub SubHabilitaDesabilitaOrgaoUnidade(ByVal parEnabled As Boolean)
        mskCdOrgao.Enabled = parEnabled
        mskCdUnidade.Enabled = parEnabled
        mskcdDepartamento.Enabled = parEnabled
        fraOrgaoUnidade.Enabled = parEnabled
    End Sub

    ''' <summary>
    ''' Option 0 shows the listing frame with the gross-commitment checkbox. Options 1 and 3 hide
    ''' that checkbox and show the frame only when secondary expenses are in use. Any other option
    ''' hides everything and unchecks the secondary checkbox so it cannot affect the report.
    ''' </summary>
    Private Sub optOpcao_Click(ByRef Index As Short)
        If optOpcao(0).Value = True Then
            fraListar.Visible = True
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                chkListaDespesaSecund.Visible = True
                chkListaDespesaSecund.Value = vbChecked
            End If
            chkListaEmpenhadoBruto.Visible = True
        ElseIf optOpcao(1).Value = True Or optOpcao(3).Value = True Then
            chkListaEmpenhadoBruto.Visible = False
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                fraListar.Visible = True
                chkListaDespesaSecund.Visible = True
                chkListaDespesaSecund.Value = vbChecked
            Else
                fraListar.Visible = False
            End If
        Else
            chkListaEmpenhadoBruto.Visible = False
            chkListaDespesaSecund.Visible = False
            chkListaDespesaSecund.Value = vbUnchecked
            fraListar.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Steps the destination down. Anything above 9 is clamped to 9 (99 becomes 9), and 9 becomes
    ''' 8. The lower floor is 0 with glbPortaria42 = 2 and 1 otherwise, so "1" becomes "0" only
    ''' under that setting.
    ''' </summary>
    Private Sub SpnDestino_DownClick() Handles SpnDestino.DownClick
        If mskCdDestino.Enabled Then


            If Val(mskCdDestino.Text) > 9 Then
                mskCdDestino.Text = "9"
                supVoltaCampo(mskCdDestino)
            ElseIf Val(mskCdDestino.Text) = 9 Then
                mskCdDestino.Text = Val(mskCdDestino.Text) - 1
                supVoltaCampo(mskCdDestino)
            ElseIf glbPortaria42 = 2 Then
                If Val(mskCdDestino.Text) > 0 Then
                    mskCdDestino.Text = Val(mskCdDestino.Text) - 1
                    supVoltaCampo(mskCdDestino)
                End If
            Else
                If Val(mskCdDestino.Text) > 1 Then
                    mskCdDestino.Text = Val(mskCdDestino.Text) - 1
                    supVoltaCampo(mskCdDestino)
                End If
            End If

            ' Relabels the result the same way as the Leave handler: "5" stepped down to "4"
            ' becomes Atividade, and "1" stepped to "0" under glbPortaria42 = 2 becomes "Operações
            ' Especiais".
            If glbPortaria42 = 2 And Val(mskCdDestino.Text) = 0 Then
                lblDsDestino.Caption = "Operações Especiais"
                Exit Sub
            ElseIf mskCdDestino.Text = "1" Or mskCdDestino.Text = "3" Or mskCdDestino.Text = "5" Or mskCdDestino.Text = "7" Or mskCdDestino.Text = "9" Then
                lblDsDestino.Caption = "Projeto"
                Exit Sub
            ElseIf mskCdDestino.Text = "99" Then
                lblDsDestino.Caption = "99 - Todos"
            Else
                lblDsDestino.Caption = "Atividade"
            End If

        End If
    End Sub



End Class
