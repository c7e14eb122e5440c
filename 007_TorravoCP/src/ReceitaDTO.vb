''' <summary>
''' Plain data holder with five auto-properties; cdUnidadeGestora is Short and cdNaturezaReceita is
''' text.
''' </summary>
Public Class ReceitaDTO
    Public Property Id As Integer
    Public Property cdUnidadeGestora As Short
    Public Property cdReceita As Integer
    Public Property idNaturezaReceita As Integer
    Public Property cdNaturezaReceita As String
End Class
