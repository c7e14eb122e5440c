''' <summary>
''' Plain property holder for exercise year, integration flag, PPA and CPC base names, ini files and
''' version number.
''' </summary>
Public Class clsSistemaCP
    Public Property AnoExercicio As Int16
    Public Property Integrado As Boolean
    Public Property NomeBasePPA As String
    Public Property NomeBaseCPC As String
    Public Property ArquivoIniPPA As String
    Public Property ArquivoIniCPC As String
    Public Property NrVersao As Int32
End Class
