''' <summary>
''' Pairs two integer codes, VerbaOrigem and Verba, with no behavior.
''' </summary>
Public Class VerbaOrigemINSS
    Public Property VerbaOrigem As Integer
    Public Property Verba As Integer
End Class
