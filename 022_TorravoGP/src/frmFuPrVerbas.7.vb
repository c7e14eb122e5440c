' Declares a frame and a button bar as WithEvents fields, so Handles clauses can bind their
' events.
Option Strict Off
Option Explicit On
Partial Friend Class frmFuPrVerbas
	Inherits Torravo.GP.frmBase
	Public WithEvents fraAmortizacao As SUControls.SUFrame
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
