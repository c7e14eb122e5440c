' Handles control events on the action/subaction form. The destination spinner steps its code up
' to 9 and relabels it. Leaving the description field capitalizes it and can copy it into the
' objective. Changing the option text switches the form between action and subaction layouts.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

#Region "Methods SpncdDestino Events"

    Private Sub SpncdDestino_UpClick() Handles SpncdDestino.UpClick

        ' The spinner only acts while the destination field is enabled; at 9 the value stays 9.
        If mskcdDestino.Enabled = True Then
            If Val(mskcdDestino.Text) = 9 Then
                mskcdDestino.Text = "9"
                Call supVoltaCampo(mskcdDestino)
            ElseIf Val(mskcdDestino.Text) < 9 Then
                mskcdDestino.Text = Val(mskcdDestino.Text) + 1
                Call supVoltaCampo(mskcdDestino)
            End If

            ' The label is set after the increment: when glbPortaria42 is 2, a code of 0 reads
            ' "Operações Especiais". Otherwise odd codes read "Projeto" and even codes
            ' "Atividade", so "4" steps to "5" and shows "Projeto".
            If glbPortaria42 = 2 And Val(mskcdDestino.Text) = 0 Then
                lbldsDestino.Caption = "Operações Especiais"
            Else
                If mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then
                    lbldsDestino.Caption = "Projeto"
                Else
                    lbldsDestino.Caption = "Atividade"
                End If
            End If

        End If
    End Sub


#End Region

#Region "Methods txtdsObjetivo Events"

    Private Sub txtdsObjetivo_KeyPress(ByRef KeyAscii As Short) Handles txtdsObjetivo.KeyPress

    End Sub

    Private Sub txtdsObjetivo_Leave() Handles txtdsObjetivo.Leave

        Call supValidaCampo(txtdsObjetivo)

    End Sub

#End Region

#Region "Methods txtdsProjAtividade Events"

    Private Sub txtdsProjAtividade_KeyPress(ByRef KeyAscii As Short) Handles txtdsProjAtividade.KeyPress

        ' Enter (13) and line feed (10) are discarded by zeroing KeyAscii, which keeps the
        ' description on one line.
        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtdsProjAtividade_Leave() Handles txtdsProjAtividade.Leave

        If supValidaCampo(txtdsProjAtividade) = True Then
            If supCampoPreenchido(txtdsProjAtividade) = True Then
                ' Trims the text and uppercases only its first character, so "  obra nova "
                ' becomes "Obra nova".
                txtdsProjAtividade.Text = UCase(Strings.Left(Trim(txtdsProjAtividade.Text), 1)) & Mid(Trim(txtdsProjAtividade.Text), 2)

                ' The objective is overwritten only when its trimmed length is under 3.
                If VB6Methods.Len6(Trim(txtdsObjetivo.Text)) < 3 Then
                    txtdsObjetivo.Text = txtdsProjAtividade.Text
                End If

            End If
        End If

    End Sub

#End Region

#Region "Methods txtTipoOpcao Events"

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change

        ' Load6 runs before any layout change below.
        VB6Methods.Load6(Me)

        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            ' The Fundef combo appears only for PR with a movement year of 2004 or later.
            If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004 Then
                lblVinculadoFundef.Visible = True
                cboVinculadoFundef.Visible = True
                lblVinculadoFundef.Top = 1450
                cboVinculadoFundef.Top = 1450
            Else
                lblVinculadoFundef.Visible = False
                cboVinculadoFundef.Visible = False
            End If
            Me.Caption = "Ação de Governo"
            ' Action mode resets the subproject code to "0" and hides it.
            mskcdSubProjeto.Text = "0"
            mskcdSubProjeto.Visible = False
            mskcdProduto.Visible = True
            lblSituacao.Visible = True
            cboSituacao.Visible = True
            fraAcoes.Caption = "Ações"
        Else
            Me.Caption = "Subação de Governo"
            mskcdSubProjeto.Visible = True
            mskcdProduto.Visible = False
            lblSituacao.Visible = False
            cboSituacao.Visible = False
            fraAcoes.Caption = "Subações"
        End If

    End Sub

#End Region

End Class
