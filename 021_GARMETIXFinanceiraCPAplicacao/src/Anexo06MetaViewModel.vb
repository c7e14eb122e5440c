''' <summary>
''' Carries one Decimal Valor, keyed by UnidadeGestora, Exercicio, NumeroLinha and Tipo.
''' </summary>
Public Class Anexo06MetaViewModel
    Public Property UnidadeGestora As Integer
    Public Property Exercicio As Integer
    Public Property NumeroLinha As Integer
    Public Property Tipo As String
    Public Property Valor As Decimal
End Class
