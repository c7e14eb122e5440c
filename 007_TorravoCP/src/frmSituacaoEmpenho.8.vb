' Validates the filter fields of the commitment-situation form as the user leaves each one, and
' lays the form out to suit the chosen report. Failed checks show a coded message, call
' supVoltaCampo on the field and stop the handler. The handlers share form-level values:
' mskcdUG_Leave sets locidFormaContabilizacao and locCdUG, and the date handlers fill locdtInicial
' and locdtFinal. The final-date and month checks compare against locdtInicial, so they depend on
' the initial date having been validated first. txtTipoOpcao_Change picks the report code in
' loccdRelatorio and, like subReposicionaCampos, moves frames and resizes the form before centring
' it.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    '---------------------------------------------------------------------------------
    ' Formulário de Situação dos Empenhos
    '---------------------------------------------------------------------------------

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        'Verificação para UG 99999 (Todas)
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' Codes below 9000 are looked up in UnidadeGestora to read their accounting form.
            ' Codes of 9000 and above skip the query and are treated as form 1.
            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL &= " WHERE cdUnidadeGestora = " & CLng(Val(mskcdUG.Text))
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpUnidadeGestora) Then Exit Sub

                If snpUnidadeGestora.EOF Then
                    supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                    snpUnidadeGestora.Close()
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                Else
                    locidFormaContabilizacao = snpUnidadeGestora("idFormaContabilizacao").Value
                    snpUnidadeGestora.Close
                End If
            Else ' UG >= 9000
                locidFormaContabilizacao = 1
            End If
            
            ' For institution type 1 with form 1, locCdUG takes glbCdUgCriacao instead of the
            ' typed code. For example, typing 9500 under type 1 gives Val(glbCdUgCriacao).
            If glbTipoInstituicao = 1 And locidFormaContabilizacao = 1 Then
                    locCdUG = Val(glbCdUgCriacao)
                Else
                    locCdUG = Val(mskcdUG.Text)
            End If
            
            ' A glbPermissaoUG of 9999 allows every UG. Any other value must equal the typed code
            ' exactly. This runs after locCdUG has already been set, so a refused code still
            ' leaves locCdUG changed.
            If glbPermissaoUG <> 9999 Then ' permissão a todas
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If

        End If

    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave

        ' The unit is only checked once an organ is filled, because the description lookup needs
        ' both codes.
        If supCampoPreenchido(mskcdOrgao) Then
            ' Rewrites the text as its numeric value, so "007" becomes "7".
            mskcdUnidade.Text = Val(mskcdUnidade.Text)
            If supValidaCampo(mskcdUnidade) Then
                If supCampoPreenchido(mskcdUnidade) Then
                    If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text)) Then
                        supVoltaCampo(mskcdUnidade)
                        Exit Sub
                    End If
                    ' The all-nines code matching the unit mask width (99 for width 2, otherwise
                    ' 999) means every unit, so no lookup is made.
                    If Val(mskcdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
                        lbldsUnidade.Caption = "Todas"
                    Else
                        lbldsUnidade.Caption = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdUG.Text), False)
                        ' An empty description from funBuscaOrgaoUnidade is treated as an
                        ' unregistered unit.
                        If lbldsUnidade.Caption = "" Then
                            supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                            supVoltaCampo(mskcdUnidade)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        If supValidaCampo(mskdtFinal) Then

            If supValidaData(mskdtFinal, locdtFinal) = False Then
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If

            If mskdtFinal.Text <> "" Then
                ' Both dates must fall in the year of glbDtMovimento.
                If Year(locdtFinal) <> Year(glbDtMovimento) Then
                    supSMsgBox("M1624 - Data Inválida!", vbExclamation)
                    supVoltaCampo(mskdtFinal)
                    Exit Sub
                End If
            End If

            ' The final date is compared with locdtInicial as last stored by mskDtInicial_Leave. A
            ' final date before the initial one is cleared, not just refocused.
            If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
                supSMsgBox("M1625 - Data Final Inválida!", vbExclamation)
                mskdtFinal.Text = ""
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        If supValidaCampo(mskdtInicial) Then

            If supValidaData(mskdtInicial, locdtInicial) = False Then
                supVoltaCampo(mskdtInicial)
                Exit Sub
            End If

            If mskdtInicial.Text <> "" Then
                If Year(locdtInicial) <> Year(glbDtMovimento) Then
                    supSMsgBox("M1624 - Data Inválida!", vbExclamation)
                    supVoltaCampo(mskdtInicial)
                    Exit Sub
                End If
            End If

        End If

    End Sub

    Private Sub mskdtMes_Leave() Handles mskDtMes.Leave

        If supValidaCampo(mskDtMes) Then
            If supCampoPreenchido(mskDtMes) Then
                ' Months above 12 are rejected. A month before the initial date's month is reset
                ' to it; with an initial date in March, typing 2 puts back 3.
                If Val(mskDtMes.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskDtMes)
                    Exit Sub
                ElseIf Val(mskDtMes.Text) < Month(locdtInicial) Then
                    supSMsgBox("M1604 - Mês não poderá ser menor que o mês da data inicial de emissão!", vbExclamation)
                    mskDtMes.Text = Month(locdtInicial)
                    supVoltaCampo(mskDtMes)
                    Exit Sub
                End If
                lblDsMesExtenso.Caption = funMesExtenso(Val(mskDtMes.Text))
            End If
        End If

    End Sub

    Private Sub optTotal_Click(ByRef Index As Short)

        subReposicionaCampos()

    End Sub

    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        ' Down-spin clamps values above 12 to 12 and otherwise steps down, stopping at 1.
        If Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "12"
        Else
            If Val(mskDtMes.Text) > 1 Then
                mskDtMes.Text = Val(mskDtMes.Text) - 1
            End If
        End If
        lblDsMesExtenso.Caption = funMesExtenso(Val(mskDtMes.Text))

    End Sub

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        ' Up-spin holds 12 and increments anything below it. The caption is refreshed from
        ' whatever value results.
        If Val(mskDtMes.Text) = 12 Then
            mskDtMes.Text = "12"
        Else
            If Val(mskDtMes.Text) < 12 Then
                mskDtMes.Text = Val(mskDtMes.Text) + 1
            End If
        End If
        lblDsMesExtenso.Caption = funMesExtenso(Val(mskDtMes.Text))

    End Sub

    Private Sub subReposicionaCampos()

        ' Option 1 shows the expense frame defaulted to 999999 (all) and pushes the frames below
        ' it down. Otherwise the frame is hidden and those frames move up, shrinking the form from
        ' 7150 to 6350.
        If optTotal(1).Value Then
            fraDespesa.Visible = True
            fraDespesa.Top = 3330
            Frame3D2.Top = 4230
            fraTipoEmpenho.Top = 5510
            Frame3D3.Top = 6130
            Height = 7150
            mskCdDespesa.Text = "999999"
            lblProgramaTrabalho.Caption = "999999 - Todas"
            lbldsContaDespesa.Caption = ""
        Else
            fraDespesa.Visible = False
            Frame3D2.Top = 3330
            fraTipoEmpenho.Top = 4650
            Frame3D3.Top = 5270
            Height = 6350
        End If
        supCentralizaForm(Me)

    End Sub

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change

        ' "Empenhos Despesa" selects report 56 with the expense and month-limit controls. Any
        ' other text selects report 54 with the total options.
        VBLibrary.VB6Methods.Load6(Me)
        If txtTipoOpcao.Text = "Empenhos Despesa" Then
            fraTotal.Visible = False
            loccdRelatorio = 56
            fraTipoEmpenho.Visible = False
            Frame3D3.Visible = False
            Frame3D4.Visible = True
            Caption = "Empenhos da Despesa"
            Height = 5950
            fraDespesa.Visible = True
            fraDespesa.Top = 2670
            fraDespesa.Left = 120
            Frame3D2.Top = 3550
            Frame3D4.Top = 4850
            lblMovtoAteMes.Visible = True
            mskDtMes.Visible = True
            SpndtMes.Visible = True
            lblDsMesExtenso.Visible = True
        Else
            loccdRelatorio = 54
            fraTotal.Visible = True
            Frame3D4.Visible = False
            Height = 6150
            fraDespesa.Visible = False
        End If
        supCentralizaForm(Me)

    End Sub

End Class
