''' <summary>The names the programs give to the framework's return values and to the options
''' and kinds of recordset of supCreateRecordset.</summary>
Public Module modSUConstantes
    ' Return values.
    Public Const SUPRetornoOK As Boolean = True
    Public Const FAILURE As Boolean = False
    ' Options (none).
    Public Const RS0 As Integer = 0
    Public Const SUPDAOTodosRegistros As Integer = 0
    Public Const CURSOR_PADRAO As Integer = 0
    Public Const enuEndCursor As Integer = 0
    Public Const enuDynaset As Integer = 0
    ' A quick timeout asked of a query: the queries here run with the database's QueryTimeout.
    Public Const cteTimeOutRÁPIDO As Integer = 0
    ' Kinds of recordset.
    Public Const TS1 As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const T_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpRecordSetSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpSMSSULib As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const XSQLOLEDB As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const enuAbreRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CursorPadraoTipoRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpRecordSetForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tpTipoRst_Dynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const enuOptimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const CursorAtualizavelTipoRecordset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TS4 As TipoRecordset = TipoRecordset.ActionQuery
    Public Const enuDirectSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpExecutaSULib As TipoRecordset = TipoRecordset.ActionQuery
    Public Const XACCESS As TipoRecordset = TipoRecordset.ActionQuery
    ' More names of the kinds of recordset.
    Public Const TpRsPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const adLockReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const fgTypeReadOptimistic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const adOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const rdOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const dbRsOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const dbForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    ' More names of "no option".
    Public Const dbDISPLAY53 As Integer = 0
    Public Const enuSQLAtualizacao As Integer = 0
    ' Field types (enuContainerDataType) under other names.
    Public Const dbLong As enuContainerDataType = enuContainerDataType.ctnInteger
    Public Const srIntegerType As enuContainerDataType = enuContainerDataType.ctnInteger
    Public Const srDateType As enuContainerDataType = enuContainerDataType.ctnDate
    Public Const srStringType As enuContainerDataType = enuContainerDataType.ctnString
    Public Const dbText As enuContainerDataType = enuContainerDataType.ctnString
    Public Const tgcNumeric As enuContainerDataType = enuContainerDataType.ctnCurrency
    ' Return values under other names.
    Public Const ccTrue As Boolean = True
    Public Const ccFalse As Boolean = False
    ' Message box style of the framework's error messages.
    Public Const SUPSMsgCritic As Integer = MsgBoxStyle.Critical
    Public Const ccExclamation As Integer = MsgBoxStyle.Exclamation
    Public Const ccExclamationCritical As Integer = MsgBoxStyle.Critical
End Module

Namespace Aplicacao
    ''' <summary>The origin (architecture) of the data a query reads, given as the option of the
    ''' sup* queries; the database is the one passed with it.</summary>
    Public Enum tpOrigemArquitetura
        PPA
    End Enum
End Namespace

''' <summary>The database platform of glbPlataforma.</summary>
Public Enum enuPlataforma
    Access = 1
    SQLServer = 2
    SQLServer2005 = SQLServer
    Oracle = 3
End Enum

''' <summary>The buttons and icon of the framework's message box (VB6 MsgBox's numbers).</summary>
Public Enum enuMsgBoxButtons
    supOKOnly = MsgBoxStyle.OkOnly
    supCritical = MsgBoxStyle.Critical
    supExclamation = MsgBoxStyle.Exclamation
End Enum
