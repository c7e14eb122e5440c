''' <summary>
''' The constants the PPA/LDO screens and modPROJCORP name in their queries: the default option
''' of supCreateRecordset (0, what their siblings pass), its read-only kind, its success (True),
''' the zero year that skips the LDO checks and the empty text of an unfilled field.
''' </summary>
Public Module modConstantesPPA
    Public Const BD_PADRAO As Integer = 0
    Public Const OK As Boolean = True
    Public Const enuSOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbsReadOnly As TipoRecordset = TipoRecordset.dbsReadOnly
    Public Const A6_ZER_INTEGER As Integer = 0
    Public Const cteVazio As String = ""
End Module
