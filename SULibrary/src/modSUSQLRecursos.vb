Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports VBLibrary

''' <summary>
''' The framework's queries as the programs call them: recordsets opened into a variable or into
''' the shared glbSnapShot, numbered snapshots (glbMatrizSnapShot), queries read into objects,
''' values of the INI files and of a connection string, dates written for SQL, and the lock a
''' program takes on a shared resource within its transaction.
''' </summary>
Partial Public Module modSUSQL

    ''' <summary>The connection string of the database a look-up reads (the program's by default).</summary>
    Public glbConnect As String = ""
    ''' <summary>The recordset of the last supCreateRecordset called without a recordset.</summary>
    Public glbSnapShot As DAORecordset
    ''' <summary>The workspace that opens other databases by connection string.</summary>
    Public glbWorkSpace As New DAOWorkspace()
    ''' <summary>The rows that the last statement run by supCreateRecordset or supExecutaSQL touched.</summary>
    Public glbRegistrosExecuteSQL As Integer
    ''' <summary>Numbered snapshots kept open by supCreateRecordsetMatrizSnapshot.</summary>
    Public glbMatrizSnapShot As DAORecordset() = New DAORecordset(0) {}

    ''' <summary>The highest number of glbMatrizSnapShot in use.</summary>
    Public Property UBoundGlbMatrizSnapShot As Integer
        Get
            Return glbMatrizSnapShot.Length - 1
        End Get
        Set(value As Integer)
            ReDim Preserve glbMatrizSnapShot(value)
        End Set
    End Property

    ''' <summary>A statement that returns no rows: it is executed, not opened.</summary>
    Friend Function EhComandoSQL(ByVal parSQL As String) As Boolean
        Return Regex.IsMatch(If(parSQL, ""), "^\s*(INSERT|UPDATE|DELETE|CREATE|DROP|ALTER|TRUNCATE|EXEC|EXECUTE|GRANT|REVOKE|SET|DECLARE|IF|BEGIN|MERGE)\b", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>Opens a recordset over a table name or a query into parRecordset, or runs a
    ''' statement (or a batch, one statement a line) that returns no rows; an empty parSQL runs the
    ''' shared glbSQL. True when it worked; on failure the error is kept in glbMensagemErroODBC and
    ''' shown unless parOpcoes has 128 (the caller reports it).</summary>
    Public Function supCreateRecordset(ByVal parSQL As String, ByVal parOpcoes As Integer, ByVal parBancoDAO As Object, ByVal parBanco As DAODatabase, ByVal parTipo As TipoRecordset, ByVal parPlataforma As Integer, ByRef parRecordset As DAORecordset) As Boolean
        If String.IsNullOrEmpty(parSQL) Then parSQL = modSULIB.glbSQL
        Try
            Dim banco = BancoOuPadrao(If(parBanco, TryCast(parBancoDAO, DAODatabase)))
            If parTipo = TipoRecordset.ActionQuery OrElse EhComandoSQL(parSQL) Then
                banco.Execute(parSQL, parOpcoes)
                glbRegistrosExecuteSQL = banco.RecordsAffected
                parRecordset = Nothing
            Else
                parRecordset = banco.OpenRecordset(parSQL, parTipo, parOpcoes)
            End If
            Return True
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            glbNrErroODBC = NumeroErroODBC(ex)
            If MostraErroSQL(parOpcoes) Then supSMsgBox(ex.Message & vbCrLf & parSQL, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ' What supCreateRecordset's recordset argument holds when the caller leaves it out.
    Private Const SEM_RECORDSET As String = "<glbSnapShot>"

    ''' <summary>The same with any argument left out: no options, the program's database,
    ''' read-only rows (the platform is the database's own); without parRecordset the recordset
    ''' is left in glbSnapShot. (Its arguments are Object so that a call with all seven, whose
    ''' values need converting, still finds one form.)</summary>
    Public Function supCreateRecordset(ByVal SQL As String, Optional ByVal Options As Object = 0, Optional ByVal Banco As Object = Nothing, Optional ByVal BancoODBC As Object = Nothing,
                                       Optional ByVal TipoRecordset As Object = SULibrary.TipoRecordset.dbOpenSnapshot, Optional ByVal Plataforma As Object = 0, Optional ByRef Recordset As Object = SEM_RECORDSET) As Boolean
        Dim rs As DAORecordset = Nothing
        Dim ok = supCreateRecordset(SQL, CInt(If(Options, 0)), Banco, TryCast(BancoODBC, DAODatabase), CType(If(TipoRecordset, SULibrary.TipoRecordset.dbOpenSnapshot), SULibrary.TipoRecordset), CInt(If(Plataforma, 0)), rs)
        If TypeOf Recordset Is String AndAlso CStr(Recordset) = SEM_RECORDSET Then
            If ok AndAlso rs IsNot Nothing Then glbSnapShot = rs
        Else
            Recordset = rs
        End If
        Return ok
    End Function

    ''' <summary>supCreateRecordset with an error code for its result: 0 when it worked, else the
    ''' error's number (glbNrErroODBC).</summary>
    Public Function SQLCreateRecordset(ByVal parSQL As String, ByVal parOpcoes As Integer, ByVal parBancoDAO As Object, ByVal parBanco As DAODatabase, ByVal parTipo As TipoRecordset, ByVal parPlataforma As Integer, ByRef parRecordset As DAORecordset) As Short
        If supCreateRecordset(parSQL, parOpcoes, parBancoDAO, parBanco, parTipo, parPlataforma, parRecordset) Then Return 0
        Return CShort(If(glbNrErroODBC > 0 AndAlso glbNrErroODBC <= Short.MaxValue, glbNrErroODBC, 3146))
    End Function

    ''' <summary>The platform SQLCreateRecordset's callers pass: glbPlataforma.</summary>
    Public ReadOnly Property SQLPlataforma As Integer
        Get
            Return glbPlataforma
        End Get
    End Property

    ''' <summary>True when the query gives at least one row; False when it gives none, or when it
    ''' fails (then with the error in glbMensagemErroODBC, which is otherwise left empty).</summary>
    Public Function supExisteSQL(ByVal parSQL As String, Optional ByVal parOpcoes As Integer = 0, Optional ByVal parBanco As DAODatabase = Nothing) As Boolean
        Dim rs As DAORecordset = Nothing
        glbMensagemErroODBC = ""
        If Not supConsultaSQL(parSQL, parOpcoes, parBanco, rs) OrElse rs Is Nothing Then Return False
        Try
            Return Not rs.EOF
        Finally
            rs.Close()
        End Try
    End Function

    ''' <summary>Opens a query (read-only) into parRecordset; False when it fails.</summary>
    Public Function supConsultaSQL(ByVal SQL As String, Optional ByVal Options As Integer = 0, Optional ByVal BancoODBC As DAODatabase = Nothing, Optional ByRef snpResult As DAORecordset = Nothing) As Boolean
        Return supCreateRecordset(SQL, Options, Nothing, BancoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpResult)
    End Function

    ''' <summary>The same, for a query whose ? placeholders are bound to the values, in order; on
    ''' failure the error is kept in glbMensagemErroODBC and shown.</summary>
    Public Function supConsultaSQLParametros(ByVal parSQL As String, ByVal parBanco As DAODatabase, ByRef parRecordset As DAORecordset, ParamArray parValores As Object()) As Boolean
        Try
            parRecordset = New DAORecordset(supLeTabela(parSQL, parBanco, parValores))
            Return True
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            supSMsgBox(ex.Message & vbCrLf & parSQL, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Opens a query as snapshot number parIndice of glbMatrizSnapShot (closing the one
    ''' held there; the last one when no number is given); -1 (True) when it opened, 0 when it failed.</summary>
    Public Function supCreateRecordsetMatrizSnapshot(ByVal parSQL As String, Optional ByVal parOpcoes As Integer = 0, Optional ByVal parBancoDAO As Object = Nothing, Optional ByVal parBanco As DAODatabase = Nothing,
                                                     Optional ByVal parTipo As TipoRecordset = TipoRecordset.dbOpenSnapshot, Optional ByVal parPlataforma As Integer = plODBC, Optional ByVal parIndice As Integer = -1) As Integer
        If parIndice < 0 Then parIndice = UBoundGlbMatrizSnapShot
        Dim rs As DAORecordset = Nothing
        If Not supCreateRecordset(parSQL, parOpcoes, parBancoDAO, parBanco, parTipo, parPlataforma, rs) Then Return 0
        If parIndice > UBoundGlbMatrizSnapShot Then ReDim Preserve glbMatrizSnapShot(parIndice)
        If glbMatrizSnapShot(parIndice) IsNot Nothing Then glbMatrizSnapShot(parIndice).Close()
        glbMatrizSnapShot(parIndice) = rs
        Return -1
    End Function

    ''' <summary>Options of a query that asks for no cache (the standard 512).</summary>
    Public Enum DOMCONST_SUDataCache
        SUDataCacheSemCache = 512
    End Enum

    ''' <summary>The rows of a query as objects of T: each column fills the property (or field)
    ''' of the same name, case ignored (or the property whose DataMember bears that name); a column
    ''' without one is skipped.</summary>
    <Runtime.CompilerServices.Extension>
    Public Function supEnumeraSQL(Of T As New)(ByVal parSQL As String, Optional ByVal parOpcoes As Integer = 0, Optional ByVal parDataBasePPA As DAODatabase = Nothing) As IEnumerable(Of T)
        Return ComoObjetos(Of T)(supLeTabela(parSQL, parDataBasePPA))
    End Function

    ''' <summary>The same, for a query whose ? placeholders are bound to the values, in order.</summary>
    Public Function supEnumeraSQLParametros(Of T As New)(ByVal parSQL As String, ByVal parBanco As DAODatabase, ParamArray parValores As Object()) As IEnumerable(Of T)
        Return ComoObjetos(Of T)(supLeTabela(parSQL, parBanco, parValores))
    End Function

    ''' <summary>The table's rows as objects of T, as a recordset reads them (DAORecordset.AsEnumerable).</summary>
    Private Function ComoObjetos(Of T As New)(ByVal tabela As DataTable) As IEnumerable(Of T)
        Return New DAORecordset(tabela).AsEnumerable(Of T)().ToList()
    End Function

    ''' <summary>The value of an entry of an INI file section (parPadrao, "" unless given, when it is not there).</summary>
    Public Function supRetornaValorEntradaINI(ByVal parArquivoINI As String, ByVal parSecao As String, ByVal parEntrada As String, Optional ByVal parPadrao As String = "") As String
        Dim valor As String = Nothing
        Return If(supLeSecaoINI(parArquivoINI, parSecao).TryGetValue(parEntrada, valor), valor, parPadrao)
    End Function

    ''' <summary>The value of a key of a connection string ("DATABASE" of "DSN=x;DATABASE=y" is
    ''' y); parPadrao when the key is not there.</summary>
    Public Function supRetornaParametro(ByVal parConexao As String, ByVal parChave As String, Optional ByVal parPadrao As String = "") As String
        For Each parte In If(parConexao, "").Split(";"c)
            Dim p = parte.IndexOf("="c)
            If p > 0 AndAlso String.Equals(parte.Substring(0, p).Trim(), parChave, StringComparison.OrdinalIgnoreCase) Then Return parte.Substring(p + 1).Trim()
        Next
        Return parPadrao
    End Function

    ''' <summary>A date as a SQL literal: 'yyyy-mm-dd' (with the time when it has one).</summary>
    Public Function supRetornaDataSQL(ByVal parData As Object) As String
        If supIsNull(parData) OrElse CStr(parData).Trim() = "" Then Return "NULL"
        Dim d = CDate(parData)
        Return "'" & d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>Writes a statement of the programs' Access dialect for the platform: # dates
    ''' become quoted ISO dates, True/False become -1/0, double-quoted text becomes single-quoted
    ''' and * in LIKE patterns becomes %.</summary>
    Public Function supConverteSQL(ByVal parSQL As String, ByVal parOpcoes As Integer, ByVal parPlataforma As Integer) As String
        Dim sql = If(parSQL, "")
        sql = Regex.Replace(sql, "#(\d{1,2})/(\d{1,2})/(\d{4})#", Function(m) String.Format("'{0}-{1:00}-{2:00}'", m.Groups(3).Value, CInt(m.Groups(1).Value), CInt(m.Groups(2).Value)))
        sql = Regex.Replace(sql, "\bTRUE\b", "-1", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bFALSE\b", "0", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, """((?:[^""]|"""")*)""", Function(m) "'" & m.Groups(1).Value.Replace("""""", """").Replace("'", "''") & "'")
        sql = Regex.Replace(sql, "(LIKE\s+'[^']*)'", Function(m) m.Groups(1).Value.Replace("*", "%") & "'", RegexOptions.IgnoreCase)
        Return sql
    End Function

    ''' <summary>Takes, within the open transaction, the exclusive lock named parRecurso (one
    ''' program at a time works on it until the transaction ends); False when another holds it
    ''' past the wait.</summary>
    Public Function supBloqueiaTabela(ByVal parBanco As DAODatabase, ByVal parRecurso As String, ByVal parPlataforma As Integer) As Boolean
        Try
            Using cmd = ComandoComParametros(parBanco, "DECLARE @r INT; EXEC @r = sp_getapplock @Resource = ?, @LockMode = 'Exclusive', @LockOwner = 'Transaction', @LockTimeout = 30000; SELECT @r", parRecurso)
                Return CInt(cmd.ExecuteScalar()) >= 0
            End Using
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            supSMsgBox("Não foi possível bloquear " & parRecurso & ": " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>What supTrataDependenciaTabela does with a table's constraints.</summary>
    Public Enum enuFuncaoDependencia
        enuListar = 1
        enuRemover = 2
    End Enum

    ''' <summary>The constraints (primary key, unique, foreign keys, checks) of a table, or only
    ''' those on one of its columns when parCampo is given, which stand in the way of changing or
    ''' dropping it: 1 lists them in glbSnapShot (Type "CONSTRAINT" and Name, as the callers drop
    ''' them), 2 drops them (glbSnapShot then lists those left: none when all went). False, with the
    ''' error kept in glbMensagemErroODBC and shown, when it failed.</summary>
    Public Function supTrataDependenciaTabela(ByVal parBancoDAO As Object, ByVal parBanco As DAODatabase, ByVal parPlataforma As Integer, ByVal parTabela As String,
                                              Optional ByVal parCampo As String = "", Optional ByVal parFuncao As enuFuncaoDependencia = enuFuncaoDependencia.enuRemover) As Boolean
        Try
            Dim banco = BancoOuPadrao(If(parBanco, TryCast(parBancoDAO, DAODatabase)))
            Dim dependencias = LeDependencias(banco, parTabela, If(parCampo, ""))
            If parFuncao = enuFuncaoDependencia.enuRemover AndAlso dependencias.Rows.Count > 0 Then
                For Each linha As DataRow In dependencias.Rows
                    banco.Execute("ALTER TABLE " & parTabela & " DROP CONSTRAINT " & CStr(linha("Name")))
                Next
                dependencias = LeDependencias(banco, parTabela, If(parCampo, ""))
            End If
            glbSnapShot = New DAORecordset(dependencias)
            Return True
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            supSMsgBox("Não foi possível tratar as dependências da tabela " & parTabela & ": " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>The table's constraints (on the column, when one is named), foreign keys first.</summary>
    Private Function LeDependencias(ByVal parBanco As DAODatabase, ByVal parTabela As String, ByVal parCampo As String) As DataTable
        ' A not-null column is no constraint to drop (some servers list it as a check named *_not_null).
        Dim sql = "SELECT DISTINCT 'CONSTRAINT' AS Type, TC.CONSTRAINT_NAME AS Name, CASE TC.CONSTRAINT_TYPE WHEN 'FOREIGN KEY' THEN 0 ELSE 1 END AS nrOrdem" &
                  " FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS TC WHERE UPPER(TC.TABLE_NAME) = ?" &
                  " AND TC.CONSTRAINT_TYPE IN ('PRIMARY KEY', 'UNIQUE', 'FOREIGN KEY', 'CHECK') AND TC.CONSTRAINT_NAME NOT LIKE '%not_null'"
        If parCampo = "" Then Return supLeTabela(sql & " ORDER BY nrOrdem, Name", parBanco, parTabela.ToUpperInvariant())
        Return supLeTabela(sql & " AND EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE CU WHERE CU.CONSTRAINT_NAME = TC.CONSTRAINT_NAME AND UPPER(CU.COLUMN_NAME) = ?)" &
                           " ORDER BY nrOrdem, Name", parBanco, parTabela.ToUpperInvariant(), parCampo.ToUpperInvariant())
    End Function

End Module

''' <summary>What the framework adds to a recordset.</summary>
Public Module extDAORecordset

    ''' <summary>The recordset's rows (from the current one on) as objects of T, as DAORecordset.AsEnumerable.</summary>
    <Runtime.CompilerServices.Extension>
    Public Function AsEnumerable(Of T As New)(ByVal parRecordset As DAORecordset) As IEnumerable(Of T)
        Return parRecordset.AsEnumerable(Of T)()
    End Function
End Module
