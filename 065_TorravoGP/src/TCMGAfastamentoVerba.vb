''' <summary>
''' Código onde ocorre o afastamento de uma verba no período específico
''' </summary>
Public Class TCMGAfastamentoVerba
    ''' <summary>
    ''' Plain data holder with no validation on any of its values.
    ''' </summary>
    Public Property CdAfastamento As Integer

    Public Property SqIntervalo As Integer
    ''' <summary>
    ''' Tipo da repetição do Afastamento (Primário, Repetição ou Cancelamento)
    ''' </summary>
    Public Property Tipo As Integer
End Class
