''' <summary>
''' Plain data holder for an elemento comum; its three description strings start as String.Empty,
''' not Nothing, and its numeric fields start at zero.
''' </summary>
Public Class ElementoComumDTO
    Public Property idElementoComum As Short
    Public Property dsElementoComum As String = String.Empty
    Public Property dsCampoElementoComum As String = String.Empty
    Public Property dsFinalidade As String = String.Empty
    Public Property nrTamanhoCampo As Short
    Public Property idTipo As Short
    Public Property idTipoCampo As Short
End Class
