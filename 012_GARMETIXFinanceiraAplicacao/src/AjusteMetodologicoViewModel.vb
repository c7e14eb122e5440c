''' <summary>
''' Holds per-bimester adjustment amounts: court-ordered payments, RPPS adjustments and other
''' adjustments.
''' </summary>
Public Class AjusteMetodologicoViewModel
    Public Property Id As Integer
    Public Property Bimestre As Integer
    Public Property PagamentoPrecatorios As Double
    Public Property AjustesRPPS As Double
    Public Property OutrosAjustes As Double

End Class
