''' <summary>
''' The constants CP's queries and reports name: the default option of supCreateRecordset and
''' supExecutaSQL (0, what their siblings pass), the False a filter query returns, and the bold
''' mark of a printed line ("&lt;N&gt;", the format supImprimeLinha reads).
''' </summary>
Public Module modConstantesConsultas
    Public Const dbPadrao As Integer = 0
    Public Const conFALSE As Boolean = False
    Public Const NEGRITO As String = "<N>"
End Module
