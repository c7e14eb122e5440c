''' <summary>
''' One-letter codes for grid field types (A, N, D, H, F, E, B). As strings they compare
''' case-sensitively under VB's default Option Compare Binary.
''' </summary>
Public Module modEdicaoGrid
    Public Const K_DEF_CAMPO_TIPO_ALFANUMERICO As String = "A"
    Public Const K_DEF_CAMPO_TIPO_NUMERICO As String = "N"
    Public Const K_DEF_CAMPO_TIPO_DATA As String = "D"
    Public Const K_DEF_CAMPO_TIPO_HORA As String = "H"
    Public Const K_DEF_CAMPO_TIPO_FIGURA As String = "F"
    Public Const K_DEF_CAMPO_TIPO_ESPECIAL As String = "E"
    Public Const K_DEF_CAMPO_TIPO_ESPECIAL_BOOL As String = "B"
End Module
