''' <summary>
''' The filter of the Balanço Financeiro (Anexo 13) PDF of the MG accountability files: the unit,
''' the months, the year and whether the previous year's values are shown beside.
''' </summary>
Public Class RelAnexo13MGDto

    Public Property parUG As String
    Public Property parMesInicial As Short
    Public Property parMesFinal As Short
    Public Property parExercicio As String
    Public Property parPrefeitura As String
    Public Property parEstado As String
    Public Property parAgrupamento As enuAgrupaDespesa
    Public Property parConsideraValorAnualAnoAnterior As Boolean
    Public Property parTotalizaAnoAnterior As Boolean
    Public Property parCaminhoPdf As String
    Public Property parCaminhoExecutavel As String

End Class
