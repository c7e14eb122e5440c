''' <summary>
''' Holds one row of an annual targets table for a unit code and Exercicio: its number, label,
''' formatting flags and line type, plus seven amounts for the three years before Exercicio,
''' Exercicio itself, and the three years after.
''' </summary>
Public Class Anexo06MetasAnuaisDTO

    Public Property CodigoUG As Integer

    Public Property NumeroLinha As Integer

    Public Property TipoCalculo As Integer

    Public Property Exercicio As Integer

    Public Property Descricao As String

    Public Property LinhaPintada As Boolean

    Public Property Negrito As Boolean

    Public Property TipoLinha As Integer

    Public Property vlExercicioMenos3 As Decimal

    Public Property vlExercicioMenos2 As Decimal

    Public Property vlExercicioMenos1 As Decimal

    Public Property vlExercicio As Decimal

    Public Property vlExercicioMais1 As Decimal

    Public Property vlExercicioMais2 As Decimal

    Public Property vlExercicioMais3 As Decimal
End Class
