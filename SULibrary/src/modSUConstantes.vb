''' <summary>The names the programs give to the framework's return values and to the options
''' and kinds of recordset of supCreateRecordset.</summary>
Public Module modSUConstantes
    ' Return values.
    Public Const SUPRetornoOK As Boolean = True
    ''' <summary>
    ''' Results are plain Booleans, not codes: SUPRetornoOK and VERDADEIRO are True, FAILURE and
    ''' FALSO are False. A result can be tested with If directly or compared with any of these
    ''' names, and the answer is the same.
    ''' </summary>
    Public Const FAILURE As Boolean = False
    Public Const VERDADEIRO As Boolean = True
    Public Const FALSO As Boolean = False
    ' Options (none).
    Public Const RS0 As Integer = 0
    ''' <summary>
    ''' Every option name in this group is 0, the value that asks for nothing extra. Because they
    ''' are equal, the called routine cannot tell which of them, or a literal 0, was passed.
    ''' </summary>
    Public Const SUPDAOTodosRegistros As Integer = 0
    Public Const CURSOR_PADRAO As Integer = 0
    Public Const enuEndCursor As Integer = 0
    Public Const enuDynaset As Integer = 0
    ' A quick timeout asked of a query: the queries here run with the database's QueryTimeout.
    Public Const cteTimeOutRÁPIDO As Integer = 0
    ' Kinds of recordset.
    Public Const TS1 As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' A Const of an enum type holds the member's value, so these names are aliases: T_SNAPSHOT =
    ''' tpSMSSULib is True. Renumbering TipoRecordset moves every alias with it, and the same holds
    ''' for every TipoRecordset-typed name in this module.
    ''' </summary>
    Public Const T_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpRecordSetSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpSMSSULib As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const XSQLOLEDB As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const enuAbreRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CursorPadraoTipoRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' tpRecordSetForwardOnly is the forward-only kind. Later forward-only names from other
    ''' libraries all collapse to this same member.
    ''' </summary>
    Public Const tpRecordSetForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    ''' <summary>
    ''' Names about updating or optimistic locking take dbOpenDynaset. tpTipoRst_Dynaset,
    ''' enuOptimistic and CursorAtualizavelTipoRecordset are one value.
    ''' </summary>
    Public Const tpTipoRst_Dynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const enuOptimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const CursorAtualizavelTipoRecordset As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' TS4, enuDirectSQL, tpExecutaSULib and XACCESS are one value, ActionQuery, the execution kind
    ''' that the comment further down names.
    ''' </summary>
    Public Const TS4 As TipoRecordset = TipoRecordset.ActionQuery
    Public Const enuDirectSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpExecutaSULib As TipoRecordset = TipoRecordset.ActionQuery
    Public Const XACCESS As TipoRecordset = TipoRecordset.ActionQuery
    ' More names of the kinds of recordset.
    Public Const TpRsPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Names borrowed from other libraries are given the TipoRecordset member their meaning
    ''' matches, whatever number they carry elsewhere. adLockReadOnly and fgTypeReadOptimistic both
    ''' become the snapshot.
    ''' </summary>
    Public Const dbSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const adLockReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const fgTypeReadOptimistic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' adOpenForwardOnly, rdOpenForwardOnly, dbRsOpenForwardOnly and dbForwardOnly are all
    ''' TipoRecordset.ForwardOnly, so adOpenForwardOnly = dbForwardOnly is True.
    ''' </summary>
    Public Const adOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const rdOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const dbRsOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const dbForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    ' More names of "no option".
    Public Const dbDISPLAY53 As Integer = 0
    Public Const enuSQLAtualizacao As Integer = 0
    ' Field types (enuContainerDataType) under other names.
    Public Const dbLong As enuContainerDataType = enuContainerDataType.ctnInteger
    ''' <summary>
    ''' Field types are enuContainerDataType members. dbLong and srIntegerType are both ctnInteger
    ''' and compare equal; dbText and srStringType are both ctnString.
    ''' </summary>
    Public Const srIntegerType As enuContainerDataType = enuContainerDataType.ctnInteger
    Public Const srDateType As enuContainerDataType = enuContainerDataType.ctnDate
    Public Const srStringType As enuContainerDataType = enuContainerDataType.ctnString
    Public Const dbText As enuContainerDataType = enuContainerDataType.ctnString
    ''' <summary>
    ''' A numeric field here is ctnCurrency. fgCTypeValue and ACE_Numeric further down are
    ''' enuContainerDataType.Numeric instead, so the two kinds of numeric name give different
    ''' container types.
    ''' </summary>
    Public Const tgcNumeric As enuContainerDataType = enuContainerDataType.ctnCurrency
    ' Return values under other names.
    Public Const ccTrue As Boolean = True
    ''' <summary>
    ''' True and False again. Compared with a Short flag such as glbVerdadeiro (-1), the Boolean
    ''' True converts to -1, so ccTrue = glbVerdadeiro holds.
    ''' </summary>
    Public Const ccFalse As Boolean = False
    ' Message box style of the framework's error messages.
    Public Const SUPSMsgCritic As Integer = MsgBoxStyle.Critical
    ''' <summary>
    ''' Integer copies of MsgBoxStyle values. SUPSMsgCritic and ccExclamationCritical are both
    ''' Critical (16), and ccExclamation is 48. ccExclamationCritical is therefore the critical icon
    ''' alone, not a sum of the two.
    ''' </summary>
    Public Const ccExclamation As Integer = MsgBoxStyle.Exclamation
    Public Const ccExclamationCritical As Integer = MsgBoxStyle.Critical
    ' More kinds of recordset, each as its callers' statements use it.
    Public Const adUseClient As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' adUseClient, AS_OPEN_STATIC and AD_STATIC_CURSOR all equal dbOpenSnapshot.
    ''' TP_RS_ABERTURA_SIMPLES is a member of its own, ABERTURA_SIMPLES.
    ''' </summary>
    Public Const AS_OPEN_STATIC As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AD_STATIC_CURSOR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TP_RS_ABERTURA_SIMPLES As TipoRecordset = TipoRecordset.ABERTURA_SIMPLES
    ''' <summary>The kind numbered 2 (dbOpenDynaset).</summary>
    Public Const TIPO_RECORDSET_2 As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' tpROForwordID, ccForwardOnlyRecordset and dbForwardOnlyBlocked are one value,
    ''' TipoRecordset.ForwardOnly.
    ''' </summary>
    Public Const tpROForwordID As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const ccForwardOnlyRecordset As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const dbForwardOnlyBlocked As TipoRecordset = TipoRecordset.ForwardOnly
    ''' <summary>
    ''' tpTable, TABELA_DESABILITADA and ccExecuteSQL all equal ActionQuery. The table-opening kind
    ''' RS_ABRIR_TABELA is a different member, used by CP_TABLE and csRSTabela further down.
    ''' </summary>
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
    ''' <summary>
    ''' Compared with what a Yes/No box returns: MsgBoxResult.Yes is 6 and No is 7. ccQuestion above
    ''' asks such a box as Question (32) Or YesNo (4), which is 36.
    ''' </summary>
    Public Const ccFsYes As Integer = MsgBoxResult.Yes
    ''' <summary>
    ''' The MB_ names give MsgBoxStyle's numbers: MB_ICON_ERROR 16, MB_ICONWARNING 48 and
    ''' MB_ICONAsterisk 64. Each can be Or-ed with a button set such as 4 for Yes/No.
    ''' </summary>
    Public Const MB_ICON_ERROR As Integer = MsgBoxStyle.Critical
    Public Const MB_ICONWARNING As Integer = MsgBoxStyle.Exclamation
    Public Const MB_ICONAsterisk As Integer = MsgBoxStyle.Information
    ' supVerificaErro's answers: 1 try again (the caller's Resume), 2 give up.
    Public Const ccGoNext As Integer = SULError.suBloqueio
    ''' <summary>
    ''' Integer copies of SULError's members. An Integer answer compares with them without
    ''' conversion, and every alias follows if SULError is renumbered.
    ''' </summary>
    Public Const ccGoCancel As Integer = SULError.suErroGeral
    ' The names other callers give recordset kinds and options, used bare (each by its name: execution,
    ' forward-only, editable, table, else read-only; options by DAO's and ADO's numbers, else none).
    Public Const _glbFORWARD As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const ABERTURA_SOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AbreForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const AbreLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' ABRIR and the other plain open or read names are the snapshot. A caller that only opens a
    ''' query for reading gets the same kind whichever of them it passes.
    ''' </summary>
    Public Const ABRIR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AbrirSoLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AbrirSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' adCmdText is a read-only kind here, while adExecute is ActionQuery. The word naming the
    ''' action, not the shared prefix, sets the member.
    ''' </summary>
    Public Const adCmdText As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const adExecute As TipoRecordset = TipoRecordset.ActionQuery
    ''' <summary>
    ''' Lock names give an editable recordset: adLockBatchOptimistic, adLockOptimistic and
    ''' adLockPessimistic all equal dbOpenDynaset. So do glbLockOptimistic, glbLockPessimistic,
    ''' tpLockOptimista and tpLockPessimista further down. adLockReadOnly above is the snapshot.
    ''' </summary>
    Public Const adLockBatchOptimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const adLockOptimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const adLockPessimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' Keyset and dynamic cursors both become dbOpenDynaset, so ADO_KEYSET, ADO_OPEN_DYNAMIC and
    ''' adoOpenDynamic are one value.
    ''' </summary>
    Public Const ADO_KEYSET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const ADO_OPEN_DYNAMIC As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const adoOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const ADOOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const ADOPADRAO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const adOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const adOpenKeyset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const adOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AF_OPENDYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const AF_OPENSNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ATUALIZACAO As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const basSOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Names with Append take dbOpenDynaset here and below: cdCdeclRecordsetAppendOnly,
    ''' dbAppendChunk, dbAppendOnly, snpAppend, TIPO_RECORDSET_APPEND, WRITE_APPEND and
    ''' CapacidadesRecordset.snpwAppendOnly are all this one value.
    ''' </summary>
    Public Const cdCdeclRecordsetAppendOnly As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const cdCdeclRecordsetSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CExecSql As TipoRecordset = TipoRecordset.ActionQuery
    Public Const CForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const clmNPFFL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const clsOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const clssnArquivo As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const coFORCE_READ_ONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' The FORCE pair is split by the words after it: coFORCE_READ_ONLY is the snapshot and
    ''' coFORCE_READ_WRITE the dynaset. Swapping them swaps the two kinds.
    ''' </summary>
    Public Const coFORCE_READ_WRITE As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const conPET_EMPRESA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const conSQL_Execute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const CP_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Table names use their own member, RS_ABRIR_TABELA. CP_TABLE, csRSTabela,
    ''' dbRecordsetTypeTable, dbrOpenTable, RDOTableDirect, snpTable, TTableDirect and
    ''' TABELA_COMANDO, TABELA_DADOS, TABELA_TEMPORARIA and TABELA_TIPO all share it.
    ''' </summary>
    Public Const CP_TABLE As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const CP_UPDATE As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const CRCriaNovoRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CRCriaSegundoRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const crDontDisplayMessages As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CRLEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CRPADRAO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CS_Dynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const CS_Snapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const csoForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const csoTipoOpenRecordsetPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const csRSTabela As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const cteOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const cTipoClienteServidorSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DADOS_INSERIR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DADOS_SELECIONAR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' When a name mixes a kind with a read-only word, the kind is kept.
    ''' DAO_OPEN_DYNASET_READ_ONLY_SEQUENTIAL, DB_DYNASET_READONLY, dbsOpenDynasetReadOnly and
    ''' plOpenDynasetReadOnly are all dbOpenDynaset.
    ''' </summary>
    Public Const DAO_OPEN_DYNASET_READ_ONLY_SEQUENTIAL As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const DaoUseCursor As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DAREADONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_DYNASET_READONLY As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const DB_EXECDIRECT As TipoRecordset = TipoRecordset.ActionQuery
    ''' <summary>
    ''' Names that name no kind, such as DB_FAIL_ON_ERROR, DB_INCONSISTENT and DB_USE_DDL, are the
    ''' snapshot, as the comment above this list describes for the read-only default.
    ''' </summary>
    Public Const DB_FAIL_ON_ERROR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_INCONSISTENT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_OPEN_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const DB_OPEN_RS As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_OPEN_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_SQL_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const DB_SQL_RECORDSET_FORWARD_ONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const DB_USE_CLIENTSIDE_CURSOR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_USE_DDL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DB_USE_LIMITED_TRANSACTION As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbAppendChunk As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbAppendOnly As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbConsistent As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbdOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const DBE_ABRIR_UNICO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' DBE_EXECUTAR, dbExecDirect, dbExecute and DBInsert are ActionQuery, one value with the
    ''' execution names above.
    ''' </summary>
    Public Const DBE_EXECUTAR As TipoRecordset = TipoRecordset.ActionQuery
    Public Const dbExecDirect As TipoRecordset = TipoRecordset.ActionQuery
    Public Const dbExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const DBInsert As TipoRecordset = TipoRecordset.ActionQuery
    Public Const dboOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dboOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DBOPEN_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbOpenOdbcSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbOpenTypeForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const DBOUSEDINTERNAL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DBRECORDSET_READONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DBRECORDSET_UPDATE As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbRecordsetTypeSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbRecordsetTypeTable As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const dbrOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbrOpenTable As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const dbRsOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbsOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbsOpenDynasetReadOnly As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dbsOpenSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbSQLExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const dbSQLSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbtbReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbtbSQLPassThrough As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DBTYPE_EXECUTE As TipoRecordset = TipoRecordset.ActionQuery
    Public Const DBTYPE_FIND As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbUseJet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dbUseODBCCursor As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Deletável and Estático are legal VB identifiers with accented letters. Callers must write
    ''' them with the same letters, and both are the snapshot.
    ''' </summary>
    Public Const Deletável As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const demAbertoSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Dinamico As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const djwTipoSOMENTE_LEITURA_E_CONCOMITANTE As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const dkOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DOADORECORDSET As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DOFORWARDONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const dsOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dsOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const DUPLICADO_DINAMICO As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const DUPLICADO_ESTATICO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const EDICAO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const eExecutar As TipoRecordset = TipoRecordset.ActionQuery
    Public Const eModoAbertura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const eModoAcessoDireto As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const enmReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ENUM_EXECUTESQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const ENUM_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Delete names are split: enumSnapTypeDelete and nsDelete are ActionQuery, while EXCLUI_TABELA
    ''' below is the table kind.
    ''' </summary>
    Public Const enumSnapTypeDelete As TipoRecordset = TipoRecordset.ActionQuery
    Public Const enumSnapTypeDynaSet As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const enuReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const enuSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const eReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const eSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ESSSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Estático As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const eTRowset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const eTypeDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const EXCLUI_TABELA As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const EXECUTAR As TipoRecordset = TipoRecordset.ActionQuery
    Public Const ExecuteERS As TipoRecordset = TipoRecordset.ActionQuery
    Public Const fgTypeUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' Firehose_ApenasLeitura, Forward_Only and the later snpFireHose are all ForwardOnly.
    ''' </summary>
    Public Const Firehose_ApenasLeitura As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const Forward_Only As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const gcRecordsetSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const gcRecordsetUpdatable As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const giSelectSQL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbConstTipoRecordset_Padrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbConstTipoRecordset_SomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbDatabaseLeTipoNovo As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbDatabaseLeTipoSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbdmExecuteDirect As TipoRecordset = TipoRecordset.ActionQuery
    Public Const glbdmOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const glbLockOptimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const glbLockPessimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const glbOptTypeForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const glbRsDbTypeExec As TipoRecordset = TipoRecordset.ActionQuery
    Public Const glbRsTypeSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' glbSnapshot_Exec is ActionQuery while glbSnapshot_Read, next, is the snapshot. The word
    ''' after the underscore decides.
    ''' </summary>
    Public Const glbSnapshot_Exec As TipoRecordset = TipoRecordset.ActionQuery
    Public Const glbSnapshot_Read As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbSQLForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const glbTipoForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const glbTipoSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const gpDefault As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' INSERT_TABELA is ActionQuery, not the table kind, although the TABELA_ names below are
    ''' RS_ABRIR_TABELA. supInsert and TP_INSERT further down are ActionQuery too.
    ''' </summary>
    Public Const INSERT_TABELA As TipoRecordset = TipoRecordset.ActionQuery
    Public Const kSDBOpen As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const kSDBReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ksTipoDataBaseSql As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ktpDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const ktpForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const lgConstADOUseClientBatchCursor As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const lgConstADOUseServerCursor As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const lngRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const lngSnapShotRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' LOCKADV, LockEdit, LOCKREADWRITE and MODEUPDATE all give dbOpenDynaset, the editable kind.
    ''' </summary>
    Public Const LOCKADV As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const LockEdit As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const LOCKREADWRITE As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const MODEUPDATE As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const MODO_ABRIR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' The MODO_ pair splits by its last word: MODO_ABRIR is the snapshot and MODO_EXECUTAR is
    ''' ActionQuery. myExecute and myUpDate likewise split into ActionQuery and the dynaset.
    ''' </summary>
    Public Const MODO_EXECUTAR As TipoRecordset = TipoRecordset.ActionQuery
    Public Const myExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const myUpDate As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const netOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const NO_PROMPT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const nsAdd As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' nsAdd is the snapshot while nsDelete is ActionQuery, so the two ns names are different
    ''' kinds.
    ''' </summary>
    Public Const nsDelete As TipoRecordset = TipoRecordset.ActionQuery
    Public Const Opcao2 As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const OPEN_FORWARD_ONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const OPENDYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const OpenRecordsetDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const OpenRecordsetSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const OpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const opOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const opSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const optRecordsetSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const optSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const PadraoLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const plaConsulta As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const plaLista As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const plOpenDynasetReadOnly As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const prdTypeSnapshotAddErrIfExist As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' prdTypeSnapshotReadWrite is the dynaset although its name contains Snapshot. The ReadWrite
    ''' part decides, as with coFORCE_READ_WRITE.
    ''' </summary>
    Public Const prdTypeSnapshotReadWrite As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const prpTypeForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const prpTypeSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ptOutroSQL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const quComandoSQL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const quRecordsetRO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RC_EXCLUSIVO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RC_INTERATIVO As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const rdoExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const rdoOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const rdOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const rdOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const rdOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const rdOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RDOReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' RDOTableDirect is the table kind. The rd and rdo names follow their Open word: rdOpenDynamic
    ''' and rdOpenDynaset are the dynaset; rdOpenSnapshot, rdOpenStatic, rdoOpenSnapshot and
    ''' RDOReadOnly are the snapshot.
    ''' </summary>
    Public Const RDOTableDirect As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const READ_ONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const READ_WRITE_RECORDSET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const REC_CONSULTA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const REC_INCLUI As TipoRecordset = TipoRecordset.ActionQuery
    Public Const RecordSet_Forward_Only As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const RECORDSET_TYPE_FORWARD_ONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const RECORDSET_TYPE_PESSIMISTIC As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const RECORDSET_TYPE_READ_ONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RECORDSET_TYPE_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RecordSetTypeDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const RecordSetTypeOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const REdeDIRETO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const REPONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ROWRITE As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' RS_FORWARD_CURSOR_EXEC is ActionQuery and RS_FORWARD_CURSOR_READ_ONLY is ForwardOnly. The
    ''' last word, not the shared FORWARD_CURSOR part, sets the kind.
    ''' </summary>
    Public Const RS_FORWARD_CURSOR_EXEC As TipoRecordset = TipoRecordset.ActionQuery
    Public Const RS_FORWARD_CURSOR_READ_ONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const RS_FORWARD_ONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const RS_OPENTYPE_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const RS_OPENTYPE_STATIC As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RS_Sql_ClienteServidor As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RS_Update_SQL As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const rsActionQuery As TipoRecordset = TipoRecordset.ActionQuery
    Public Const rsBDAberto As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const rsForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const rsOPEN As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const rsOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const rsOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const rsOpenFullDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const rsOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const rsSNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const scDBExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const ScdmrsSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SCO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const scSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const sdbOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Seguranca As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' SEM_RETORNO joins the execution names as ActionQuery. SNAPSHOT, next, is dbOpenSnapshot.
    ''' </summary>
    Public Const SEM_RETORNO As TipoRecordset = TipoRecordset.ActionQuery
    Public Const SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SnapshotERS As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snapTYPE_CHANGEABLE_CURSOR As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snapTYPE_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snfPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snoForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const snOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpAbreConsulta As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpAppend As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snpConectar As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpdbOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snpDefault As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SnpDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snpExecutar As TipoRecordset = TipoRecordset.ActionQuery
    Public Const snpExecute As TipoRecordset = TipoRecordset.ActionQuery
    ''' <summary>
    ''' snpFireHose is ForwardOnly while snpFixoDBA and snpFixoFO are the snapshot. The snp names
    ''' between them cover all five members used here (snapshot, dynaset, ActionQuery, ForwardOnly
    ''' and RS_ABRIR_TABELA), so the prefix says nothing about the value.
    ''' </summary>
    Public Const snpFireHose As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const snpFixoDBA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpFixoFO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const snpOPENDYNAMIC As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snpOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const snpReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpRecordsetUpdatable As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snpSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SnpSomenteConsulta As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpSQLDireto As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpSQLExec As TipoRecordset = TipoRecordset.ActionQuery
    ''' <summary>
    ''' snpTable is the table kind, and snpTbSQLServerUpdatable is the dynaset.
    ''' </summary>
    Public Const snpTable As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const snpTbSQLServerUpdatable As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snrADForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const snTypeExecuteSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const snTypeOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SO_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SQL_READONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SQL_ROWSET As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SQLdmRecordsetForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const SQLrsOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const srExecuteSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const srOpenDynaSet As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const ssLockOptimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const ssqlLerLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ssqlLerLeituraEscrita As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const STANDART_RECORDSET As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Static_KeySet As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const StatusOFF As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const stLockOptFast As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const stpServidor As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const stpUsuario As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SU_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SU_LIST As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SU_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' SUCorTabelaTEMP and supCreateTemporaryTable are the table kind, like TABELA_TEMPORARIA
    ''' below.
    ''' </summary>
    Public Const SUCorTabelaTEMP As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const SUCursorDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SUCursorSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUDAO_TIPO_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SUDAO_TIPO_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUDBDYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SUDBSNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const sulRecordSetTipoDao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supAllowUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' supConstConnOptimisticInsert is ActionQuery, with Insert deciding over Optimistic.
    ''' supConstConnReadOnlyOptimistic is the dynaset.
    ''' </summary>
    Public Const supConstConnOptimisticInsert As TipoRecordset = TipoRecordset.ActionQuery
    Public Const supConstConnReadOnlyOptimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supCreateOpenRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supCreateTemporaryTable As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const supCursorForwardRO As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const supDenyWrite As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supDialogOpenDynasnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supDTadd As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supEscrita As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const supExecutePermissionSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const supForward As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const supForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    ''' <summary>
    ''' Among the sup names, supExecute, supExecutePermissionSQL and supInsert are ActionQuery,
    ''' while supReadPermissionSQL is the snapshot. The permission pair differs only in kind.
    ''' </summary>
    Public Const supInsert As TipoRecordset = TipoRecordset.ActionQuery
    Public Const supKeySet As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supNone As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supNothing As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supOpenDatabase As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supOpenSQLForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const supOpenStaticReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supOpenTypeForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const supPessimistic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supReadPermissionSQL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supRecOpenNavegacao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supRecordsetReadOnlyForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const supRecordsetReadOnlyStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' supSQLEmpty, supNone and supNothing are all the snapshot, a real kind like the others, not a
    ''' separate "nothing" value.
    ''' </summary>
    Public Const supSQLEmpty As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supSQLSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supTipoDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const supTIPORECORDSET_ROZ_SQLSERVER As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supTIPORECORDSET_SNP As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supTipoRecordsetSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supTipoSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supTipoTabelaStatica As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supTpSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUReadWrite As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const suSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUTipoSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUTipoSnapShotGrava As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Sybase As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TABELA_COMANDO As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const TABELA_DADOS As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const TABELA_TEMPORARIA As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const TABELA_TIPO As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const TabelaAcao As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    ''' <summary>
    ''' TabelaDinaset is the dynaset, not the table kind, so Tabela in a name does not by itself
    ''' choose RS_ABRIR_TABELA.
    ''' </summary>
    Public Const TabelaDinaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TABLE_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tbExecuteSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tbOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tbPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tbsExecuteSql As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tbsSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tdaDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tdaSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tdbOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tdbOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tdOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const TIPO_CURSOR_ESTATICO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TIPO_RECORDSET_APPEND As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TIPO_RECORDSET_ESCROLAVEL_SOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_EXECUTA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_EXECUTA_COMANDO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_FORWARD_ONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const TIPO_RECORDSET_PAGINACAO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_READ_ONLY As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_SOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_SQL_SERVER As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_STATIC As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Tipo_RecorsetFORWARD As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const TIPO_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoExecucaoEnum As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TipoExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TipoInconsistente As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoOutros As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPOREC_SO_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPORECORDSET_ADODB_EXECUTACOMANDO As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TIPORECORDSET_ADODB_SOMENTELEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordset_Execute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TipoRecordset_Forward As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const TipoRecordsetABERTO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetAtualiza As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TipoRecordsetAtualizacao As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' TipoRecordsetExclusao is ActionQuery while TipoRecordsetAtualiza and
    ''' TipoRecordsetAtualizacao are the dynaset. A delete and an update therefore take different
    ''' names.
    ''' </summary>
    Public Const TipoRecordsetExclusao As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TipoRecordsetForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const TipoRecordsetLeituraEscrita As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TipoRecordsetPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetPesquisa As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetROR As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetSnapShotReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetSQLUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TipoRegObjeto As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRegSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoSnapShotEnum As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoTransacao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tnpRecordsetTypeExecSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tnpRecordsetTypeSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TOPEN_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TOPEN_DYNASNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Torravo_Recordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TP_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TP_INSERT As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TP_NAO_UPDATABLE As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TP_OPENSTATIC As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TP_POSTGRES As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TP_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TP_SQL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpAdOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpATUALIZACAO As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpbTipoRecordsetLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpbTipoRecordsetUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TpDbOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TpDbOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpDBOpenSQLExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TpDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' tpExec, tpExecDirect, tpExecSQL, TpExecuta, tpExecutaDireta and tpExecute are one value,
    ''' ActionQuery.
    ''' </summary>
    Public Const tpExec As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpExecDirect As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpExecSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TpExecuta As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpExecutaDireta As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpExecute As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpExecuteSQL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpFowardReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpFOWD_RO As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tpLeituraEscrita As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpLockOptimista As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpLockPessimista As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpNaoRetorna As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpObjetoRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpOpenForwadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpOpenSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Tposupadodireto As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TposupDireto As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpPadraoSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpParcial_Dinamico As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpRecordsetFastForward As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tpRecordsetForwardReadOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tpRecordsetSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TpRs_Snapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TpRSCommand As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TpRSOpenStaticReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpSNP_FORWARDONLY As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tpSnpNaoRetorna As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpSnpPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpSomenteEscrita As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpSQL_2 As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpSQL_4_DROP_Table As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const tpsqlDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tpSqlExec As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpSqlReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpTabelaExterna As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const Traduz As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const trExecuta As TipoRecordset = TipoRecordset.ActionQuery
    Public Const trSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const trwForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const ts_dbUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const ts_ForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tsLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tsOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const tsOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TSQLExecute As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TSQLRole As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TSQuery As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TSSDB_EXECUTE As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TSSDB_OPEN_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TSSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TSUOpenDynaSet As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TSUOpenForwardEST As TipoRecordset = TipoRecordset.ForwardOnly
    ''' <summary>
    ''' TTableDirect is the table kind and TypeExecuteSQL is ActionQuery. TypeOpenRecordset and
    ''' tyRecOpenStatic are the snapshot.
    ''' </summary>
    Public Const TTableDirect As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA
    Public Const TypeExecuteSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TypeOpenRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tyRecOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const UPDATE_TABELA As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const UpdateTable As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const UtlCursorSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbBaseTipoRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbExecDirect As TipoRecordset = TipoRecordset.ActionQuery
    Public Const vbOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const vbOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const vbOpenStatic As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbpTipoRecordsetEnumerador As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbRepTipoRecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbRSCrUpdatable As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const vbrsLock As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const vbRSSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbSPOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const vbSQLRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbTipoAddNew As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbTipoSNAP As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbTipoSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbTipoSnapShotSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbUseClientBatchCursor As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const vbUseODBC As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const VISUALIZACAO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' WRITE_APPEND and xDB_PESSIMISTIC_LOCK_VALUE_MULTI_PAGE are the dynaset, following the append
    ''' and lock names above. xTIPO_RECORDSET is the snapshot.
    ''' </summary>
    Public Const WRITE_APPEND As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const xDB_PESSIMISTIC_LOCK_VALUE_MULTI_PAGE As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const XORDodonto_Recordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const XORDodonto_Recordset_Somente_Leitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const xTIPO_RECORDSET As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Of the Integer options from ADDPRIMARYKEY to wpeNenhuma, only three are non-zero:
    ''' adExecuteNoRecords and dbFAILONERROR at 128, and coExecuteDirect at 2048. Every other one is
    ''' 0 and asks for nothing.
    ''' </summary>
    Public Const ADDPRIMARYKEY As Integer = 0
    Public Const adExecuteNoRecords As Integer = 128
    Public Const bancoPadrao As Integer = 0
    Public Const Bloquear As Integer = 0
    Public Const CF_TEXTO As Integer = 0
    Public Const coExecuteDirect As Integer = 2048
    Public Const coSnapShot As Integer = 0
    Public Const CRIA_DBEXECUTE As Integer = 0
    Public Const cSNP As Integer = 0
    Public Const csoDB As Integer = 0
    Public Const csoNenhum As Integer = 0
    Public Const DB_CONSISTENCY As Integer = 0
    Public Const DB_READONLY As Integer = 0
    Public Const DB_SQL_EXECUTE As Integer = 0
    Public Const DB_SQL_SNAPSHOT As Integer = 0
    Public Const dbFAILONERROR As Integer = 128
    Public Const dbFlat As Integer = 0
    Public Const dbQSelect As Integer = 0
    Public Const dbVazio As Integer = 0
    Public Const enuOpenStatic As Integer = 0
    Public Const eSnapShot As Integer = 0
    Public Const eTrue As Integer = 0
    Public Const FALSE0 As Integer = 0
    Public Const glbDaoAbreNormal As Integer = 0
    Public Const glbNenhum As Integer = 0
    Public Const glbTypeCreateRecordSet_Forward As Integer = 0
    Public Const glbTypeCreateRecordSet_ReadWrite As Integer = 0
    Public Const neDaoReadOnly As Integer = 0
    Public Const NUMERICO As Integer = 0
    Public Const optForwardOnlyReadOn As Integer = 0
    Public Const prpRecordsAffectedFalse As Integer = 0
    Public Const RetornoDireto As Integer = 0
    Public Const RetornoPadrao As Integer = 0
    Public Const RO As Integer = 0
    Public Const RS_Sql_Padrao As Integer = 0
    Public Const RSOpenDynamic As Integer = 0
    Public Const smpNone As Integer = 0
    Public Const snpFirstRecord As Integer = 0
    Public Const snpForward As Integer = 0
    Public Const snpSQLDIRECT As Integer = 0
    Public Const snpTransaction As Integer = 0
    Public Const snsNone As Integer = 0
    Public Const snSole As Integer = 0
    Public Const spOpenExclusive As Integer = 0
    Public Const spOpenSnapshot As Integer = 0
    Public Const SQL_DB2 As Integer = 0
    Public Const SQL_SNAPSHOT As Integer = 0
    Public Const supDesconectado As Integer = 0
    Public Const TABELA_DIRETA As Integer = 0
    Public Const tpExecDireta As Integer = 0
    Public Const tpExecutaDireto As Integer = 0
    Public Const tpForward As Integer = 0
    Public Const tpNenhum As Integer = 0
    Public Const TStatic As Integer = 0
    Public Const vbUseDefaultCursorType As Integer = 0
    Public Const wpeNenhuma As Integer = 0
    ' More names GP gives (gp-065-01): kinds of recordset by what they say.
    Public Const RSSQL As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' VB identifiers ignore case, so a name added to this module must differ from every existing
    ''' one by more than case; a new tpforwardonly would clash with tpForwardOnly here. Enum members
    ''' are scoped by their enum, so the same member name in two enums is fine.
    ''' </summary>
    Public Const SomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Leitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CTDAOOpenSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const enuUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const CTDAOOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const optExecuteSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const snpExec As TipoRecordset = TipoRecordset.ActionQuery
    ' Options: none.
    Public Const Normal As Integer = 0
    ''' <summary>
    ''' SelecionarStatement, MODULA_COMUM, mrcConsulta and CTDataBaseEmpresa are 0 like Normal, so
    ''' they add no option when passed.
    ''' </summary>
    Public Const SelecionarStatement As Integer = 0
    Public Const MODULA_COMUM As Integer = 0
    Public Const mrcConsulta As Integer = 0
    Public Const CTDataBaseEmpresa As Integer = 0
    ' supCreateRecordset's (and the like) success and failure.
    Public Const SQL_SUCCESS As Boolean = True
    ''' <summary>
    ''' Names from SQL_SUCCESS to ERRO_SUCESSO are True, and those from SQLrcError to RETORNO_ERRO
    ''' are False. Being Boolean, a test such as result = SU_OK is the same as testing result
    ''' itself.
    ''' </summary>
    Public Const SS_SUCCESS As Boolean = True
    Public Const SQLrcNoError As Boolean = True
    Public Const RETORNO_SUCESSO As Boolean = True
    Public Const SU_OK As Boolean = True
    Public Const SUCESSO As Boolean = True
    Public Const RC_SUCESSO As Boolean = True
    Public Const CF_OK As Boolean = True
    Public Const CF_SIM As Boolean = True
    Public Const vbRetOK As Boolean = True
    Public Const WR_NoError As Boolean = True
    Public Const DAOERROR_NOERROR As Boolean = True
    Public Const ERRO_SUCESSO As Boolean = True
    Public Const SQLrcError As Boolean = False
    Public Const vbRetErro As Boolean = False
    Public Const CF_ERRO As Boolean = False
    Public Const SU_ERRO_GERAL As Boolean = False
    Public Const RETORNO_ERRO As Boolean = False
    ' supVerificaErro's answers: retry the statement, or give up.
    Public Const INDICADOR_RESUME As Integer = SULError.suBloqueio
    ''' <summary>
    ''' INDICADOR_RESUME and INDICADOR_CANCELAR are Integer copies of SULError's 1 and 2. Being
    ''' constants, they can serve as Case labels when a caller selects on the answer.
    ''' </summary>
    Public Const INDICADOR_CANCELAR As Integer = SULError.suErroGeral
    ' Message box styles (VB6 MsgBox's numbers).
    Public Const MB_EXCLAMATION As Integer = MsgBoxStyle.Exclamation
    ''' <summary>
    ''' MB_ICONINFORMATION is 64, MB_ICONQUESTION 32, MB_YESNO 4 and MB_DEFBUTTON1 0. Or-ing in
    ''' MB_DEFBUTTON1 therefore changes nothing: MB_YESNO Or MB_ICONQUESTION Or MB_DEFBUTTON1 is 4 +
    ''' 32 + 0 = 36, the same as ccQuestion.
    ''' </summary>
    Public Const MB_ICONINFORMATION As Integer = MsgBoxStyle.Information
    Public Const MB_ICONQUESTION As Integer = MsgBoxStyle.Question
    Public Const MB_DEFBUTTON1 As Integer = MsgBoxStyle.DefaultButton1
    Public Const MB_YESNO As Integer = MsgBoxStyle.YesNo
    ' Container field types passed bare.
    Public Const tnpString200 As enuContainerDataType = enuContainerDataType.ctnString
    ''' <summary>
    ''' tnpString200 keeps only the type, ctnString, and carries no length. tnpObject is ctnObject.
    ''' </summary>
    Public Const tnpObject As enuContainerDataType = enuContainerDataType.ctnObject
    ' The SU mask's data type, alignment and scroll bars passed bare.
    Public Const SUDATA_NUMERIC_INTEGER As SUControls.SUMaskDataType = SUControls.SUMaskDataType.uscNumeric
    ''' <summary>
    ''' Both numeric mask names are uscNumeric, so the mask type does not tell integers from
    ''' decimals. SUALIGN_LEFT_JUSTIFY and SUSCROLL_NONE are the mask's Left and None.
    ''' </summary>
    Public Const SUDATA_NUMERIC_FLOAT As SUControls.SUMaskDataType = SUControls.SUMaskDataType.uscNumeric
    Public Const SUALIGN_LEFT_JUSTIFY As SUControls.SUMaskAlignment = SUControls.SUMaskAlignment.Left
    Public Const SUSCROLL_NONE As SUControls.SUMaskScrollbars = SUControls.SUMaskScrollbars.None
    ' Names GP's start, main window and small parts give (gp-064-02/-04) and LC's (lc-b, lc-c).
    Public Const Cliente As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Cliente and ADORecordset are the snapshot; supConERRO_NAOEXISTE is 0.
    ''' </summary>
    Public Const ADORecordset As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supConERRO_NAOEXISTE As Integer = 0
    ''' <summary>
    ''' PLT_SBD is enuPlataforma.SQLServer, 2. It is stored as an Integer, so it compares with an
    ''' Integer platform value without conversion.
    ''' </summary>
    Public Const PLT_SBD As Integer = enuPlataforma.SQLServer
    Public Const sdtInteger As enuContainerDataType = enuContainerDataType.ctnInteger
    Public Const sdtString As enuContainerDataType = enuContainerDataType.ctnString
    ' supVerificaErro's answers: retry (1), give up (2); 3 (skip) it never gives.
    Public Const CTN_RESUME As Integer = SULError.suBloqueio
    ''' <summary>
    ''' CTN_RESUME and CTN_EXIT are SULError's 1 and 2. CTN_PULAR, RESUME_NEXT, atExit,
    ''' ERROR_RESUME_NEXT, daAbortaSub, ResultError.Ignore and TrataErro.Termina are all 3, a number
    ''' SULError has no member for.
    ''' </summary>
    Public Const CTN_EXIT As Integer = SULError.suErroGeral
    Public Const CTN_PULAR As Integer = 3
    Public Const enuErrResume As Integer = SULError.suBloqueio
    Public Const enuErrCancel As Integer = SULError.suErroGeral
    Public Const CTN_ZERO As Integer = 0
    ' DAO's errors of a save: a duplicate key, the row deleted, the row changed or deleted by another user.
    Public Const CTN_ERR_DUPLICATE As Integer = 3022
    ''' <summary>
    ''' Plain Integers, so they compare with Err.Number after a failed save without conversion.
    ''' </summary>
    Public Const CTN_ERR_DELETED_RECORD As Integer = 3167
    Public Const CTN_ERR_DELETED_OTHER_USER As Integer = 3197
    ' Kinds CP names: read-only rows (the smallest recordset) and the snapshot.
    Public Const supMenorRS As TipoRecordset = TipoRecordset.ForwardOnly
    ''' <summary>
    ''' supMenorRS is ForwardOnly. The other two are the snapshot, so supTIPORECORDSETLEITURA and
    ''' SupRecordsetTypeSnaphot are one value.
    ''' </summary>
    Public Const supTIPORECORDSETLEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SupRecordsetTypeSnaphot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ' Names GP's parts 080-089 give (gp-b-01/-02): options, kinds, results, platforms, supVerificaErro's
    ' answers, message styles and answers, the grid's keys (supTGKeyDown's answers), grid column kinds.
    Public Const ModoCriacaoPadrao As Integer = 0
    ''' <summary>
    ''' ModoCriacaoPadrao and ModoCriacaoForcado are both 0, so the two creation modes cannot be
    ''' told apart by value; the same holds for dbUseClientBatchCursor.
    ''' </summary>
    Public Const ModoCriacaoForcado As Integer = 0
    Public Const dbUseClientBatchCursor As Integer = 0
    Public Const REdeDINAMICO As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snpNothing As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' sucOK and NO_ERROR are True and SU_ERRO is False, the same Boolean results as above.
    ''' </summary>
    Public Const sucOK As Boolean = True
    Public Const SU_ERRO As Boolean = False
    Public Const NO_ERROR As Boolean = True
    ''' <summary>
    ''' ModoEnginePadrao, epODBC and supODBCSQL are all 2, enuPlataforma.SQLServer.
    ''' </summary>
    Public Const ModoEnginePadrao As Integer = enuPlataforma.SQLServer
    Public Const epODBC As Integer = enuPlataforma.SQLServer
    Public Const supODBCSQL As Integer = enuPlataforma.SQLServer
    Public Const ERROR_RESUME As Integer = SULError.suBloqueio
    Public Const ERROR_EXIT_SUB As Integer = SULError.suErroGeral
    ''' <summary>Go on after the statement: supVerificaErro never gives it.</summary>
    Public Const ERROR_RESUME_NEXT As Integer = 3
    Public Const MB_ICONERROR As Integer = MsgBoxStyle.Critical
    Public Const MB_ICONSTOP As Integer = MsgBoxStyle.Critical
    Public Const MB_IDNO As Integer = MsgBoxResult.No
    ''' <summary>
    ''' SU_CONTROL_INS, SU_CONTROL_DEL and SU_CONTROL_ENTER are 1000, 1100 and 1200. The same
    ''' numbers appear as cwIncluiNovaLinha, cwExcluiLinha and cwChamaTabela; as SUGridAddRow,
    ''' SUGridDeleteRow and SUGridResultDoubleClick; as enuAcaoEditGrid's supTGIncluiLinha,
    ''' supTGExcluiLinha and supTGButtonClick; and as toSUACTIONENUM's 1000 to 1200. A value from
    ''' supTGKeyDown matches any of these sets, so renumbering one set alone breaks comparisons made
    ''' with the others.
    ''' </summary>
    Public Const SU_CONTROL_INS As Integer = 1000
    Public Const SU_CONTROL_DEL As Integer = 1100
    Public Const SU_CONTROL_ENTER As Integer = 1200
    ''' <summary>Up and down arrows: supTGKeyDown leaves them to the grid (it answers 0 for them).</summary>
    Public Const SU_KEY_UP As Integer = -1
    ''' <summary>
    ''' Negative, so neither can equal an action code from 800 to 1200 or a key code such as
    ''' VK_UP_A_ROW, 38.
    ''' </summary>
    Public Const SU_KEY_DOWN As Integer = -2
    ''' <summary>
    ''' enuGridInteiro and enuGridNumero are both enuGridColumnType.Number, so integer and decimal
    ''' columns get the same column type.
    ''' </summary>
    Public Const enuGridInteiro As enuGridColumnType = enuGridColumnType.Number
    Public Const enuGridNumero As enuGridColumnType = enuGridColumnType.Number
    Public Const enuGridData As enuGridColumnType = enuGridColumnType.Date
    Public Const enuGridTexto As enuGridColumnType = enuGridColumnType.Text
    Public Const enuGESTAOPESSOAGrande As enuImagemProgresso = enuImagemProgresso.Progresso
    ' LC's (lc-c-03): the Access platform and container types for its SQL values.
    Public Const plAccess As Integer = enuPlataforma.Access
    ''' <summary>
    ''' fgCTypeValue and ACE_Numeric are enuContainerDataType.Numeric, a different member from the
    ''' ctnCurrency of tgcNumeric above. enuTipoCampoSQL_Inteiro and enuTipoCampoSQL_Texto are
    ''' ctnInteger and ctnString.
    ''' </summary>
    Public Const fgCTypeValue As enuContainerDataType = enuContainerDataType.Numeric
    Public Const ACE_Numeric As enuContainerDataType = enuContainerDataType.Numeric
    Public Const enuTipoCampoSQL_Inteiro As enuContainerDataType = enuContainerDataType.ctnInteger
    Public Const enuTipoCampoSQL_Texto As enuContainerDataType = enuContainerDataType.ctnString
    ' CP's names (cp-core2-01): options (none), kinds of recordset.
    Public Const dbRSVisualizar As Integer = 0
    Public Const tpPadrao As Integer = 0
    Public Const tpNoData As Integer = 0
    Public Const tpParamODBC As Integer = 0
    Public Const TIPO_ODBC As Integer = 0
    ''' <summary>
    ''' tpRead is the snapshot and AbrirRegistros is the dynaset.
    ''' </summary>
    Public Const tpRead As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AbrirRegistros As TipoRecordset = TipoRecordset.dbOpenDynaset
    ' GP parts 068-126's names (gp-07x-01, gp-09x-01, gp-10x-01, gp-11x-01, gp-064-07): options (none), except
    ' 128 (no message on an error, DAO's dbFailOnError).
    Public Const cmNomeDeTabela As Integer = 0
    Public Const cmODBCNoPrompt As Integer = 0
    Public Const giViewSQL As Integer = 0
    Public Const giNone As Integer = 0
    Public Const DADOS_EXECSQL As Integer = 0
    ''' <summary>
    ''' The only non-zero value in this group. It equals dbFAILONERROR, adExecuteNoRecords,
    ''' DataBaseAccess.dbFailOnError, DaoFlags.dbFailOnError and enuTratarErro.enuSemTratamento, so
    ''' any of those names passes the same option.
    ''' </summary>
    Public Const DADOS_NAOEXIBE_MSG_ERRO As Integer = 128
    Public Const CONSULTASQL_READONLY As Integer = 0
    Public Const SQL_USARONLYFORWARD As Integer = 0
    Public Const RDO_FORWARD_ONLY As Integer = 0
    Public Const djwOLEDB_Rápido As Integer = 0
    Public Const tpConsultaPadrao As Integer = 0
    Public Const snpRecordsetZERO As Integer = 0
    ' Kinds of recordset.
    Public Const tyRecOpenDynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>
    ''' tyRecOpenForwardOnly, SQL_OPEN_FORWARD and sndOpenForwardOnly are ForwardOnly;
    ''' tyRecOpenDynamic, RECORDSET_TYPE_DYNASET and rdOpenKeyset are the dynaset. Every other name
    ''' in this group is the snapshot.
    ''' </summary>
    Public Const tyRecOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const tpDadosNaoTotalizados As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const AbreEstatico As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TabelaReadOnly As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RECORDSET_TYPE_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SQL_OPEN_FORWARD As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const OLE_BIND_PARAM As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Recordset_DataBaseEmpresa As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Recordset_DataBaseWork As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetSNAP As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TipoRecordsetDAO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const abErrorNoneOrAllIfMultipleFetch As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TP_SQLSERVER As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const sndOpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const rdOpenKeyset As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>"Create no recordset": its callers pass Not of it, a read-only recordset.</summary>
    Public Const snpNaoCriarRecordset As Integer = Not CInt(TipoRecordset.dbOpenSnapshot)
    ' Platforms (glbPlataforma).
    Public Const DB_MICROSOFT As Integer = enuPlataforma.Access
    ''' <summary>
    ''' DB_MICROSOFT, TP_JETENGINE, plMicrosoftAccess, ePlatAccess and ACCESS are 1. DB_SQLSERVER,
    ''' plMicrosoftSQLServer, udtSQLSERVER and SQLSERVER are 2. ORACLE is 3.
    ''' </summary>
    Public Const DB_SQLSERVER As Integer = enuPlataforma.SQLServer
    Public Const TP_JETENGINE As Integer = enuPlataforma.Access
    Public Const plMicrosoftAccess As Integer = enuPlataforma.Access
    Public Const plMicrosoftSQLServer As Integer = enuPlataforma.SQLServer
    Public Const udtSQLSERVER As Integer = enuPlataforma.SQLServer
    Public Const ePlatAccess As Integer = enuPlataforma.Access
    Public Const ACCESS As Integer = enuPlataforma.Access
    Public Const SQLSERVER As Integer = enuPlataforma.SQLServer
    Public Const ORACLE As Integer = enuPlataforma.Oracle
    ' supVerificaErro's answers: 1 retry (Resume), 2 the error was shown (clear the form or leave);
    ' 3 (leave the routine) is never given.
    Public Const cmResume As Integer = SULError.suBloqueio
    ''' <summary>
    ''' The retry names (cmResume, CORRIGIDO, RetryErr, RESUME, csmResume, SU_RESUMIR, SUErroResume,
    ''' atResume, eRetryAction, RETORNA_PARA_TRATAMENTO_INICIAL and retorno_errotransacao) are 1.
    ''' cmResumeNext, CANCELADO, PASSAR, csmExit, SU_TERMINAR, SUErroLimpaFormulario, atResumeNext,
    ''' eUnloadForm, RETORNA_PARA_TRATAMENTO_FINAL and retorno_erroinesperado are 2.
    ''' </summary>
    Public Const cmResumeNext As Integer = SULError.suErroGeral
    Public Const CORRIGIDO As Integer = SULError.suBloqueio
    Public Const CANCELADO As Integer = SULError.suErroGeral
    Public Const RetryErr As Integer = SULError.suBloqueio
    Public Const [RESUME] As Integer = SULError.suBloqueio
    Public Const PASSAR As Integer = SULError.suErroGeral
    Public Const RESUME_NEXT As Integer = 3
    Public Const csmResume As Integer = SULError.suBloqueio
    Public Const csmExit As Integer = SULError.suErroGeral
    Public Const SU_RESUMIR As Integer = SULError.suBloqueio
    Public Const SU_TERMINAR As Integer = SULError.suErroGeral
    Public Const SUErroResume As Integer = SULError.suBloqueio
    Public Const SUErroLimpaFormulario As Integer = SULError.suErroGeral
    Public Const atResume As Integer = SULError.suBloqueio
    Public Const atResumeNext As Integer = SULError.suErroGeral
    Public Const atExit As Integer = 3
    Public Const RETORNA_PARA_TRATAMENTO_INICIAL As Integer = SULError.suBloqueio
    Public Const RETORNA_PARA_TRATAMENTO_FINAL As Integer = SULError.suErroGeral
    Public Const eRetryAction As Integer = SULError.suBloqueio
    Public Const eUnloadForm As Integer = SULError.suErroGeral
    Public Const retorno_errotransacao As Integer = SULError.suBloqueio
    Public Const retorno_erroinesperado As Integer = SULError.suErroGeral
    ' Results (supCreateRecordset's True) and VB's True/False under other names.
    Public Const RCS_SUCCESS As Boolean = True
    ''' <summary>
    ''' RCS_SUCCESS, SU_SUCESSO, FUNCAO_OK, SENHAOK, SUC_OK, LIGADO and glbTrue are True. SUFail,
    ''' FUNCAO_FALHA, DESLIGADO and glbFalse are False.
    ''' </summary>
    Public Const SU_SUCESSO As Boolean = True
    Public Const FUNCAO_OK As Boolean = True
    Public Const SENHAOK As Boolean = True
    Public Const SUC_OK As Boolean = True
    Public Const SUFail As Boolean = False
    Public Const FUNCAO_FALHA As Boolean = False
    Public Const LIGADO As Boolean = True
    Public Const DESLIGADO As Boolean = False
    Public Const glbTrue As Boolean = True
    Public Const glbFalse As Boolean = False
    ''' <summary>
    ''' The Short names keep VB's numeric True: CShort(True) is -1 and CShort(False) is 0. RetOK,
    ''' USCON_TRUE and glbVerdadeiro therefore compare equal to True, and USCON_FALSE and glbFalso
    ''' to False.
    ''' </summary>
    Public Const RetOK As Short = -1
    Public Const USCON_TRUE As Short = -1
    Public Const USCON_FALSE As Short = 0
    Public Const glbVerdadeiro As Short = -1
    Public Const glbFalso As Short = 0
    ''' <summary>A yes/no flag column's values (1 yes, 0 no).</summary>
    Public Const TRUE_ORACLE As Integer = 1
    ''' <summary>
    ''' FALSE_ORACLE is 0 like VB's False, but TRUE_ORACLE is 1, and in VB 1 = True is False because
    ''' True converts to -1. A flag stored with these values must be tested against TRUE_ORACLE, not
    ''' True or glbVerdadeiro.
    ''' </summary>
    Public Const FALSE_ORACLE As Integer = 0
    ' Message boxes: styles and answers (VB6 MsgBox's numbers).
    Public Const MB_ICONHAND As Integer = MsgBoxStyle.Critical
    ''' <summary>
    ''' MB_ICONHAND and MSG_CRITICAL are 16, MB_INFORMATION 64, MB_QUESTION 32, eExclamation 48 and
    ''' eOk 0. MSG_QUESTION is YesNo (4) Or Question (32), 36. IDYES and IDNO are the answers 6 and
    ''' 7.
    ''' </summary>
    Public Const MB_INFORMATION As Integer = MsgBoxStyle.Information
    Public Const MB_QUESTION As Integer = MsgBoxStyle.Question
    Public Const MSG_CRITICAL As Integer = MsgBoxStyle.Critical
    Public Const MSG_QUESTION As Integer = MsgBoxStyle.YesNo Or MsgBoxStyle.Question
    Public Const eOk As Integer = MsgBoxStyle.OkOnly
    Public Const eExclamation As Integer = MsgBoxStyle.Exclamation
    Public Const IDYES As Integer = MsgBoxResult.Yes
    Public Const IDNO As Integer = MsgBoxResult.No
    ''' <summary>The question asked before a form with changes not saved is left.</summary>
    ' CP's query modules (cp-core3-03): kinds of recordset (read-only) and options (none).
    Public Const vbListaSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>
    ''' Every kind in this group is dbOpenSnapshot and every option is 0. abrirRecordSet is a kind
    ''' but abrirRecordSetLeitura is an option, so the two are not interchangeable.
    ''' </summary>
    Public Const cTpSQLSybaseSQLServer As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const citSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RecordsetStaticRO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const abrirRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TAB_TABELA_ESTATICA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const citSQL As Integer = 0
    Public Const desConnection As Integer = 0
    Public Const abrirRecordSetLeitura As Integer = 0
    Public Const tabNaoInfNulo As Integer = 0
    Public Const enuSnapShot As Integer = 0
    ''' <summary>The options CP's searches give their queries (none unless the program sets them).</summary>
    Public glbModoPesquisa As Integer = 0
    ''' <summary>A check's result: no loop found (0) or a warning (-1, True).</summary>
    Public Const LOOP_OK As Short = 0
    ''' <summary>
    ''' LOOP_AVISO is -1, so CShort(True) = LOOP_AVISO and a Boolean check result converts to one of
    ''' these two values.
    ''' </summary>
    Public Const LOOP_AVISO As Short = -1
    ''' <summary>
    ''' ERR_RESUME and ERR_END are SULError's 1 and 2. vbDatasource and SQL_OBRIGATORIO are the
    ''' snapshot.
    ''' </summary>
    Public Const ERR_RESUME As Integer = SULError.suBloqueio
    Public Const ERR_END As Integer = SULError.suErroGeral
    Public Const vbDatasource As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SQL_OBRIGATORIO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>A query's options: none.</summary>
    Public Const [Select] As Integer = 0
    ''' <summary>
    ''' Quote, DQ and ASP are each a one-character string. Inside a VB string literal a doubled
    ''' quote stands for one, so """" is a single double-quote character.
    ''' </summary>
    Public Const Quote As String = """"
    Public Const CN_CONFIRMA_ABADONO As String = "Existem alterações não gravadas. Deseja abandoná-las?"
    ' Check box values, keys, the double quote, a window shown normally, a modal form.
    Public Const BST_CHECKED As Integer = 1
    ''' <summary>
    ''' Check box values: 1 is checked and 0 unchecked, matching CheckEnum and enumCheckBoxValue
    ''' below.
    ''' </summary>
    Public Const BST_UNCHECKED As Integer = 0
    Public Const STChecked As Integer = 1
    Public Const STUnChecked As Integer = 0
    ''' <summary>
    ''' Windows virtual-key codes: Escape 27, Delete 46, Up 38 and Down 40. They compare directly
    ''' with a key event's key code.
    ''' </summary>
    Public Const KEY_ESCAPE As Integer = 27
    Public Const VK_ONCELLDELETEROW As Short = 46
    Public Const VK_UP_A_ROW As Short = 38
    Public Const VK_DOWN_A_ROW As Short = 40
    Public Const DQ As String = """"
    Public Const ASP As String = """"
    ''' <summary>
    ''' SW_SHOWNORMAL is 1, the Windows show command for a normal window.
    ''' </summary>
    Public Const SW_SHOWNORMAL As Integer = 1
    ''' <summary>
    ''' FORM_MODAL is 1, the value passed as Modal to a Show(Modal, OwnerForm) call.
    ''' </summary>
    Public Const FORM_MODAL As Short = 1
    ''' <summary>A panel flooded from left to right (Threed's ssLeftToRight).</summary>
    Public Const FLOOD_TYPE_LTOR As Integer = 1
    ' What supTGKeyDown asks of the form, under 047's names.
    Public Const cwZOOM As Integer = 800
    ''' <summary>
    ''' cwZOOM to cwChamaTabela are 800 to 1200 in steps of 100, the same five numbers as
    ''' modSUGridResultados and toSUACTIONENUM. enuAcaoEditGrid shares 800, 1000, 1100 and 1200 but
    ''' has no 900.
    ''' </summary>
    Public Const cwLimpaCampo As Integer = 900
    Public Const cwIncluiNovaLinha As Integer = 1000
    Public Const cwExcluiLinha As Integer = 1100
    Public Const cwChamaTabela As Integer = 1200
    ' The button bar's keys.
    Public Const ACAO_GRAVA As String = "Grava"
    ''' <summary>
    ''' The button bar's keys are compared as text, so ACAO_GRAVA, ACAO_EXCLUI and ACAO_LIMPA must
    ''' match a button's key as spelled.
    ''' </summary>
    Public Const ACAO_EXCLUI As String = "Exclui"
    Public Const ACAO_LIMPA As String = "Limpa"
    ' Container field types.
    Public Const cnpInteger As enuContainerDataType = enuContainerDataType.ctnInteger
    ''' <summary>
    ''' cnpInteger and cnpString are ctnInteger and ctnString, the same values as dbLong and dbText
    ''' above.
    ''' </summary>
    Public Const cnpString As enuContainerDataType = enuContainerDataType.ctnString
    ''' <summary>The framework's "no date" (VB6's zero date).</summary>
    Public ReadOnly nulDataEspecial As Date = #12/30/1899#
End Module

Namespace Aplicacao
    ''' <summary>The origin (architecture) of the data a query reads, given as the option of the
    ''' sup* queries; the database is the one passed with it.</summary>
    Public Enum tpOrigemArquitetura
        ''' <summary>
        ''' PPA is the only member and is 0. It equals the no-option value the other option names
        ''' pass, and an unset tpOrigemArquitetura variable already holds it.
        ''' </summary>
        PPA
    End Enum
End Namespace

''' <summary>The database platform of glbPlataforma.</summary>
Public Enum enuPlataforma
    ''' <summary>
    ''' Access is 1, not 0, so an enuPlataforma variable never assigned holds 0, which names no
    ''' platform here.
    ''' </summary>
    Access = 1
    ''' <summary>The program's own local database (no ODBC connect string): Access.</summary>
    Proprias = Access
    SQLServer = 2
    ''' <summary>
    ''' SQLServer2005 is an alias of SQLServer, 2, and the two compare equal. With two names on one
    ''' value, ToString or [Enum].GetName may give either, so code should compare values, not names.
    ''' </summary>
    SQLServer2005 = SQLServer
    ''' <summary>
    ''' Oracle is 3, the last platform number the other platform enums copy.
    ''' </summary>
    Oracle = 3
End Enum

''' <summary>The platforms under the names other callers give them.</summary>
Public Enum TpPlataforma
    ''' <summary>
    ''' Each member copies enuPlataforma's value, so CType(TpPlataforma.SQL_Server, enuPlataforma)
    ''' is enuPlataforma.SQLServer, and plaDAO is 1 like Access.
    ''' </summary>
    Access = enuPlataforma.Access
    SQL_Server = enuPlataforma.SQLServer
    Oracle_ODBC = enuPlataforma.Oracle
    plaDAO = enuPlataforma.Access
End Enum

''' <summary>
''' Seven names for three values: Access, msAccess, prAccess and V4 are 1; SQLServer and SQL_SERVER
''' are 2; Oracle is 3.
''' </summary>
Public Enum Plataforma
    Access = enuPlataforma.Access
    msAccess = enuPlataforma.Access
    prAccess = enuPlataforma.Access
    SQLServer = enuPlataforma.SQLServer
    SQL_SERVER = enuPlataforma.SQLServer
    Oracle = enuPlataforma.Oracle
    ''' <summary>The local database (104's name; an empty connect).</summary>
    V4 = enuPlataforma.Access
End Enum

''' <summary>Where the program's database is served: the web server's is SQL Server.</summary>
Public Enum ModoDispositivo
    ''' <summary>
    ''' ServidorWeb is 2, enuPlataforma.SQLServer.
    ''' </summary>
    ServidorWeb = enuPlataforma.SQLServer
End Enum

''' <summary>supVerificaErro's answers: a lock the user wants to retry (the caller's Resume runs
''' the statement again), or an error already reported (the caller gives up).</summary>
Public Enum SULError
    ''' <summary>
    ''' No member is 0, the default value of an enum variable, so a SULError variable never assigned
    ''' matches neither answer. These 1 and 2 are the numbers every answer alias in this module
    ''' copies.
    ''' </summary>
    suBloqueio = 1
    suErroGeral = 2
End Enum

''' <summary>Options (parOpcoes) of a query under another name: none.</summary>
Public Enum tpConsulta
    ''' <summary>
    ''' tpConsulta.tpExecute is 0, an option, while the module's bare tpExecute constant is
    ''' TipoRecordset.ActionQuery. Only the qualifier decides which value a caller gets.
    ''' </summary>
    tpExecute = 0
End Enum

''' <summary>The buttons and icon of the framework's message box (VB6 MsgBox's numbers).</summary>
Public Enum enuMsgBoxButtons
    ''' <summary>
    ''' OkOnly is 0, Critical 16 and Exclamation 48, so supOKOnly Or supCritical is just 16.
    ''' </summary>
    supOKOnly = MsgBoxStyle.OkOnly
    supCritical = MsgBoxStyle.Critical
    supExclamation = MsgBoxStyle.Exclamation
End Enum

''' <summary>Message box styles under the names other callers give them.</summary>
Public Enum enuMsgBoxStyle
    vbCritical = MsgBoxStyle.Critical
    Exclamation = MsgBoxStyle.Exclamation
    ''' <summary>
    ''' modSUConstantes.ccExclamationCritical is 16, so this member is an alias of vbCritical.
    ''' </summary>
    ccExclamationCritical = modSUConstantes.ccExclamationCritical
End Enum

''' <summary>
''' ENU_vbCritical is 16, MsgBoxStyle.Critical.
''' </summary>
Public Enum enuMsgBox
    ENU_vbCritical = MsgBoxStyle.Critical
End Enum

''' <summary>Options (parOpcoes) under the names of GP's callers: none.</summary>
Public Enum gldbcRetorno
    ''' <summary>
    ''' Both members are 0, so gdbcEfetuaRollBack and gdbcRetornoNomal are the same value and no
    ''' code can tell them apart.
    ''' </summary>
    gdbcEfetuaRollBack = 0
    gdbcRetornoNomal = 0
End Enum

''' <summary>
''' All three members are 0, so snpAtualizacao, snpForward and snpLockOptimistic are one value.
''' </summary>
Public Enum ecTipoRecordset
    snpAtualizacao = 0
    snpForward = 0
    snpLockOptimistic = 0
End Enum

''' <summary>
''' This enum and the one-member enums down to EnumTpRs each hold a single member equal to 0, the
''' value an unset variable of the type already has.
''' </summary>
Public Enum enumSUCreateRecordsetOptions
    sucro_Default = 0
End Enum

Public Enum SUStoredProcTypes
    SULib_NoStoredProc = 0
End Enum

Public Enum ucRecordSet
    Abrir = 0
End Enum

Public Enum DataBaseNames
    ActiveDB = 0
End Enum

Public Enum CampoSolicitante
    SubSistema = 0
End Enum

Public Enum eNextTipoCursor
    ForwardOnly = 0
End Enum

Public Enum EnumTpRs
    snpDynamic = 0
End Enum

''' <summary>Kinds of recordset under the names of GP's callers.</summary>
Public Enum RS_ABERTURA
    ''' <summary>
    ''' RS_DinamicoSomenteLeitura is the snapshot.
    ''' </summary>
    RS_DinamicoSomenteLeitura = TipoRecordset.dbOpenSnapshot
End Enum

''' <summary>
''' Dynaset and dbOpenDynaset are aliases. dbOpenTable is the table kind, RS_ABRIR_TABELA.
''' </summary>
Public Enum RecordsetTypeEnum
    Dynaset = TipoRecordset.dbOpenDynaset
    dbOpenTable = TipoRecordset.RS_ABRIR_TABELA
    dbOpenDynaset = TipoRecordset.dbOpenDynaset
    dbOpenSnapshot = TipoRecordset.dbOpenSnapshot
    dbOpenForwardOnly = TipoRecordset.ForwardOnly
End Enum

''' <summary>
''' snpAddNew is the dynaset and snpForwardOnly is ForwardOnly.
''' </summary>
Public Enum clsSQLRecordsetTipo
    snpForwardOnly = TipoRecordset.ForwardOnly
    snpAddNew = TipoRecordset.dbOpenDynaset
End Enum

''' <summary>
''' gqryDynamic is the dynaset and gqryForwardOnly is ForwardOnly.
''' </summary>
Public Enum gqryTipoRecordsetConst
    gqryDynamic = TipoRecordset.dbOpenDynaset
    gqryForwardOnly = TipoRecordset.ForwardOnly
End Enum

''' <summary>The platforms under other names.</summary>
Public Enum PlataformaBD
    ''' <summary>
    ''' The same 1, 2 and 3 as enuPlataforma.
    ''' </summary>
    Access = enuPlataforma.Access
    SQLServer = enuPlataforma.SQLServer
    ORACLE = enuPlataforma.Oracle
End Enum

''' <summary>
''' Access, AccessWindowsADO, AccessWindows, Windows, Local and Desktop are all 1; SQLServer and Sql
''' are 2; Oracle is 3. Opjetivo, 0, matches no enuPlataforma member.
''' </summary>
Public Enum ePlataforma
    Access = enuPlataforma.Access
    AccessWindowsADO = enuPlataforma.Access
    AccessWindows = enuPlataforma.Access
    Windows = enuPlataforma.Access
    Local = enuPlataforma.Access
    Desktop = enuPlataforma.Access
    SQLServer = enuPlataforma.SQLServer
    Sql = enuPlataforma.SQLServer
    Oracle = enuPlataforma.Oracle
    ''' <summary>No platform (112's name).</summary>
    Opjetivo = 0
End Enum

''' <summary>The platforms under LC's names.</summary>
Public Enum enuDBPlataforma
    ''' <summary>
    ''' supAccess, supSQLServer and supOracle are 1, 2 and 3.
    ''' </summary>
    supAccess = enuPlataforma.Access
    supSQLServer = enuPlataforma.SQLServer
    supOracle = enuPlataforma.Oracle
End Enum

''' <summary>A VB yes/no in a flag column (-1 yes, 0 no).</summary>
Public Enum TipoLogico
    ''' <summary>
    ''' Sim is -1, CInt(True), so CInt(True) = TipoLogico.Sim and CInt of a Boolean gives one of
    ''' these two values.
    ''' </summary>
    Nao = 0
    Sim = -1
End Enum

Namespace ModGlobalEnum
    ''' <summary>
    ''' Members copy enuPlataforma: 1, 2 and 3. The type sits in the ModGlobalEnum namespace and is
    ''' reached with that qualifier or an Imports.
    ''' </summary>
    Public Enum glbPlataforma
        plaACCESS = enuPlataforma.Access
        plaSQLSERVER = enuPlataforma.SQLServer
        plaORACLE = enuPlataforma.Oracle
    End Enum
End Namespace

''' <summary>VB6 MsgBox's constants under that name.</summary>
Public Enum MsgConstants
    ''' <summary>
    ''' vbExclamation is 48.
    ''' </summary>
    vbExclamation = MsgBoxStyle.Exclamation
End Enum

''' <summary>Container field types under the name GP gives them (AddField's type).</summary>
Public Enum DAODBContainer
    ''' <summary>
    ''' typContainerInteger and typContainerDate are ctnInteger and ctnDate.
    ''' </summary>
    typContainerInteger = enuContainerDataType.ctnInteger
    typContainerDate = enuContainerDataType.ctnDate
End Enum

''' <summary>supVerificaErro's answers under other names: retry the statement, clear the form.</summary>
Public Enum enuTrataErro
    trtReInicia = SULError.suBloqueio
    trtLimpaTela = SULError.suErroGeral
End Enum

''' <summary>
''' Resume is a VB keyword, so the member is declared in brackets; after a dot, Retorno.Resume needs
''' none. It is 1, and Limpa_Form is 2.
''' </summary>
Public Enum Retorno
    [Resume] = SULError.suBloqueio
    Limpa_Form = SULError.suErroGeral
End Enum

''' <summary>The platform under another name.</summary>
Public Enum TipoBanco
    ''' <summary>
    ''' The platform members are 1 to 3, while Empresa, tpBancoDados and tpBanco are 0. A TipoBanco
    ''' holding 0 is therefore not a platform.
    ''' </summary>
    SQLServer = enuPlataforma.SQLServer
    Access = enuPlataforma.Access
    dbTypeACCESS = enuPlataforma.Access
    dbTypeMSSQL = enuPlataforma.SQLServer
    dbTypeORACLE = enuPlataforma.Oracle
    dbTypeORACLE7 = enuPlataforma.Oracle
    ''' <summary>The company's database, given as a query's options: none.</summary>
    Empresa = 0
    tpBancoDados = 0
    tpBanco = 0
End Enum

''' <summary>Kinds of recordset under other names.</summary>
Public Enum supTipodeCursor
    supSnapShot = TipoRecordset.dbOpenSnapshot
End Enum

''' <summary>Options of a query under other names: none.</summary>
Public Enum enuSQLOptions
    sqlNone = 0
End Enum

''' <summary>A query that returns rows (supConsultaSQL's option): none needed.</summary>
Public Enum enuTipoConsultaSQL
    Retorno = 0
End Enum

''' <summary>How a query's rows come into a container (LoadFromSQL's option): in the query's order.</summary>
Public Enum enuSQLOrderByFields
    OrderByIDASC = 0
End Enum

''' <summary>How a contract item is executed (TIPO_EXECUCAO_ITEM): by quantity or at a fixed value.</summary>
Public Enum TipoExecucaoItem
    ''' <summary>
    ''' teiQuantidade is 1 and teiValorFixo 2. There is no 0 member, so an unset TipoExecucaoItem is
    ''' neither.
    ''' </summary>
    teiQuantidade = 1
    teiValorFixo = 2
End Enum

''' <summary>Options, kinds and platforms under the names of GP's parts 080-089.</summary>
Public Enum DataBaseAccess
    ''' <summary>
    ''' 128, the same as dbFAILONERROR and DaoFlags.dbFailOnError.
    ''' </summary>
    dbFailOnError = 128
End Enum

Public Enum RecordsetTypeConstants
    ''' <summary>
    ''' Both are 0 here, unlike the same member names in RecordsetTypeEnum, CursorTypeConstants,
    ''' DataSets_TypeConstants and DatabaseRecordsetConstants, which take TipoRecordset kinds. The
    ''' enum before the dot decides the value a caller gets.
    ''' </summary>
    dbOpenDynaset = 0
    dbOpenForwardOnly = 0
End Enum

Public Enum SUCursor
    supForwardOnly = 0
End Enum

Public Enum TipoConstante
    ''' <summary>
    ''' Both lock names are the dynaset.
    ''' </summary>
    taBloqueioCompativel = TipoRecordset.dbOpenDynaset
    taBloqueioOtimista = TipoRecordset.dbOpenDynaset
End Enum

Namespace SUConstantes
    ''' <summary>
    ''' dbPessimistic is the dynaset and dbReadOnly the snapshot. This type sits in the SUConstantes
    ''' namespace and is reached by that qualifier or an Imports.
    ''' </summary>
    Public Enum LockTypeConstants
        dbPessimistic = TipoRecordset.dbOpenDynaset
        dbReadOnly = TipoRecordset.dbOpenSnapshot
    End Enum
End Namespace

Public Enum ModoConexao
    ''' <summary>
    ''' tpConnectionString is 2, enuPlataforma.SQLServer.
    ''' </summary>
    tpConnectionString = enuPlataforma.SQLServer
End Enum

Public Enum TP_PLATAFORMA
    ''' <summary>
    ''' tpAccess is 1.
    ''' </summary>
    tpAccess = enuPlataforma.Access
End Enum

Public Enum TipoPlataformaGP
    ''' <summary>
    ''' TipoOracle is 3, enuPlataforma.Oracle.
    ''' </summary>
    TipoOracle = enuPlataforma.Oracle
    ''' <summary>Btrieve, which no database here is.</summary>
    TipoBTRIEVE = 5
End Enum

''' <summary>supConverteSQL's kinds of SQL: the classic one (as written).</summary>
Public Enum TipoSQL
    ''' <summary>
    ''' Classico is 0.
    ''' </summary>
    Classico = 0
End Enum

''' <summary>supVerificaErro's answers under other names.</summary>
Public Enum ENUM_ERRO
    ''' <summary>
    ''' ENUM_ERRO_RESUME is 1 and ENUM_ERRO_NORMAL 2.
    ''' </summary>
    ENUM_ERRO_RESUME = SULError.suBloqueio
    ENUM_ERRO_NORMAL = SULError.suErroGeral
End Enum

Public Enum daErros
    ''' <summary>Retry the statement (the callers Resume).</summary>
    daIgnora = SULError.suBloqueio
    ''' <summary>
    ''' daAborta is 2; daIgnora above it is 1 and daAbortaSub below it 3.
    ''' </summary>
    daAborta = SULError.suErroGeral
    ''' <summary>Leave the routine (supVerificaErro never gives it).</summary>
    daAbortaSub = 3
End Enum

''' <summary>An attachment row's ASSINALADO: 2 marked (to add), 1 unmarked (to remove), 0 no file.</summary>
Public Enum enuAnexadoDesanexado
    ''' <summary>
    ''' Remover is 1 and Adicionar 2. The no-file value 0 has no member, so a variable holding it is
    ''' just the enum's default.
    ''' </summary>
    Remover = 1
    Adicionar = 2
End Enum

''' <summary>Yes/no flags in VB's convention (-1 yes, 0 no).</summary>
Public Enum enuCompactacao
    ''' <summary>
    ''' Nao is 0 and Sim -1, VB's False and True as numbers.
    ''' </summary>
    Nao = 0
    Sim = -1
End Enum

Public Enum enuIndicadores
    ''' <summary>
    ''' Negativo is 0 and Positivo -1, VB's False and True as numbers.
    ''' </summary>
    Negativo = 0
    Positivo = -1
End Enum

''' <summary>supEnumeraSQL's options under the name LC's files import (no option).</summary>
Public Module moderdata
    ''' <summary>
    ''' A type nested in a VB module is reached without the module name, so Serial.NaoFazNada works
    ''' as well as moderdata.Serial.NaoFazNada. The member is 0.
    ''' </summary>
    Public Enum Serial
        NaoFazNada = 0
    End Enum
End Module

''' <summary>Kinds of recordset and supCreateRecordset's success under CP's names.</summary>
Public Enum enuTypeRecordset
    ''' <summary>
    ''' supDynaset is the dynaset.
    ''' </summary>
    supDynaset = TipoRecordset.dbOpenDynaset
End Enum

Public Enum enuReturn
    ''' <summary>True's value (supCreateRecordset's success compares equal to it).</summary>
    supOK = -1
End Enum

''' <summary>A table column's type as CP reads it from the database: the container's types.</summary>
Public Enum enuFieldType
    ''' <summary>
    ''' enuFieldSingle is ctnCurrency, the same container type as tgcNumeric and
    ''' enuDataFieldType.tpAsCurrency.
    ''' </summary>
    enuFieldInteger = enuContainerDataType.ctnInteger
    enuFieldSingle = enuContainerDataType.ctnCurrency
    enuFieldString = enuContainerDataType.ctnString
End Enum

' GP parts 068-126's names (gp-07x-01, gp-09x-01, gp-10x-01, gp-11x-01, gp-064-07).
''' <summary>Options (parOpcoes) under the names of GP's callers: none.</summary>
Public Enum ModoConcorrencia
    ''' <summary>
    ''' From here to enuTipoCursor every member is 0. They are options, not TipoRecordset kinds,
    ''' even where a name reads like a kind, such as TipoAbertura.dbOpenSnapshot or
    ''' OpenRecordsetType.Snapshot.
    ''' </summary>
    dsOtimista = 0
End Enum

Public Enum enuTipoConexao
    Empresa = 0
End Enum

Public Enum enumSUSQLPrepareStmt
    sqlNoPrepareStmt = 0
End Enum

''' <summary>
''' Dynamicforward and Snapshot are both 0 and cannot be told apart.
''' </summary>
Public Enum OpenRecordsetType
    Dynamicforward = 0
    Snapshot = 0
End Enum

Public Enum EModoAcesso
    OmenteLeitura = 0
End Enum

Public Enum geOpenRecordset
    giTable = 0
End Enum

Public Enum TipoBusca
    SqlServer = 0
End Enum

Public Enum bd
    dbEMPRESA = 0
End Enum

Public Enum TipoAbertura
    dbOpenSnapshot = 0
End Enum

''' <summary>Options of a query, and the size check of AuditaBaseDados (none).</summary>
Public Enum TipoExecucao
    ''' <summary>
    ''' All three members are 0.
    ''' </summary>
    teTODOS = 0
    teTransacaoBPR = 0
    teTransacaoTMP = 0
End Enum

Public Enum TipoExecSQL
    Padrao = 0
    Tabela_Banco_Dados = 0
End Enum

Public Enum OpenRecordsetOPTIONS
    mskExecDirect = 0
End Enum

Public Enum CreateRecordsetOptionEnum
    NO_OPTION = 0
End Enum

Public Enum enuAbreFechaTransacao
    enuNenhum = 0
End Enum

Public Enum enuOptionBoolean
    Falso = 0
End Enum

Public Enum SU0_AbrangenciaRecordset
    SU9_abr_Filial = 0
End Enum

Public Enum tpBanco
    Empresa = 0
End Enum

Public Enum enuAmbiente
    Empresa = 0
End Enum

Public Enum TipoOpenSQL
    SQLOpenPadrao = 0
End Enum

Public Enum TipoCreateRecordset
    DB_OPEN_CreateRecordOptions = 0
End Enum

Public Enum enuSQLConnection
    constReadBuffered = 0
End Enum

Public Enum TipoDeConsultaSQL
    Padrao = 0
End Enum

Public Enum ModoAbertura
    Leitura = 0
End Enum

Public Enum enuTipoDadosSQL
    extSQLExecute = 0
End Enum

Public Enum enuOpenRecordset
    snpOpenForwardOnlyTypeWithReadOnlyLocking = 0
    snpOpenDefault = 0
End Enum

Public Enum enuTipoCursor
    snpSnapshot = 0
End Enum

''' <summary>DAO's "fail on error" option (no message box; the error is kept).</summary>
Public Enum DaoFlags
    ''' <summary>
    ''' dbFailOnError is 128, the same as DataBaseAccess.dbFailOnError and dbFAILONERROR.
    ''' </summary>
    dbFailOnError = 128
End Enum

Namespace DAOGP
    ''' <summary>
    ''' OpenMode.dbOpenSnapshot is 0 here, while the members named dbOpenSnapshot in the enums below
    ''' take TipoRecordset.dbOpenSnapshot.
    ''' </summary>
    Public Enum OpenMode
        dbOpenSnapshot = 0
    End Enum
End Namespace

''' <summary>Kinds of recordset under the names of GP's callers.</summary>
Public Enum DataSets_TypeConstants
    ''' <summary>
    ''' These take TipoRecordset kinds, not 0, so the qualifier DataSets_TypeConstants gives a kind.
    ''' </summary>
    dbOpenDynaset = TipoRecordset.dbOpenDynaset
    dbOpenSnapshot = TipoRecordset.dbOpenSnapshot
End Enum

Public Enum DatabaseRecordsetConstants
    dbOpenDynaset = TipoRecordset.dbOpenDynaset
    dbOpenSnapshot = TipoRecordset.dbOpenSnapshot
End Enum

''' <summary>
''' dbOpenDynaset, dbOpenSnapshot and dbOpenForwardOnly copy the dynaset, snapshot and ForwardOnly
''' kinds.
''' </summary>
Public Enum CursorTypeConstants
    dbOpenDynaset = TipoRecordset.dbOpenDynaset
    dbOpenSnapshot = TipoRecordset.dbOpenSnapshot
    dbOpenForwardOnly = TipoRecordset.ForwardOnly
End Enum

''' <summary>
''' snpRowSet is the snapshot.
''' </summary>
Public Enum SUS
    snpRowSet = TipoRecordset.dbOpenSnapshot
End Enum

''' <summary>
''' snpwAppendOnly is the dynaset, like the other Append names.
''' </summary>
Public Enum CapacidadesRecordset
    snpwAppendOnly = TipoRecordset.dbOpenDynaset
End Enum

''' <summary>
''' TRSOpenSnapshot and TRSOpenSnapshotNaoExclusivo are one value, the snapshot;
''' TRSOpenDynasetNaoExclusivo is the dynaset.
''' </summary>
Public Enum enumTipoRecordset
    TRSOpenDynasetNaoExclusivo = TipoRecordset.dbOpenDynaset
    TRSOpenSnapshot = TipoRecordset.dbOpenSnapshot
    TRSOpenSnapshotNaoExclusivo = TipoRecordset.dbOpenSnapshot
End Enum

Public Enum enumTipoRs
    Snapshot = TipoRecordset.dbOpenSnapshot
End Enum

Public Enum enuTipoLock
    snpLockReadOnly = TipoRecordset.dbOpenSnapshot
End Enum

Public Enum TipoCursor
    tpSomenteLeitura = TipoRecordset.dbOpenSnapshot
End Enum

''' <summary>A kind of recordset (forward-only, read-only) and its options (none).</summary>
Public Enum RDO
    ''' <summary>
    ''' TipoSnapShot and TipoForwardOnly are kinds, while forwardOnly_ReadOnly is the option 0.
    ''' </summary>
    TipoSnapShot = TipoRecordset.dbOpenSnapshot
    TipoForwardOnly = TipoRecordset.ForwardOnly
    forwardOnly_ReadOnly = 0
End Enum

Namespace SUConstantes
    ''' <summary>
    ''' Member for member the same values as the global RDO, so either type gives the same numbers.
    ''' </summary>
    Public Enum RDO
        TipoSnapShot = TipoRecordset.dbOpenSnapshot
        TipoForwardOnly = TipoRecordset.ForwardOnly
        forwardOnly_ReadOnly = 0
    End Enum

    ''' <summary>What supTGKeyDown asks of the form (see there).</summary>
    Public Module modSUGridResultados
        ''' <summary>
        ''' Module constants 800 to 1200 in steps of 100, the same numbers as cwZOOM to
        ''' cwChamaTabela and toSUACTIONENUM.
        ''' </summary>
        Public Const SUGridCellActive As Integer = 800
        Public Const SUGridCellInactive As Integer = 900
        Public Const SUGridAddRow As Integer = 1000
        Public Const SUGridDeleteRow As Integer = 1100
        Public Const SUGridResultDoubleClick As Integer = 1200
    End Module
End Namespace

''' <summary>The platforms under other names.</summary>
Public Enum tyPlataforma
    ''' <summary>
    ''' Access is 1 and SQLServer 2.
    ''' </summary>
    Access = enuPlataforma.Access
    SQLServer = enuPlataforma.SQLServer
End Enum

''' <summary>
''' ACCESS and SQLSERVER are 1 and 2; POSTGRESQL, 4, is outside enuPlataforma.
''' </summary>
Public Enum EPlataformaSQL
    ACCESS = enuPlataforma.Access
    SQLSERVER = enuPlataforma.SQLServer
    ''' <summary>PostgreSQL, which no database here is.</summary>
    POSTGRESQL = 4
End Enum

''' <summary>
''' DAO is 1, enuPlataforma.Access.
''' </summary>
Public Enum supPlataforma
    DAO = enuPlataforma.Access
End Enum

Public Enum EnumTipoPlataforma
    DAO = enuPlataforma.Access
End Enum

Public Enum EnumPlataforma
    DAO = enuPlataforma.Access
End Enum

Public Enum eSGBD
    ePlatAccess = enuPlataforma.Access
End Enum

''' <summary>supVerificaErro's answers under other names: retry the statement, clear the form or
''' leave; 3 (Ignore) is never given.</summary>
Public Enum Outcome
    ''' <summary>
    ''' Retry is 1 and Leave 2, copying SULError.
    ''' </summary>
    Retry = SULError.suBloqueio
    Leave = SULError.suErroGeral
End Enum

''' <summary>
''' In this enum and the five after it down to SUTratamentoErro, the first member is 1 (suBloqueio)
''' and the second 2 (suErroGeral).
''' </summary>
Public Enum enumSUErros
    ResumeOk = SULError.suBloqueio
    Cancelado = SULError.suErroGeral
End Enum

Public Enum TratamentoErro
    Retomar = SULError.suBloqueio
    Cancelar = SULError.suErroGeral
End Enum

''' <summary>
''' vbResume is 1 and vbResumeNext 2, copying SULError; the module's RESUME_NEXT constant is 3.
''' </summary>
Public Enum TipoResume
    vbResume = SULError.suBloqueio
    vbResumeNext = SULError.suErroGeral
End Enum

Public Enum Tratamento_erro
    supReabrir = SULError.suBloqueio
    supLimparForm = SULError.suErroGeral
End Enum

Public Enum eErro
    Retentativa = SULError.suBloqueio
    CancelaUsuario = SULError.suErroGeral
End Enum

Public Enum SUTratamentoErro
    rotResume = SULError.suBloqueio
    rotCancela = SULError.suErroGeral
End Enum

''' <summary>
''' Resume is 1 and Ignore 3. There is no member for 2, so suErroGeral converted to ResultError has
''' no name.
''' </summary>
Public Enum ResultError
    [Resume] = SULError.suBloqueio
    Ignore = 3
End Enum

''' <summary>supCreateRecordset's result under other names (True, False).</summary>
Public Enum TiposErros
    ''' <summary>
    ''' Sem_Erro is -1, CInt(True).
    ''' </summary>
    Sem_Erro = -1
End Enum

''' <summary>
''' RETOK is -1, CInt(True).
''' </summary>
Public Enum enumRetornoPadrao
    RETOK = -1
End Enum

''' <summary>
''' Falha is 0, CInt(False).
''' </summary>
Public Enum RetornoBanco
    Falha = 0
End Enum

''' <summary>Message box styles and answers under other names (VB6 MsgBox's numbers).</summary>
Public Enum TipoMensagem
    ''' <summary>
    ''' smsgErro is 16.
    ''' </summary>
    smsgErro = MsgBoxStyle.Critical
End Enum

Public Enum mdiBotoesMsgBox
    ''' <summary>
    ''' Critico is 16, Exclamacao 48 and Informacao 64.
    ''' </summary>
    Critico = MsgBoxStyle.Critical
    Exclamacao = MsgBoxStyle.Exclamation
    Informacao = MsgBoxStyle.Information
End Enum

''' <summary>
''' OK is 0, OkOnly.
''' </summary>
Public Enum mdiBotoesdeRespostaMsgBox
    OK = MsgBoxStyle.OkOnly
End Enum

Public Enum SUMensagem
    ''' <summary>
    ''' suOK is 0, suParada 16 and suExclamacao 48.
    ''' </summary>
    suOK = MsgBoxStyle.OkOnly
    suParada = MsgBoxStyle.Critical
    suExclamacao = MsgBoxStyle.Exclamation
End Enum

Public Enum TipoMsgBox
    ''' <summary>
    ''' msgInformation is 64.
    ''' </summary>
    msgInformation = MsgBoxStyle.Information
End Enum

Public Enum MsgBoxStyleDefinitions
    ''' <summary>
    ''' Critical is 16 and Exclamation 48.
    ''' </summary>
    Critical = MsgBoxStyle.Critical
    Exclamation = MsgBoxStyle.Exclamation
End Enum

Public Enum TipoBotao
    ''' <summary>
    ''' OK is 0.
    ''' </summary>
    OK = MsgBoxStyle.OkOnly
End Enum

Public Enum TipoIcone
    ''' <summary>
    ''' Alerta is 48.
    ''' </summary>
    Alerta = MsgBoxStyle.Exclamation
End Enum

Public Enum MensagemBotoes
    ''' <summary>
    ''' Pergunta is YesNo (4) Or Question (32), 36, the same as ccQuestion and MSG_QUESTION.
    ''' </summary>
    Pergunta = MsgBoxStyle.YesNo Or MsgBoxStyle.Question
End Enum

Public Enum MensagemRetorno
    ''' <summary>
    ''' IDYes is 6.
    ''' </summary>
    IDYes = MsgBoxResult.Yes
End Enum

Public Enum MsgBoxStyleEnum
    ''' <summary>
    ''' msgBotoesSimNao is 4, msgPergunta 32 and msgAtencao 48, so msgBotoesSimNao Or msgPergunta is
    ''' 36.
    ''' </summary>
    msgBotoesSimNao = MsgBoxStyle.YesNo
    msgPergunta = MsgBoxStyle.Question
    msgAtencao = MsgBoxStyle.Exclamation
End Enum

Public Enum MsgBoxResultEnum
    ''' <summary>
    ''' msgBotaoNao is 7, MsgBoxResult.No.
    ''' </summary>
    msgBotaoNao = MsgBoxResult.No
End Enum

''' <summary>A grid column's alignment under CP's names.</summary>
Public Enum enuGridColumnAlign
    ''' <summary>
    ''' Left and right alignment of SUControls' grid; enuAlinhamentoGrid and enuGridAlignment below
    ''' copy the same members.
    ''' </summary>
    enuGgrLeft = SUControls.SUGridAlignment.sugAlignLeft
    enuGgrRight = SUControls.SUGridAlignment.sugAlignRight
End Enum

''' <summary>A container field's type (AddField) under CP's names.</summary>
Public Enum enuDataFieldType
    ''' <summary>
    ''' tpAsLong, tpAsCurrency, tpAsString and tpAsDate copy ctnInteger, ctnCurrency, ctnString and
    ''' ctnDate.
    ''' </summary>
    tpAsLong = enuContainerDataType.ctnInteger
    tpAsCurrency = enuContainerDataType.ctnCurrency
    tpAsString = enuContainerDataType.ctnString
    tpAsDate = enuContainerDataType.ctnDate
End Enum

''' <summary>A query's options as CP names them: the error shown (none asked), or kept silent (128).</summary>
Public Enum enuTratarErro
    ''' <summary>
    ''' enuSemTratamento is 128, the same as DADOS_NAOEXIBE_MSG_ERRO and dbFAILONERROR;
    ''' enuMostrarMensagem is 0, no option.
    ''' </summary>
    enuMostrarMensagem = 0
    enuSemTratamento = 128
End Enum

''' <summary>supSMsgBox's kinds under CP's names.</summary>
Public Enum tpDialogo
    ''' <summary>
    ''' dlgAtencao and dlgExclama are both Exclamation, 48; dlgInforma is 64 and dlgConfirma 32.
    ''' dlgConfirma Or dlgSim is therefore 32 + 4 = 36, a Yes/No question.
    ''' </summary>
    dlgInforma = MsgBoxStyle.Information
    dlgAtencao = MsgBoxStyle.Exclamation
    dlgExclama = MsgBoxStyle.Exclamation
    dlgConfirma = MsgBoxStyle.Question
    ''' <summary>The Yes and No buttons: dlgSim + dlgNao is YesNo.</summary>
    dlgSim = MsgBoxStyle.YesNo
    dlgNao = 0
End Enum

''' <summary>supVerificaErro's answers under other names: retry, clear the form (or turn the
''' save button on again); Termina (leave) is never given.</summary>
Public Enum TrataErro
    ''' <summary>
    ''' Volta and Retry are both 1, ReativaBotaoGravar and SegueAdiante are both 2, and Termina is
    ''' 3.
    ''' </summary>
    Volta = SULError.suBloqueio
    Retry = SULError.suBloqueio
    ReativaBotaoGravar = SULError.suErroGeral
    SegueAdiante = SULError.suErroGeral
    Termina = 3
End Enum

''' <summary>A statement sent to the server as it is written (DAO's dbSQLPassThrough option).</summary>
Public Enum SUTipoSQL
    ''' <summary>
    ''' 64 is a single bit, so it can be Or-ed with 128 into 192 and recovered from that with And
    ''' 64.
    ''' </summary>
    Comando = 64
End Enum

''' <summary>The application's name (message titles).</summary>
Public Module Rotinas
    Public Function ObtemNomeAplicativo() As String
        ' Falls back to Application.ProductName, taken from the entry assembly's product
        ' attribute, when glbnmSistema is empty. VB's <> treats Nothing as an empty string, so an
        ' unset glbnmSistema falls back too.
        Return If(glbnmSistema <> "", glbnmSistema, System.Windows.Forms.Application.ProductName)
    End Function
End Module

''' <summary>Keys and check box values under other names.</summary>
Public Enum WinConst
    ''' <summary>
    ''' Key codes: Backspace 8, digits 48 for 0 through 57 for 9, and F4 115. A key c is a digit
    ''' when vbKey0 &lt;= c &lt;= vbKey9, for example 53 for 5.
    ''' </summary>
    vbKeyBack = 8
    vbKey0 = 48
    vbKey9 = 57
    vbKeyF4 = 115
End Enum

''' <summary>
''' Unchecked is 0 and Checked 1, the same as BST_CHECKED and STChecked.
''' </summary>
Public Enum CheckEnum
    Unchecked = 0
    Checked = 1
End Enum

''' <summary>
''' Unchecked is 0 and Checked 1, the same as CheckEnum.
''' </summary>
Public Enum enumCheckBoxValue
    Unchecked = 0
    Checked = 1
End Enum

''' <summary>A grid column's alignment under other names.</summary>
Public Enum enuAlinhamentoGrid
    ''' <summary>
    ''' Centro adds the centre alignment that enuGridColumnAlign lacks.
    ''' </summary>
    Esquerda = SUControls.SUGridAlignment.sugAlignLeft
    Direita = SUControls.SUGridAlignment.sugAlignRight
    Centro = SUControls.SUGridAlignment.sugAlignCenter
End Enum

''' <summary>
''' vrgGrid_Left and vrgGrid_Center copy sugAlignLeft and sugAlignCenter.
''' </summary>
Public Enum enuGridAlignment
    vrgGrid_Left = SUControls.SUGridAlignment.sugAlignLeft
    vrgGrid_Center = SUControls.SUGridAlignment.sugAlignCenter
End Enum

''' <summary>What supTGKeyDown asks of the form (see there) under other names.</summary>
Public Enum enuAcaoEditGrid
    ''' <summary>
    ''' supTGEnter is 0, outside the 800 to 1200 range. The other four share 800, 1000, 1100 and
    ''' 1200 with cwZOOM, cwIncluiNovaLinha, cwExcluiLinha and cwChamaTabela.
    ''' </summary>
    supTGEnter = 0
    supTGTab = 800
    supTGIncluiLinha = 1000
    supTGExcluiLinha = 1100
    supTGButtonClick = 1200
End Enum

Public Enum toSUACTIONENUM
    ''' <summary>
    ''' The same 800 to 1200 as modSUGridResultados, under other names.
    ''' </summary>
    SUACTION_LINE_TO_SIGNAL = 800
    SUACTION_PRIOR_SIGNAL = 900
    SUACTION_NEXT_LINE = 1000
    SUACTION_PRIOR_LINE = 1100
    SUACTION_OPEN_VLIST = 1200
End Enum

Namespace SUGLOBAISLib
    ''' <summary>A grid column's value list style (SUGridColumn.VListStyle) under another name.</summary>
    Public Enum VListConstants
        ''' <summary>
        ''' vlsNone and vlsDropList copy SUGridVListStyle's None and vlsDropdown, so VListStyle can
        ''' be set with either name.
        ''' </summary>
        vlsNone = SUControls.SUGridVListStyle.None
        vlsDropList = SUControls.SUGridVListStyle.vlsDropdown
    End Enum
End Namespace
