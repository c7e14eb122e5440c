' Holds two checkbox and two label controls as WithEvents fields, so handlers with a Handles
' clause can bind to their events.
Partial Public Class clrProtocoloValeTransp
	Inherits SULibrary.SUControlador
	Public WithEvents chkSoOcorrencia As SUControls.ISUCheckBox
	Public WithEvents ChkSoSuspenso As SUControls.ISUCheckBox
	Public WithEvents Label7 As SUControls.ISULabel
	Public WithEvents Label8 As SUControls.ISULabel
End Class
