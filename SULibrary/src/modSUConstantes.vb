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
    ' More kinds of recordset, each as its callers' statements use it.
    Public Const adUseClient As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AS_OPEN_STATIC As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AD_STATIC_CURSOR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TP_RS_ABERTURA_SIMPLES As TipoRecordset = TipoRecordset.ABERTURA_SIMPLES
    ''' <summary>The kind numbered 2 (dbOpenDynaset).</summary>
    Public Const TIPO_RECORDSET_2 As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpROForwordID As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const ccForwardOnlyRecordset As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const dbForwardOnlyBlocked As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tpTable As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TABELA_DESABILITADA As TipoRecordset = TipoRecordset.ActionQuery
    Public Const ccExecuteSQL As TipoRecordset = TipoRecordset.ActionQuery
    ' More names of "no option".
    Public Const tpLCT As Integer = 0
    ' supCreateRecordset's failure.
    Public Const MGDAO_ERRO As Boolean = False
    ' More field types.
    Public Const tgcCharacter As enuContainerDataType = enuContainerDataType.ctnString
    ' Message box styles and answers under other names (VB6 MsgBox's numbers, which are the
    ' system's MB_ ones).
    Public Const ccQuestion As Integer = MsgBoxStyle.Question Or MsgBoxStyle.YesNo
    Public Const ccFsYes As Integer = MsgBoxResult.Yes
    Public Const MB_ICON_ERROR As Integer = MsgBoxStyle.Critical
    Public Const MB_ICONWARNING As Integer = MsgBoxStyle.Exclamation
    Public Const MB_ICONAsterisk As Integer = MsgBoxStyle.Information
    ' supVerificaErro's answers: 1 try again (the caller's Resume), 2 give up.
    Public Const ccGoNext As Integer = SULError.suBloqueio
    Public Const ccGoCancel As Integer = SULError.suErroGeral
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

''' <summary>The platforms under the names other callers give them.</summary>
Public Enum TpPlataforma
    Access = enuPlataforma.Access
    SQL_Server = enuPlataforma.SQLServer
    Oracle_ODBC = enuPlataforma.Oracle
End Enum

Public Enum Plataforma
    Access = enuPlataforma.Access
    msAccess = enuPlataforma.Access
    prAccess = enuPlataforma.Access
    SQLServer = enuPlataforma.SQLServer
    SQL_SERVER = enuPlataforma.SQLServer
    Oracle = enuPlataforma.Oracle
End Enum

''' <summary>Where the program's database is served: the web server's is SQL Server.</summary>
Public Enum ModoDispositivo
    ServidorWeb = enuPlataforma.SQLServer
End Enum

''' <summary>supVerificaErro's answers: a lock the user wants to retry (the caller's Resume runs
''' the statement again), or an error already reported (the caller gives up).</summary>
Public Enum SULError
    suBloqueio = 1
    suErroGeral = 2
End Enum

''' <summary>Options (parOpcoes) of a query under another name: none.</summary>
Public Enum tpConsulta
    tpExecute = 0
End Enum

''' <summary>The buttons and icon of the framework's message box (VB6 MsgBox's numbers).</summary>
Public Enum enuMsgBoxButtons
    supOKOnly = MsgBoxStyle.OkOnly
    supCritical = MsgBoxStyle.Critical
    supExclamation = MsgBoxStyle.Exclamation
End Enum

''' <summary>Message box styles under the names other callers give them.</summary>
Public Enum enuMsgBoxStyle
    vbCritical = MsgBoxStyle.Critical
    Exclamation = MsgBoxStyle.Exclamation
    ccExclamationCritical = modSUConstantes.ccExclamationCritical
End Enum

Public Enum enuMsgBox
    ENU_vbCritical = MsgBoxStyle.Critical
End Enum
