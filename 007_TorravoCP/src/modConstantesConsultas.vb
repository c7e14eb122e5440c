''' <summary>
''' The constants CP's queries and reports name: the default option of supCreateRecordset and
''' supExecutaSQL (0, what their siblings pass), the False a filter query returns, and the bold
''' mark of a printed line ("&lt;N&gt;", the format supImprimeLinha reads) and its left alignment ("E",
''' as supMontaLinha reads it); the read-only and forward-only kinds of recordset and the
''' attention icon of a message, by the other names the reports give them.
''' </summary>
Public Module modConstantesConsultas
    Public Const dbPadrao As Integer = 0
    Public Const conFALSE As Boolean = False
    Public Const NEGRITO As String = "<N>"
    Public Const AL_ESQUERDA As String = "E"
    Public Const covTSUForwardReadOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const cTipoRSSomenteLeitura As TipoRecordset = TipoRecordset.SomenteLeitura
    Public Const TR_RECORDSET_READONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const MSG_ATENCAO As Integer = MsgBoxStyle.Exclamation
    Public Const VB_Exclamation As Integer = MsgBoxStyle.Exclamation
End Module
