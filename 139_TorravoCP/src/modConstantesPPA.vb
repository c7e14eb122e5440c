''' <summary>
''' The constants the PPA/LDO screens and modPROJCORP name in their queries: the default option
''' of supCreateRecordset (0, what their siblings pass), its read-only kind, its success (True),
''' the zero year that skips the LDO checks and the empty text of an unfilled field; the kinds
''' of recordset other PPA routines name (forward-only, read-only, updatable) and a zero id.
''' </summary>
Public Module modConstantesPPA
    Public Const BD_PADRAO As Integer = 0
    Public Const OK As Boolean = True
    Public Const enuSOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbsReadOnly As TipoRecordset = TipoRecordset.dbsReadOnly
    Public Const A6_ZER_INTEGER As Integer = 0
    Public Const cteVazio As String = ""
    Public Const enmForwardOnlyReadOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const sudtForward As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const glbTipoRecordsetRead As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbTipoRecordsetUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const cteZeroValor As Integer = 0
End Module
