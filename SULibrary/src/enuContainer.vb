''' <summary>Type of a container field. The framework's callers name the same types under several
''' spellings (older and newer APIs); each spelling is an alias of one value. The numbers are those
''' that callers pass to AddField (1 Boolean, 2 Currency, 3 Date, 4 Integer, 5 String).</summary>
Public Enum enuContainerDataType
    dt_NONE = 0
    ctnBoolean = 1
    ctnCurrency = 2
    ctnDate = 3
    ctnInteger = 4
    ctnString = 5
    ctnYesNo = 6
    ctnMemo = 7
    ctnObject = 8
    dtEnumerado = 9
    Numeric = 10
    Array = 11
    dt_EXCEL = 12

    xString = ctnString
    dtString = ctnString
    cftString = ctnString
    cntSTRING = ctnString
    enuCNTDataTypeString = ctnString
    enuContainerDataTypeChar = ctnString
    enuEContainerTypeVChar = ctnString
    ftContainerString = ctnString
    dt_VARCHAR = ctnString
    [String] = ctnString

    xInteger = ctnInteger
    dtInteger = ctnInteger
    dtLong = ctnInteger
    cntLONG = ctnInteger
    enuContainerDataTypeInteger = ctnInteger
    ftContainerInt = ctnInteger
    dt_INTEGER = ctnInteger
    dt_BYTE = ctnInteger
    [Integer] = ctnInteger
    ctInteger = ctnInteger
    Int = ctnInteger
    edFieldInteger = ctnInteger
    ctdtString = ctnString
    edField = ctnString
    TIPO_STRING = ctnString
    ctdtMemo = ctnMemo

    dtCurrency = ctnCurrency
    cntCURRENCY = ctnCurrency
    enuCNTDataTypeCurrency = ctnCurrency
    enuContainerDataTypeCurrency = ctnCurrency
    dt_DECIMAL = ctnCurrency
    [Decimal] = ctnCurrency

    dtDate = ctnDate
    cntDATE = ctnDate
    enuContainerDataTypeDate = ctnDate
    dt_DATE = ctnDate
    [Date] = ctnDate

    Logical = ctnBoolean

    enuCNTDataTypeObject = ctnObject
    ftContainerObject = ctnObject
    [Object] = ctnObject
    ConsultaCaracter = ctnString
    AS_campo_string = ctnString
    CTSTRING = ctnString
    ContainerDataString = ctnString
    DataTypeText = ctnString
    clcTypeString = ctnString
    cmString = ctnString
    dctString = ctnString
    ftString = ctnString
    stringType = ctnString
    enuLongtext = ctnMemo
    ConsultaNumerica = ctnInteger
    AsInteger = ctnInteger
    ContainerDataInteger = ctnInteger
    ContainerDataLong = ctnInteger
    cdtInteger = ctnInteger
    cdtLong = ctnInteger
    clcTypeLong = ctnInteger
    cmInteger = ctnInteger
    dctInteger = ctnInteger
    dtaInteger = ctnInteger
    enuInteger = ctnInteger
    ftInteger = ctnInteger
    integerType = ctnInteger
    DataTypeNumeric = ctnCurrency
    ContainerDataDouble = ctnCurrency
    cmDouble = ctnCurrency
    dtDecimal = ctnCurrency
    enuCurrency = ctnCurrency
    ContainerDataDate = ctnDate
    cmTimeStamp = ctnDate
    dctDate = ctnDate
    enuDate = ctnDate
    ftDate = ctnDate
    tpData = ctnDate
    ContainerDataBoolean = ctnBoolean
    booleanType = ctnBoolean
    CTOBJECT = ctnObject
    cdtObject = ctnObject
    ContainerDataNone = dt_NONE
    cmUndefined = dt_NONE
End Enum

''' <summary>How a container filter compares a field with a value. The codes are those that the
''' filter combos keep in ItemData (1 "=" ... 7 "abc*", 8 "*abc*", 9 "*abc").</summary>
Public Enum enuContainerComparisonOperator
    ctnEqual = 1
    ctnNotEqual = 2
    ctnGreaterThan = 3
    ctnLessThan = 4
    ctnGreaterEqual = 5
    ctnLessEqual = 6
    ctnStartsLike = 7
    ''' <summary>Contains the value anywhere.</summary>
    ctnLike = 8
    ctnEndsLike = 9
    ''' <summary>The value is one of a ";"-separated list.</summary>
    ctnListHas = 10
    ctnListHasNot = 11

    cntEQUAL = ctnEqual
    Equal = ctnEqual
    NotEqual = ctnNotEqual
    GreaterThan = ctnGreaterThan
    GreaterEqualThan = ctnGreaterEqual
    LessThan = ctnLessThan
    LessEqualThan = ctnLessEqual
    Contains = ctnLike
    ContainsLeft = ctnStartsLike
    ContainsRight = ctnEndsLike
    ContainsList = ctnListHas
    NotContainsList = ctnListHasNot
End Enum

''' <summary>Browse (look-up window) a grid column opens; Nenhum for none.</summary>
Public Enum enuBrowse
    Nenhum = 0
End Enum

''' <summary>Options (parOpcoes) that the GP DAOs give a query by its weight: MAXIMA the
''' standard 512 that they pass elsewhere, MINIMA none.</summary>
Public Enum Import
    MINIMA = 0
    MAXIMA = 512
End Enum

''' <summary>Options (parOpcoes) of a query whose rows the DAO keeps while it works on them: the
''' standard 512.</summary>
Public Enum tpMemoCache
    tpCache = 512
End Enum

''' <summary>How supCreateRecordset opens a recordset.</summary>
Public Enum TipoRecordset
    SomenteLeitura = 4
    dbOpenSnapshot = 4
    dbOpenDynaset = 2
    ''' <summary>The whole table (the source is a table name).</summary>
    RS_ABRIR_TABELA = 1
    Dynaset = dbOpenDynaset
    Dinaset = dbOpenDynaset
    enuDynaset = dbOpenDynaset
    snpDynaset = dbOpenDynaset
    LeituraCriacaoEdicao = dbOpenDynaset
    MANIPULACAO = dbOpenDynaset
    TP_DYNASET = dbOpenDynaset
    SQLRowsetUpdatable = dbOpenDynaset
    RcAutomatico = dbOpenDynaset
    telaRow = dbOpenDynaset
    Snapshot = dbOpenSnapshot
    SOMENTE_LEITURA = dbOpenSnapshot
    eSnapShot = dbOpenSnapshot
    enuSnapshot = dbOpenSnapshot
    nuSnapshot = dbOpenSnapshot
    snpShortSnapshot = dbOpenSnapshot
    snpSnapshot = dbOpenSnapshot
    telaSnapshot = dbOpenSnapshot
    clcTipoRecordsetSomenteLeitura = dbOpenSnapshot
    sngChefeSemBlqLeitura = dbOpenSnapshot
    dbI2_Select = dbOpenSnapshot
    dbCriteriaApenasRegistrosAtivos = dbOpenSnapshot
    dbCriteriaSemCriterio = dbOpenSnapshot
    lngRsDBMS = dbOpenSnapshot
    ''' <summary>Rows read once, forwards.</summary>
    ForwardOnly = 8
    CursorTypeForwardOnly = ForwardOnly
    SQLRowset = ForwardOnly
    ''' <summary>A statement that returns no rows (INSERT, UPDATE, DELETE...).</summary>
    ActionQuery = 64
    Execucao = ActionQuery
    nuExecSQL = ActionQuery
    snpExecute = ActionQuery
    adCmdText = ActionQuery
    dbI2_Delete = ActionQuery
    Contador = ActionQuery
End Enum
