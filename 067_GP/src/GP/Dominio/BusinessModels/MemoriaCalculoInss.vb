Namespace GP.Dominio.BusinessModels
''' <summary>
''' One entry of the contribution calculation memory: the base taken in a band, the rate applied
''' to it and the resulting discount. InssCalculado.MemoriaDeCalculoStr prints one block per entry.
''' </summary>
Public Class MemoriaCalculoInss

    Public Sub New(base As Decimal, aliquota As Decimal, desconto As Decimal, completa As Boolean, Optional contribuinteIndividual As Boolean = False)
        Me.Base = base
        Me.Aliquota = aliquota
        Me.Desconto = desconto
        Me.Completa = completa
        Me.ContribuinteIndividual = contribuinteIndividual
    End Sub

    Public ReadOnly Property Base As Decimal
    ''' <summary>
    ''' Percentage value, so 7.5 means 7.5%.
    ''' </summary>
    Public ReadOnly Property Aliquota As Decimal
    Public ReadOnly Property Desconto As Decimal
    ''' <summary>
    ''' True when the whole band was taken ("Completa"), False for the residual part of the last band.
    ''' </summary>
    Public ReadOnly Property Completa As Boolean
    Public ReadOnly Property ContribuinteIndividual As Boolean

End Class
End Namespace
