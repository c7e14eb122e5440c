''' <summary>
''' Plain data holder for one generator field's type, sizing, masking, validity date and status
''' settings; it has no behaviour of its own, and numeric properties left unset read as zero.
''' </summary>
Public Class CampoGeradorViewModel
    Public Property Codigo As Integer
    Public Property Descricao As String
    Public Property TipoCampoGerador As Short
    Public Property TamanhoPadrao As Short
    Public Property NumeroDecimais As Short
    Public Property TipoMascara As Short
    Public Property TamanhoMinimo As Short
    Public Property TamanhoMaximo As Short
    Public Property dtVigencia As Date
    Public Property idSituacao As Short
    Public Property Alinhamento As String
End Class
