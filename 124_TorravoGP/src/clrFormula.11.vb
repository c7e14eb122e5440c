' Holds three WithEvents control references for this SUControlador subclass; assigning a field
' moves its Handles-bound event subscriptions to the new object.
Partial Public Class clrFormula
	Inherits SULibrary.SUControlador

    Public WithEvents cmdInsere As SUControls.ISUCommandButton
    Public WithEvents cmdNova As SUControls.ISUCommandButton
    Public WithEvents Picture1 As SUControls.ISUPictureBox

End Class
