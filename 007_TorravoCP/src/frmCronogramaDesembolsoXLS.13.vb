' Manages option-driven field states on a form. One handler enables or disables the source,
' application and expense-group frames according to the selected listing option. Another shows or
' hides the period fields and presets the month range according to the report option. The period
' adjustment runs on click, enter and leave of the option group, so those fields are reset each
' time focus passes through it.
Option Explicit On
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    Private Sub optListar_Leave(ByRef Index As Short)
        Try

            ' Returns early when validation of the option fails, leaving every frame as it was.
            If supValidaCampo(optListar.Item(Index)) = False Then Exit Sub

            If optListar.Item(0).Value = True Then
                fraFonte.Enabled = False
                fraAplicacao.Enabled = False
                fraGrupoDespesa.Enabled = True


            ElseIf optListar.Item(1).Value = True Then

                fraFonte.Enabled = True
                fraAplicacao.Enabled = True
                fraGrupoDespesa.Enabled = True

            ElseIf optListar.Item(2).Value = True Then
                fraFonte.Enabled = True
                fraAplicacao.Enabled = True
                fraGrupoDespesa.Enabled = False


            ElseIf optListar.Item(3).Value = True Then
                fraFonte.Enabled = True
                fraAplicacao.Enabled = False
                fraGrupoDespesa.Enabled = False


            ElseIf optListar.Item(4).Value = True Then
                ' Option 4 ends with all three frames and the listing frame itself disabled.
                fraFonte.Enabled = True
                fraAplicacao.Enabled = False
                fraGrupoDespesa.Enabled = False
                fraFonte.Enabled = False
                fraListar.Enabled = False


            End If

            ' Re-enables the listing frame only when option 4 is off and the unit code exceeds
            ' 9000: "9001" enables it, "9000" does not, and non-numeric text gives Val 0.
            If optListar.Item(4).Value = False And Val(mskcdUG.Text) > 9000 Then
                fraListar.Enabled = True

            End If
        Catch Exc As Exception

            supSMsgBox("O seguinte erro aconteceu na Sub: optOpcao_LostFocus" & vbCrLf & vbCrLf & "Parâmetro(s) da Sub:" & vbCrLf & "Index = " & Index & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical + vbOKOnly)

        End Try
    End Sub


    Private Sub SubAjustarCampoPeriodo()

        If optOpcao.Item(0).Value Then

            fraPeriodo.Visible = False
            ' A numeric final month is still set while the period is hidden, so the conversion at
            ' the end of the method succeeds.
            mskdtMesFinal.Text = "1"

        ElseIf optOpcao.Item(1).Value OrElse optOpcao.Item(2).Value OrElse optOpcao.Item(6).Value Then

            fraPeriodo.Visible = True
            mskdtMesFinal.Caption = "Até o Mês:"
            ' Upper bound defaults to the month of the movement date, for example 3 for a March
            ' date, and the start month is hidden.
            mskdtMesFinal.Text = Month(glbDtMovimento)

            mskdtMesInicial.Visible = False
            spnDtMesInicial.Visible = False


        ElseIf optOpcao.Item(3).Value OrElse optOpcao.Item(4).Value OrElse optOpcao.Item(5).Value OrElse optOpcao.Item(7).Value Then

            fraPeriodo.Visible = True

            ' The range defaults to January through the movement month.
            mskdtMesInicial.Text = "1"
            mskdtMesFinal.Text = Month(glbDtMovimento)
            mskdtMesInicial.Visible = True
            spnDtMesInicial.Visible = True
            mskdtMesInicial.Caption = "Mês Inicial:"

        End If
        ' Converts whatever text the chosen branch left. If no option matched, the previous text
        ' is converted.
        mskdtMesFinal.Description = funMesExtenso(CType(mskdtMesFinal.Text, Short))
    End Sub

    Private Sub optOpcao_Click(ByRef Index As Short)
        SubAjustarCampoPeriodo()
    End Sub

    Private Sub optOpcao_Enter(ByRef Index As Short)
        SubAjustarCampoPeriodo()

    End Sub
    Private Sub optOpcao_Leave(ByRef Index As Short)
        SubAjustarCampoPeriodo()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento

                ' Only "Configura" is acted on; other events fall through silently.
                Case "Configura"
                    cmdConfigura_Click()

            End Select


        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        Try

            ' Opens the unit-group lookup over all group types, passing the unit field itself.
            clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

        Catch Exc As Exception

            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_ClickButton" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical + vbOKOnly)

        End Try

    End Sub
End Class
