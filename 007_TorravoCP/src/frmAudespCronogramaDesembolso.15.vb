' Spin-button handlers step the initial and final month fields within 1 to 12, pulling the other
' field along so the initial month never ends above the final one, then refresh the month-name
' label from the final month.
Partial Class frmAudespCronogramaDesembolso
    Inherits Global.SUControls.SUForm

	Private Sub SpnDtMesFinal_UpClick() Handles spnDtMesFinal.UpClick
		If Val(mskdtMesFinal.Text) < 12 Then
			mskdtMesFinal.Text = Val(mskdtMesFinal.Text) + 1
			' Example: initial 9, final 5; up makes final 6, still below 9, so initial drops to 6.
			If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
				mskdtMesInicial.Text = mskdtMesFinal.Text
			End If
		End If

		lblMesExtenso.Caption = funMesExtenso(CShort(mskdtMesFinal.Text))
	End Sub
	Private Sub SpndtMesInicial_DownClick() Handles spnDtMesInicial.DownClick
		' A typed value above 12 is clamped to 12 instead of being decremented.
		If Val(mskdtMesInicial.Text) > 12 Then
			mskdtMesInicial.Text = "12"
		ElseIf Val(mskdtMesInicial.Text) > 1 Then
			mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
			If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
				mskdtMesFinal.Text = mskdtMesInicial.Text
			End If
		End If
		' The label follows the final month even when the initial one is spun.
		lblMesExtenso.Caption = funMesExtenso(CShort(mskdtMesFinal.Text))
	End Sub

	Private Sub SpndtMesInicial_UpClick() Handles spnDtMesInicial.UpClick
		If Val(mskdtMesInicial.Text) < 12 Then
			mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
			If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
				mskdtMesFinal.Text = mskdtMesInicial.Text
			End If
		End If

		lblMesExtenso.Caption = funMesExtenso(CShort(mskdtMesFinal.Text))
	End Sub

End Class
