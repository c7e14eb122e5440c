' Validates year input in SUMask date fields and tests whether a field was left with Shift+Tab
' while empty. Invalid years raise an interruption message tied to the field.
Imports System.Windows.Forms
Public Class clsValidacoes

	Public Shared Sub ValidarAno(mskData As SUControls.SUMask)
		If mskData.DataType <> SUControls.SUMaskDataType.Date Then
			Throw New Exception("Campo não é do tipo Date")
		End If

		' Only the full-date mask and the year-only mask are supported; every other mask throws.
		If mskData.Mask = "DD/MM/YYYY" Then
			internalValidarAno_CampoDate(mskData)

		ElseIf mskData.Mask = "YYYY" Then
			internalValidarAno_CampoYear(mskData)

		Else
			Throw New Exception("Máscara do campo não suportda")

		End If
	End Sub

	Private Shared Sub internalValidarAno_CampoDate(mskData As SUControls.SUMask)
		Dim dtAno As Date

		' Text that does not parse as a date, or that parses to a year before 1900, is rejected.
		' Date.TryParse follows the current culture.
		If Not Date.TryParse(mskData.Text, dtAno) OrElse dtAno.Year < 1900 Then
			modTrataErrosCompat.LancaMsgInterrupcao("Ano inválido.", mskData)
		End If

	End Sub


	Private Shared Sub internalValidarAno_CampoYear(mskData As SUControls.SUMask)
		Dim intAno As Integer

		If Not Integer.TryParse(mskData.Text, intAno) OrElse intAno < 1900 Then
			modTrataErrosCompat.LancaMsgInterrupcao("Ano inválido.", mskData)
		End If

	End Sub

	Public Shared Function ValidaCampoShiftTab(campo As Object) As Boolean

		' The function returns True only when Shift+Tab is pressed and the field is an SUMask
		' whose text is "0" or empty. Every other case falls through to the default False.
		If Not modXLIB.funPressionadoShiftTab() Then
			Return False

		ElseIf campo.GetType Is GetType(SUControls.SUMask) Then
			Dim mskData As SUControls.SUMask = campo
			Return mskData.Text = "0" OrElse mskData.Text = ""

		End If

	End Function

End Class
