''' <summary>
''' The names the upgrade steps give the kinds, options and platforms they pass to the framework's
''' SQL routines (supCreateRecordset, supExecutaSQL, funExecutaSQLEx), and the few globals they share,
''' each under the name its file uses. A kind of recordset only says how the rows are opened:
''' a statement that returns no rows is run whatever the kind. Options are DAO's: 128 fails on error
''' (the caller reports it), 512 sees changes; 0 is none.
''' </summary>
Public Module modDeclaracoesVersao

    ' Kinds of recordset: statements run (they return no rows).
    Public Const eSqlServerDirect As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TIPO_EXECUTESQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const TIPO_EXECUTE As TipoRecordset = TipoRecordset.ActionQuery
    Public Const CRIANDO_TABELA As TipoRecordset = TipoRecordset.ActionQuery
    Public Const paraInserir As TipoRecordset = TipoRecordset.ActionQuery
    Public Const supRecordsetTipoExecucaoSQL As TipoRecordset = TipoRecordset.ActionQuery
    Public Const objNextstep As TipoRecordset = TipoRecordset.ActionQuery
    Public Const uCreateReplicaResult As TipoRecordset = TipoRecordset.ActionQuery
    Public Const tpNoConsistency As TipoRecordset = TipoRecordset.ActionQuery
    Public Const CURSOR_TYPE_LOGS_QUERIES As TipoRecordset = TipoRecordset.ActionQuery
    ' Rows that may be changed (Edit, AddNew).
    Public Const tpOpenDynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SQL_DBTIPORECORDSET_Dynamic As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TIPO_SCROLLOCK As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const SUE_snpUpdate As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const gc_OpenKeySet As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const sqlOpenSnapShotUpdatable As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const snpInclusao As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TipoRecordsetLEITURAEESCRITA As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TIPO_RECORDSET_AVANCADO As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TABLE_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const dynaset As TipoRecordset = TipoRecordset.dbOpenDynaset
    Public Const TP_RS_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    ' Rows read forwards once.
    Public Const tpARfrwd As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const SCR_OpenForwardOnly As TipoRecordset = TipoRecordset.ForwardOnly
    Public Const OLEDB_FORWARD_ONLY As TipoRecordset = TipoRecordset.ForwardOnly
    ' Rows read only.
    Public Const PFW_SOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ADOTYPE_OMISSAO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUCONST_DBKIT_CONFIG As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const glbRecordsetAberto As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const gc_Snapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const Type_Snapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TABLE_SOMENTE_LEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const paraListar As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const sqlOpenSnapShot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const snpPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const RS_somente_Leitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TSPadrao As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SCR_Default As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const SUE_snpSnapShotRO As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const CURSOR_TYPE_SNAPSHOT_OPTIMISTIC As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supAbreComoSomenteLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const supRecordsetTipoLeitura As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const tpOpneSnapshotDB As TipoRecordset = TipoRecordset.dbOpenSnapshot

    ' Options of the statement.
    Public Const e128_IgnoraErrosDuplicidade As Integer = 128
    Public Const ADO_EXECUTE_NO_RECORDS As Integer = 128
    Public Const e512_Informa As Integer = 512
    Public Const PARAMETRO_SEM_CONVERSAO As Integer = 0
    Public Const tpNone As Integer = 0
    Public Const NADA As Integer = 0
    Public Const ERROR_OPTIONS_NONE As Integer = 0
    Public Const tpBuscaEmpresa As Integer = 0
    Public Const tpSemIntegridade As Integer = 0
    Public Const TSDefault As Integer = 0
    Public Const TSTabela As Integer = 0
    Public Const DAO_CRIAR_TABELA_INDICE_PRIMARIO As Integer = 0
    Public Const MSG As Integer = 0
    Public Const SQL As Integer = 0

    Public Enum odtModoRetorno
        odtNENHUM = 0
    End Enum

    Public Enum tpExecutaSQL
        ComFlushCache = 0
    End Enum

    Public Enum ModoExecucaoEnum
        ExePrincipal = 0
        ExeFailOnError = 128
    End Enum

    Public Enum enExecucaoSQL
        esNenhum = 0
        esFailOnError = 128
        esSeeChanges = 512
    End Enum

    Public Enum TipoExecucao
        PARAMETRO_SEM_CONVERSAO = 0
    End Enum

    Public Enum eTipoExecucaoSQL
        dbExecuteSQL = 0
        dbExecuteODBC = 0
    End Enum

    Public Enum DBExecutarSQLOpcoes
        dbSQLPadrao = 0
    End Enum

    Public Enum eConn
        None = 0
    End Enum

    Public Enum ConexaoDB
        DB_Gestao = 0
    End Enum

    ' Platforms (glbPlataforma): Access 1, SQL Server 2, Oracle 3.
    Public Const SQLServer As Integer = enuPlataforma.SQLServer
    Public Const DAO As Integer = enuPlataforma.Access
    Public Const PFW_BANCO_ACCESS As Integer = enuPlataforma.Access
    Public Const PFW_BANCO_SQLServer2000 As Integer = enuPlataforma.SQLServer
    Public Const PFW_BANCO_SQLServer2005 As Integer = enuPlataforma.SQLServer
    Public Const TP_ACCESS As Integer = enuPlataforma.Access
    Public Const TP_SQLSERVER As Integer = enuPlataforma.SQLServer
    Public Const plSQLServer As Integer = enuPlataforma.SQLServer
    Public Const plOracle8 As Integer = enuPlataforma.Oracle
    Public Const glbOrigemAccess As Integer = enuPlataforma.Access
    Public Const glbOrigemSqlServer As Integer = enuPlataforma.SQLServer

    Public Enum enumPlataforma
        pAccess = enuPlataforma.Access
        pSQLServer = enuPlataforma.SQLServer
    End Enum

    Public Enum ABSplataformaTXT
        plaMSACCESS = enuPlataforma.Access
        plaMSSQLServer = enuPlataforma.SQLServer
    End Enum

    Public Enum ModPlataforma
        paAccess = enuPlataforma.Access
    End Enum

    ''' <summary>The kind of movement of a personnel act (SOLLERIO_AtoPessoal.cdTipoMovimentoAto), as 113's screen lists them.</summary>
    Public Enum TipoMovimentoAto
        eEntrada = 1
        eSaida = 2
        eAfastamento = 3
        eRetornoAfastamento = 4
        eAlteracao = 5
    End Enum

    ''' <summary>The FENRETEC events' kinds of movement (GP.Dominio's TipoMovimentoFuncionario).</summary>
    Public Enum EventosFENRETEC
        Rescisao = Global.GP.Dominio.Enums.TipoMovimentoFuncionario.Rescisao
        Extincao = Global.GP.Dominio.Enums.TipoMovimentoFuncionario.ExtincaoVinculo
    End Enum

    ''' <summary>AuditaBaseDados' answer: 0 when the table or field is missing.</summary>
    Public Enum enStatus
        stError = 0
    End Enum

    ''' <summary>AuditaBaseDados_AuditaDB's size: 0 checks no size (a number).</summary>
    Public Enum eTipo
        Numero = 0
    End Enum

    ''' <summary>funRemoveStatisticsConstraintsTabela's kind: 0 takes statistics and constraints alike.</summary>
    Public Const tpQualquerStatistics As Short = 0
    Public Const tpTrataDependenciaDEFAULT As enuFuncaoDependencia = enuFuncaoDependencia.enuRemover

    Public Const MSGBOX_EXCLAMACAO As Integer = MsgBoxStyle.Exclamation

    ' The versions of the upgrades that name theirs.
    Public Const VERSAO_5080400 As Integer = 5080400
    Public Const VERSAO5110200 As Integer = 5110200
    Public Const VERSAO5110202 As Integer = 5110202

    ''' <summary>The company's country, state and its abbreviation, as the last RetornaSiglaUFEmpresa read them.</summary>
    Public gl_cdPais As Short
    Public gl_cdUF As Short
    Public gl_sgUF As String = ""

    ''' <summary>The users' database of the update, when one is open (closed at the end of AtualizaVersao).</summary>
    Public glbUsuarioXXX As DAODatabase

    Public Const sysError As String = "Erro"

    ''' <summary>VB6's Chr$: the character of the code, as text.</summary>
    Public Function Chr(ByVal parCodigo As Integer) As String
        Return Microsoft.VisualBasic.Strings.Chr(parCodigo).ToString()
    End Function

    ''' <summary>VB6's SendKeys statement.</summary>
    Public Sub SendKeys(ByVal parTeclas As String, Optional ByVal parEspera As Boolean = False)
        supSendKeys(parTeclas, parEspera)
    End Sub

    ''' <summary>The bytes of this library's resource parNome (a template shipped with it); an error when it has none.</summary>
    Public Function CarregaResource(ByVal parNome As String) As Byte()
        Dim locAssembly As Reflection.Assembly = GetType(modDeclaracoesVersao).Assembly
        Dim locRecurso As String = Array.Find(locAssembly.GetManifestResourceNames(), Function(n) n.EndsWith("." & parNome, StringComparison.OrdinalIgnoreCase) OrElse n.Equals(parNome, StringComparison.OrdinalIgnoreCase))
        If locRecurso Is Nothing Then Throw New IO.FileNotFoundException("Recurso não encontrado: " & parNome)
        Using locFluxo As IO.Stream = locAssembly.GetManifestResourceStream(locRecurso), locMemoria As New IO.MemoryStream
            locFluxo.CopyTo(locMemoria)
            Return locMemoria.ToArray()
        End Using
    End Function

End Module
