' Wraps the SULibrary SQL helpers in static methods that run queries and statements against
' glbDataBaseODBC or a database the caller passes. Failures reported as a False result, or as any
' result other than -1, are turned into exceptions that carry glbMensagemErroODBC. Reads go
' through ConsultaEx, which LerValor and its typed wrappers, ConsultaScalar and
' ConsultaTemRegistros build on. Writes go through ExecutaEx, which the table, index, constraint
' and identity helpers reach through ExecutaSemConversao, RawExecuta or directly. The ...ToSQL
' formatters render .NET values as SQL literals, and GerarScriptInsert and the AND-condition
' builders assemble statement text from them. The Obsolete members keep the older calls that
' return values instead of throwing.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class clsSQL

    ''' <summary>
    ''' Legacy call that returns supConsultaSQL's Boolean and fills pSnapshot without throwing;
    ''' pParametros is passed unchanged, without the 128 that ConsultaEx adds.
    ''' </summary>
    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.Consulta ao invés deste!")>
    Shared Function ConsultaSqlPadrao(pSql As String, ByRef pSnapshot As DAORecordset, Optional pParametros As Integer = 0) As Boolean
        ConsultaSqlPadrao = supConsultaSQL(pSql, pParametros, glbDataBaseODBC, pSnapshot)
    End Function

    ''' <summary>
    ''' Legacy counterpart of Executa: returns supExecutaSQL's Boolean for glbDataBaseODBC instead
    ''' of raising on failure.
    ''' </summary>
    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.Executa ao invés deste!")>
    Shared Function ExecutaSqlPadrao(pSql As String, Optional pParametros As Integer = 0) As Boolean
        ExecutaSqlPadrao = supExecutaSQL(pSql, pParametros, glbDataBaseODBC)
    End Function

    '========= A partir daqui, tudo deve disparar exceção ao menor erro

    Shared Sub Consulta(pSql As String, ByRef pSnapshot As DAORecordset, Optional pParametros As Integer = 0)
        ' Always queries glbDataBaseODBC; use ConsultaEx for another database. pSnapshot receives
        ' an open recordset, which callers close, as LerValor does in its Finally block.
        ConsultaEx(pSql, pSnapshot, glbDataBaseODBC, pParametros)
    End Sub

    Shared Sub Executa(pSql As String, Optional pParametros As Integer = 0)
        ExecutaEx(pSql, glbDataBaseODBC, pParametros)
    End Sub

    ''' <summary>
    ''' Sends only the flag value 512, ignoring any caller flags; the schema helpers below send
    ''' their DDL through here.
    ''' </summary>
    Shared Sub ExecutaSemConversao(pSQL As String)
        ExecutaEx(pSQL, glbDataBaseODBC, 512)
    End Sub

    ''' <summary>
    ''' ORs 128 into the caller's flags, so it is set even when absent, and turns a False from
    ''' supConsultaSQL into an exception. pDatabase is passed on as given, Nothing included.
    ''' </summary>
    Shared Sub ConsultaEx(pSql As String, ByRef pSnapshot As DAORecordset, pDatabase As DAODatabase, Optional pParametros As Integer = 0)

        If Not supConsultaSQL(pSql, pParametros Or 128, pDatabase, pSnapshot) Then
            Throw New Exception(glbMensagemErroODBC)
        End If

    End Sub

    ''' <summary>
    ''' Executes through supCreateRecordset as TipoRecordset.Execucao on glbPlataforma; only a
    ''' return of -1 counts as success, and every other value throws.
    ''' </summary>
    Shared Sub ExecutaEx(pSql As String, pDatabase As DAODatabase, Optional pParametros As Integer = 0)

        If supCreateRecordset(pSql, pParametros Or 128, Nothing, pDatabase, TipoRecordset.Execucao, glbPlataforma) <> -1 Then
            Throw New Exception(glbMensagemErroODBC)
        End If

    End Sub

    Shared Sub MatrizSnapshot(pSql As String, pIndice As Integer, Optional pParametros As Integer = 0)

        MatrizSnapshotEx(pSql, pIndice, glbDataBaseODBC, pParametros)

    End Sub

    ''' <summary>
    ''' Same -1 success rule as ExecutaEx; no recordset comes back to the caller, and pIndice is
    ''' handed to the library as is.
    ''' </summary>
    Shared Sub MatrizSnapshotEx(pSql As String, pIndice As Integer, pDatabase As DAODatabase, Optional pParametros As Integer = 0)

        If supCreateRecordsetMatrizSnapshot(pSql, pParametros Or 128, Nothing, pDatabase, TipoRecordset.Snapshot, glbPlataforma, pIndice) <> -1 Then
            Throw New Exception(glbMensagemErroODBC)
        End If

    End Sub

    ''' <summary>
    ''' True when the query yields at least one row; uses flag 512 with the given database (Nothing
    ''' by default) and closes the recordset in Finally.
    ''' </summary>
    Shared Function ConsultaTemRegistros(pSql As String, Optional pDatabase As DAODatabase = Nothing) As Boolean

        Dim sns As DAORecordset
        ConsultaEx(pSql, sns, pDatabase, 512)

        Try
            Return Not sns.EOF
        Finally
            sns.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reads from the first row only. An empty pCampo takes the first column; otherwise FindCampo
    ''' matches the name ignoring case, and an unknown name throws. No row returns ValorPadrao
    ''' unless ExigeRegistro makes it throw; a null field also returns ValorPadrao through
    ''' ValueOrDef. Consulta runs before the Try, so if it throws there is nothing to close.
    ''' </summary>
    Shared Function LerValor(pSql As String, Optional pCampo As String = "", Optional ValorPadrao As Object = Nothing, Optional ExigeRegistro As Boolean = False) As Object
        Dim sns As DAORecordset : Consulta(pSql, sns, 512)
        Try
            If sns.EOF Then
                If ExigeRegistro Then
                    Throw New Exception($"Não há registro no SQL: {pSql}")
                End If
                Return ValorPadrao
            End If
            Dim field As DAOField
            If pCampo = String.Empty Then
                field = sns(0)
            Else
                field = FindCampo(pCampo, sns)
                If field Is Nothing Then
                    Throw New Exception($"Campo '{pCampo}' não encontrado no SQL: {pSql}")
                End If
            End If
            Return ValueOrDef(field, ValorPadrao)
        Finally
            sns.Close()
        End Try
    End Function

    ''' <summary>
    ''' Null or no row comes back as an empty string, never Nothing.
    ''' </summary>
    Shared Function LerValorAsString(pSql As String) As String
        Return CStr(LerValor(pSql, "", String.Empty))
    End Function

    ''' <summary>
    ''' Null or no row gives 0; CShort throws OverflowException for a value outside the Short range,
    ''' e.g. 40000.
    ''' </summary>
    Shared Function LerValorAsShort(pSql As String) As Short
        Return CShort(LerValor(pSql, "", 0))
    End Function

    Shared Function LerValorAsInteger(pSql As String) As Integer
        Return CInt(LerValor(pSql, "", 0))
    End Function

    ''' <summary>
    ''' Null or no row gives an empty Integer?; DirectCast needs the field to hold a boxed Integer,
    ''' so a Long raises InvalidCastException.
    ''' </summary>
    Shared Function LerValorAsIntegerNullable(pSql As String) As Integer?
        Return DirectCast(LerValor(pSql, "", Nothing), Integer?)
    End Function

    Shared Function LerValorAsDecimal(pSql As String) As Decimal
        Return CDec(LerValor(pSql, "", 0))
    End Function

    ''' <summary>
    ''' Null or no row gives Date.MinValue, which DataToSQL and DataHoraToSQL render back as NULL.
    ''' </summary>
    Shared Function LerValorAsDate(pSql As String) As Date
        Return CDate(LerValor(pSql, "", Date.MinValue))
    End Function

    Shared Function LerValorAsBoolean(pSql As String) As Boolean
        Return CBool(LerValor(pSql, "", False))
    End Function

    ''' <summary>
    ''' Null or no row passes Nothing to CType, giving T's default value, which is 0 for an enum.
    ''' </summary>
    Shared Function LerValorAsEnum(Of T)(pSql As String) As T
        Return CType(LerValor(pSql, "", Nothing), T)
    End Function

    ''' <summary>
    ''' Turns a False from supLogAtualizacao into an exception with a fixed message.
    ''' </summary>
    Shared Sub LogAtualizacao(pOpcao As Object, pInfo As String)
        If Not modSULIB.supLogAtualizacao(pOpcao, pInfo) Then
            Throw New Exception("Erro ao registrar log de evento")
        End If
    End Sub

    Shared Function CampoExiste(pCampo As String, pSnapshot As DAORecordset) As Boolean
        Return FindCampo(pCampo, pSnapshot) IsNot Nothing
    End Function

    ''' <summary>
    ''' Linear scan with ordinal case-insensitive comparison; returns the first match, or Nothing
    ''' when no field has the name.
    ''' </summary>
    Shared Function FindCampo(pCampo As String, pSnapshot As DAORecordset) As DAOField
        For Each field As DAOField In pSnapshot.Fields
            If field.Name.Equals(pCampo, StringComparison.OrdinalIgnoreCase) Then
                Return field
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Only DAONull is replaced; values such as 0 or an empty string come back as stored.
    ''' </summary>
    Shared Function ValueOrDef(field As DAOField, DefaultValue As Object) As Object
        If TypeOf field.Value IsNot DAONull Then Return field.Value Else Return DefaultValue
    End Function

    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.GetLastIdentity ao invés deste!")>
    Shared Function RetornaValorIdentity() As Integer
        RetornaValorIdentity = CInt(supValorSQL("SELECT @@IDENTITY ID ", 0, glbDataBaseODBC, "ID", 0))
    End Function

    Shared Function GetLastIdentity() As Integer
        GetLastIdentity = CInt(LerValor("select @@IDENTITY"))
    End Function

    ''' <summary>
    ''' Legacy: supValorSQL with fallback 0, converted by CDec; no exception is raised here.
    ''' </summary>
    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.LerValorAsDecimal ao invés deste!")>
    Shared Function RetornaValorSqlDecimal(pSql As String, pCampo As String) As Decimal
        RetornaValorSqlDecimal = CDec(supValorSQL(pSql, 0, glbDataBaseODBC, pCampo, 0))
    End Function

    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.LerValorAsInteger ao invés deste!")>
    Shared Function RetornaValorSqlInteiro(pSql As String, pCampo As String) As Integer
        RetornaValorSqlInteiro = CInt(supValorSQL(pSql, 0, glbDataBaseODBC, pCampo, 0))
    End Function

    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.LerValorAsString ao invés deste!")>
    Shared Function RetornaValorSqlString(pSql As String, pCampo As String) As String
        RetornaValorSqlString = CStr(supValorSQL(pSql, 0, glbDataBaseODBC, pCampo, String.Empty))
    End Function

    ''' <summary>
    ''' A Nothing from supValorSQL becomes Date.MinValue under CDate; the date is formatted
    ''' dd/MM/yyyy for fugDataValida, and a False from it yields Nothing.
    ''' </summary>
    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.LerValorAsDate ao invés deste!")>
    Shared Function RetornaValorSqlDatePadraoNothing(pSql As String, pCampo As String) As Date?

        Dim vlDataRetorno As Date = CDate(supValorSQL(pSql, 0, glbDataBaseODBC, pCampo, Nothing))

        If modXLIB.fugDataValida(vlDataRetorno.ToString("dd/MM/yyyy")) Then
            RetornaValorSqlDatePadraoNothing = vlDataRetorno
        Else
            RetornaValorSqlDatePadraoNothing = Nothing
        End If

    End Function

    'Adaptação do campo de acordo com a versão do SQ
    'ENTRADA: <Campo com as casas decimais serão reduzidas a 8 casas>
    'DESCRIÇÃO: A função irá controlar a precisão  do campo numérico
    Shared Function CastAsDecimal(aField As String) As String
        ' Returns SQL text only: CastAsDecimal("qt") gives CAST(qt as DECIMAL(18,8)), i.e. 18
        ' digits with 8 after the point.
        Return $"CAST({aField} as DECIMAL(18,8))"
    End Function

    'Multiplica e arredonda o valor
    'PARÂMETROS DE ENTRADA:
    '-aField <Campo com as casas decimais serão reduzidas a 8 casas>
    '-iCasas<Número de casas decimais que o campo final deverá ter>
    'DESCRIÇÃO: O VB não arredonda corretamente um número, esta função faz esse serviço
    Shared Function CastAsDecMultiplyRound(aField1 As String, aField2 As String, iCasas As Short) As String
        ' The server does the rounding: ("qt", "vl", 2) gives ROUND(CAST(qt as DECIMAL(18,8)) *
        ' CAST(vl as DECIMAL(18,8)), 2).
        Return $"ROUND({CastAsDecimal(aField1)} * {CastAsDecimal(aField2)}, {iCasas})"
    End Function

    ''' <summary>
    ''' Returns the first column as stored, with DAONull left as is, unlike LerValor; an empty
    ''' result throws.
    ''' </summary>
    Shared Function ConsultaScalar(pSql As String, Optional pDatabase As DAODatabase = Nothing) As Object
        Dim sns As DAORecordset

        ConsultaEx(pSql, sns, pDatabase, 512)

        Try
            If sns.EOF Then Throw New Exception("Consulta scalar sem registro")
            Return sns(0).Value
        Finally
            sns.Close()
        End Try
    End Function

    ''' <summary>
    ''' Matches sys.tables by name alone, so a table of that name in any schema counts.
    ''' </summary>
    Shared Function TableExists(tableName As String, Optional Database As DAODatabase = Nothing) As Boolean
        Return ConsultaTemRegistros($"select 1 from sys.tables where name='{tableName}'", Database)
    End Function

    ''' <summary>
    ''' With CheckExists off, the drop always runs.
    ''' </summary>
    Shared Sub DropTable(tableName As String, Optional CheckExists As Boolean = True, Optional Database As DAODatabase = Nothing)
        If CheckExists Then
            If Not TableExists(tableName, Database) Then Exit Sub
        End If

        ExecutaEx($"drop table {tableName}", Database, 512)
    End Sub

    Shared Sub ReiniciaCampoID(tableName As String, Optional Database As DAODatabase = Nothing)
        ExecutaEx($"DBCC CHECKIDENT('{tableName}', RESEED, 0)", Database, 512)
    End Sub

    Shared Function FieldExists(tableName As String, fieldName As String, Optional Database As DAODatabase = Nothing) As Boolean
        Return ConsultaTemRegistros(
            "select 1 from sys.tables tb join sys.columns col on col.object_id=tb.object_id" &
            $" where tb.name='{tableName}'" &
            $"   and col.name='{fieldName}'", Database)
    End Function

    ''' <summary>
    ''' Looks the name up in sys.indexes across all tables, not within one table.
    ''' </summary>
    Shared Function IndexExists(indexName As String, Optional Database As DAODatabase = Nothing) As Boolean
        Return ConsultaTemRegistros($"select 1 from sys.indexes where name='{indexName}'", Database)
    End Function

    ''' <summary>
    ''' Existence is tested through IndexExists with no database argument, while the drop goes to
    ''' glbDataBaseODBC through ExecutaSemConversao; the table is always qualified with dbo.
    ''' </summary>
    Shared Sub DropConstraint(indexName As String, tableName As String, Optional verificarExistencia As Boolean = True)
        If verificarExistencia Then
            If Not IndexExists(indexName) Then Exit Sub
        End If

        ExecutaSemConversao($"ALTER TABLE [dbo].[{tableName}] DROP CONSTRAINT [{indexName}]")
    End Sub

    ''' <summary>
    ''' Column names are joined with commas as given, without brackets, and no existence check is
    ''' made first.
    ''' </summary>
    Shared Sub CreateUniqueConstraint(indexName As String, tableName As String, fields() As String)
        Dim sFields As String = String.Join(",", fields)

        ExecutaSemConversao($"ALTER TABLE [dbo].[{tableName}] ADD CONSTRAINT [{indexName}] UNIQUE ({sFields})")
    End Sub

    Shared Function ForeignKeyExists(fkName As String, Optional Database As DAODatabase = Nothing) As Boolean
        Return ConsultaTemRegistros($"select 1 from sys.foreign_keys where name='{fkName}'", Database)
    End Function

    ''' <summary>
    ''' With CheckAlready, an existing key of that name makes this a no-op. The column lists pair by
    ''' position: {"A","B"} and {"X","Y"} give FOREIGN KEY (A,B) REFERENCES ref (X,Y).
    ''' </summary>
    Shared Sub CreateForeignKey(fkName As String, tableName As String, fieldsKey() As String, tableRef As String, fieldsRef() As String, Optional Database As DAODatabase = Nothing, Optional CheckAlready As Boolean = True)
        If CheckAlready Then
            If ForeignKeyExists(fkName, Database) Then Exit Sub
        End If

        RawExecuta($"ALTER TABLE {tableName} ADD CONSTRAINT [{fkName}] FOREIGN KEY ({String.Join(",", fieldsKey)})" &
            $" REFERENCES {tableRef} ({String.Join(",", fieldsRef)})", Database)
    End Sub

    ''' <summary>
    ''' With CheckAlready, a key that is not found is skipped rather than dropped.
    ''' </summary>
    Shared Sub DropForeignKey(fkName As String, tableName As String, Optional Database As DAODatabase = Nothing, Optional CheckAlready As Boolean = True)
        If CheckAlready Then
            If Not ForeignKeyExists(fkName, Database) Then
                Exit Sub
            End If
        End If

        RawExecuta($"alter table {tableName} drop constraint [{fkName}]", Database)
    End Sub

    ''' <summary>
    ''' Row shape for the index query in CriarCampoIdentity; its column aliases match these property
    ''' names.
    ''' </summary>
    Private Class clsInternal_IndexCol
        Public Property Nome_Indice As String
        Public Property Nome_Coluna As String
        Public Property Primary_Key As Boolean
    End Class

    ''' <summary>
    ''' Keeps only PRIMARY KEY constraints joined to their key columns; TOP 1 1 suffices because
    ''' only existence matters.
    ''' </summary>
    Shared Function ColunaEhPrimaryKey(tableName As String, columnName As String, Optional Database As DAODatabase = Nothing) As Boolean
        Return ConsultaTemRegistros(
            "SELECT TOP 1 1 " & _
            "   FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS AS TC " & _
            "  INNER Join INFORMATION_SCHEMA.KEY_COLUMN_USAGE AS KU " & _
            "     ON TC.CONSTRAINT_TYPE = 'PRIMARY KEY' " & _
            "    And TC.CONSTRAINT_NAME = KU.CONSTRAINT_NAME " &
            $"    And KU.table_name='{tableName}' " &
            $"    And COLUMN_NAME = '{columnName}'", Database)
    End Function

    ''' <summary>
    ''' unique=True with fields {"A","B"} gives create unique nonclustered index [name] on table
    ''' (A,B); with CheckAlready, a name already in sys.indexes skips creation.
    ''' </summary>
    Shared Sub CreateNonClusteredIndex(indexName As String, table As String, fields() As String, Optional Database As DAODatabase = Nothing, Optional CheckAlready As Boolean = True,
                                       Optional unique As Boolean = False)
        If CheckAlready Then
            If IndexExists(indexName, Database) Then Exit Sub
        End If

        Dim sFields As String = String.Join(",", fields)
        RawExecuta($"create {If(unique, "unique ", "")}nonclustered index [{indexName}] on {table} ({sFields})", Database)
    End Sub

    ''' <summary>
    ''' Both the Date.MinValue and the 1899 sentinels map to NULL; other dates keep only the day
    ''' part, in the invariant culture so the machine's locale does not change the text.
    ''' </summary>
    Shared Function DataToSQL(d As Date) As String
        If d = Date.MinValue OrElse d = #12/30/1899# Then
            Return "NULL"
        Else
            Return $"'{d.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)}'"
        End If
    End Function

    ''' <summary>
    ''' 0 becomes NULL only with zeroIsNull; otherwise it is written as 0.
    ''' </summary>
    Shared Function IntToSql(i As Integer, Optional zeroIsNull As Boolean = False) As String
        If i = 0 And zeroIsNull Then
            Return "NULL"
        Else
            Return i.ToString
        End If
    End Function

    ''' <summary>
    ''' Only Date.MinValue maps to NULL here, and the time is kept to the second in 24-hour form.
    ''' </summary>
    Shared Function DataHoraToSQL(d As Date) As String
        If d = Date.MinValue Then
            Return "NULL"
        Else
            Return $"'{d.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)}'"
        End If
    End Function

    ''' <summary>
    ''' Trims and doubles each single quote, so "  it's " becomes 'it''s'. Nothing gives NULL only
    ''' with NothingAsNull, otherwise ''.
    ''' </summary>
    Shared Function StringToSQL(s As String, Optional NothingAsNull As Boolean = False) As String
        If s Is Nothing Then
            Return If(NothingAsNull, "NULL", "''")
        Else
            Return $"'{s.Trim.Replace("'", "''")}'"
        End If
    End Function

    ''' <summary>
    ''' True is written as -1, False as 0.
    ''' </summary>
    Shared Function BooleanToSQL(b As Boolean) As String
        Return If(b, "-1", "0")
    End Function

    ''' <summary>
    ''' The invariant culture keeps a dot as the separator, so 1234.5 is never written as 1234,5.
    ''' </summary>
    Shared Function ValorToSQL(d As Decimal) As String
        Return d.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Shared Function ValorToSQL(d As Double) As String
        Return d.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Dispatches on the runtime type. Dates go through DataHoraToSQL and so keep their time. Types
    ''' not listed, such as Integer, fall back to ToString, e.g. 42 gives 42.
    ''' </summary>
    Shared Function ObjectToSQL(val As Object) As String
        If val Is Nothing Then
            Return "NULL"
        Else
            Dim tipo As Type = val.GetType
            If tipo = GetType(String) Then Return StringToSQL(CStr(val))
            If tipo = GetType(DateTime) OrElse tipo = GetType(DateTime?) Then Return DataHoraToSQL(CDate(val))
            If tipo = GetType(Boolean) OrElse tipo = GetType(Boolean?) Then Return BooleanToSQL(CBool(val))
            If tipo = GetType(Decimal) OrElse tipo = GetType(Decimal?) Then Return ValorToSQL(CDec(val))
            If tipo = GetType(Double) OrElse tipo = GetType(Double?) Then Return ValorToSQL(CDbl(val))
            Return val.ToString
        End If
    End Function

    ''' <summary>
    ''' Builds text only, pairing columns and values by position: T, {"A","B"}, {1,"x"}, "ID" gives
    ''' insert into T (A,B) output inserted.ID values (1,'x').
    ''' </summary>
    Shared Function GerarScriptInsert(tabela As String, campos() As String, valores() As Object, Optional outputField As String = Nothing) As String
        Dim sCampos As New System.Text.StringBuilder
        Dim sValores As New System.Text.StringBuilder

        ' Starts False and flips after the first item, so commas fall only between items; it is
        ' reset before the values loop.
        Dim bPrimeiroCampo As Boolean = False

        For Each cp In campos
            If bPrimeiroCampo Then
                sCampos.Append(",")
            Else
                bPrimeiroCampo = True
            End If
            sCampos.Append(cp)
        Next

        bPrimeiroCampo = False

        For Each vl In valores
            If bPrimeiroCampo Then
                sValores.Append(",")
            Else
                bPrimeiroCampo = True
            End If
            sValores.Append(ObjectToSQL(vl))
        Next

        Return $"insert into {tabela} ({sCampos.ToString})" &
               If(outputField IsNot Nothing, " output inserted." & outputField, "") &
               $" values ({sValores.ToString})"
    End Function

    ''' <summary>
    ''' Maps each row of pSql to a new T via supEnumeraSQL on glbDataBaseODBC, with no flags.
    ''' </summary>
    Public Shared Function EnumeraSql(Of T As New)(pSql As String) As IEnumerable(Of T)
        Return supEnumeraSQL(Of T)(pSql, 0, glbDataBaseODBC)
    End Function

    '------------------------------------------------------------------------------------------------------------------
    '<Descrição: Cria uma PK com nome A2_<Nome da tabela até 28 caracteres>. Na eventualidade deste nome estar ocupado por
    'uma INDEX UNIQUE, esta é mantida. Caso contrário, ela é substituida pela PK ou lança erro, se já houver outra PK com
    'este nome.
    '------------------------------------------------------------------------------------------------------------------
    Public Shared Sub CreatePrimaryKey(tabela As String, Optional campos As String = "")
        ' Moves the table's primary key onto an ID identity column. If a PK exists, its columns
        ' (or campos, when given) first get a UNIQUE constraint, and then the old PK is dropped.
        ' campos is ignored when the table has no PK. The identity column is then renamed ID, or a
        ' new one is added, and the new PK is built on it.
        Dim PK_Anterior As String

        ' Table Pedido gives IX_PK-Pedido and PK_Pedido; Left returns the whole name when it is
        ' shorter than the limit.
        Dim IX_PK As String = $"IX_PK-{Left(tabela, 24)}"
        Dim PK_Novo As String = $"PK_{Left(tabela, 27)}"

        Using QR As New clsQuery("", Nothing)

            QR.Append("SELECT SOPK.NAME")
            QR.Append("  FROM SYSOBJECTS AS SO")
            QR.Append(" INNER JOIN DBO.SYSOBJECTS AS SOPK")
            QR.Append("    ON SOPK.PARENT_OBJ = SO.ID")
            QR.Append("   AND SOPK.XTYPE = 'PK'")
            QR.Append(" WHERE SO.NAME = '{0}'", tabela)
            QR.Open("", -1)

            If QR.HasRecords Then
                PK_Anterior = QR("NAME").AsString

                Using SQ_Verifica_Exist_INDEX_UNIQUE As New clsQuery("", Nothing)

                    SQ_Verifica_Exist_INDEX_UNIQUE.Append("SELECT TOP 1 NAME")
                    SQ_Verifica_Exist_INDEX_UNIQUE.Append("  FROM SYSOBJECTS")
                    SQ_Verifica_Exist_INDEX_UNIQUE.Append(" WHERE NAME = '{0}' ", IX_PK)
                    SQ_Verifica_Exist_INDEX_UNIQUE.Append("   AND XTYPE IN ('UQ', 'PK', 'F', 'C', 'D')")
                    SQ_Verifica_Exist_INDEX_UNIQUE.Open("", -1)

                    ' Any object already named IX_PK is reported through LancaMsgInterrupcao,
                    ' since the UNIQUE constraint below needs that name.
                    If SQ_Verifica_Exist_INDEX_UNIQUE.HasRecords Then
                        LancaMsgInterrupcao($"Já existe um index chamado {IX_PK}", Nothing)
                    End If
                End Using

                'Seleciona os campos do index PK que ja existe
                Dim sFields As String : sFields = campos
                ' Without campos, the existing PK's columns are read in key order (ORDER BY KEYNO)
                ' and joined with ", ", e.g. "Empresa, Codigo".
                If String.IsNullOrWhiteSpace(sFields) Then
                    Dim pkColList As New List(Of String)
                    Using SQ_Busca_Campos_PK As New clsQuery("", Nothing)

                        SQ_Busca_Campos_PK.Append("SELECT SC.NAME")
                        SQ_Busca_Campos_PK.Append("  FROM SYSOBJECTS AS SO")
                        SQ_Busca_Campos_PK.Append(" INNER JOIN SYSCOLUMNS AS SC")
                        SQ_Busca_Campos_PK.Append("    ON SC.ID = SO.ID")
                        SQ_Busca_Campos_PK.Append(" INNER JOIN DBO.SYSINDEXES SIPK")
                        SQ_Busca_Campos_PK.Append("    ON SIPK.NAME = '{0}'", PK_Anterior)
                        SQ_Busca_Campos_PK.Append(" INNER JOIN DBO.SYSINDEXKEYS SIKPK")
                        SQ_Busca_Campos_PK.Append("    ON SIKPK.ID = SO.ID")
                        SQ_Busca_Campos_PK.Append("   AND SIKPK.INDID = SIPK.INDID")
                        SQ_Busca_Campos_PK.Append("   AND SIKPK.COLID = SC.COLID")
                        SQ_Busca_Campos_PK.Append(" WHERE SO.NAME = '{0}'", tabela)
                        SQ_Busca_Campos_PK.Append(" ORDER BY SIKPK.KEYNO")
                        SQ_Busca_Campos_PK.Open("", -1)
                        SQ_Busca_Campos_PK.Iterate(Sub() pkColList.Add(SQ_Busca_Campos_PK("NAME").AsString))

                    End Using
                    sFields = String.Join(", ", pkColList)
                End If

                'Cria UNIQUE INDEX
                ExecutaSemConversao($"ALTER TABLE {tabela} ADD CONSTRAINT [{IX_PK}] UNIQUE ({sFields})")

                ' The old PK is dropped only after the UNIQUE constraint exists, so the columns
                ' stay covered between the two statements.
                ExecutaSemConversao($"ALTER TABLE {tabela} DROP CONSTRAINT {PK_Anterior}")
            End If

        End Using

        Using QR As New clsQuery("", Nothing)
            QR.Append("SELECT SC.NAME")
            QR.Append("  FROM SYS.COLUMNS SC")
            QR.Append(" INNER JOIN SYS.TABLES ST")
            QR.Append("    ON ST.OBJECT_ID = SC.OBJECT_ID")
            QR.Append(" WHERE IS_IDENTITY = 1 ")
            QR.Append("   AND ST.NAME = '{0}'", tabela)
            QR.Open("", -1)

            ' An existing identity column is renamed to ID and reused; otherwise an INT
            ' IDENTITY(1,1) ID column is added with the key. Both branches require that no other
            ' column already uses the name ID.
            If QR.HasRecords Then
                ExecutaSemConversao($"SP_RENAME '{tabela}.{QR("NAME").AsString}', 'ID', 'COLUMN'")
                ExecutaSemConversao($"ALTER TABLE {tabela} ADD CONSTRAINT {PK_Novo} PRIMARY KEY(ID)")
            Else
                ExecutaSemConversao($"ALTER TABLE {tabela} ADD ID INT NOT NULL IDENTITY(1,1), CONSTRAINT {PK_Novo} PRIMARY KEY(ID)")
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Types with precision 0, such as character types, report max_length, which counts bytes, so
    ''' nvarchar(50) gives 100. Other types report their precision. ConsultaScalar throws when the
    ''' column is not found.
    ''' </summary>
    Public Shared Function RetornaTamanhoCampo(pCampo As String, pTabela As String) As Integer
        Return CInt(ConsultaScalar(String.Format(
            "SELECT COALESCE(CASE WHEN T.precision = 0 THEN C.max_length ELSE T.precision END, 0)
                                              FROM sys.all_columns C WITH(NOLOCK)
                                             INNER JOIN sys.types T WITH(NOLOCK) ON T.user_type_id = C.user_type_id
                                             WHERE C.object_id = Object_Id('{0}')
                                               and C.name = '{1}'",
            pTabela, pCampo)))
    End Function

    ''' <summary>
    ''' Only widens: with a current size of 50, a request for 100 alters the column and a request
    ''' for 30 does nothing.
    ''' </summary>
    Public Shared Sub AlteraTamanhoCampoVarchar(ByVal pCampo As String, ByVal pTabela As String, ByVal pNovoTamanho As Integer)
        If (RetornaTamanhoCampo(pCampo, pTabela) < pNovoTamanho) Then
            Executa(String.Format("ALTER TABLE {0} ALTER COLUMN {1} VARCHAR({2})", pTabela, pCampo, pNovoTamanho))
        End If
    End Sub

    ''' <summary>
    ''' Flag 512 only, on the given database, which defaults to Nothing rather than glbDataBaseODBC.
    ''' </summary>
    Shared Sub RawExecuta(pSql As String, Optional pDatabase As DAODatabase = Nothing)
        ExecutaEx(pSql, pDatabase, 512)
    End Sub

    ''' <summary>
    ''' Query counterpart of RawExecuta; the caller closes pSnapshot.
    ''' </summary>
    Shared Sub RawConsulta(pSql As String, ByRef pSnapshot As DAORecordset, Optional pDatabase As DAODatabase = Nothing)
        ConsultaEx(pSql, pSnapshot, pDatabase, 512)
    End Sub

    Shared Function ViewExists(viewName As String, Optional Database As DAODatabase = Nothing) As Boolean
        Return ConsultaTemRegistros($"select 1 from sys.views where name='{viewName}'", Database)
    End Function

    ''' <summary>
    ''' Cria uma coluna ID do tipo identity. Caso exista alguma outra definição anterior para
    ''' este campo, ela é removida.
    ''' </summary>
    Shared Sub CriarCampoIdentity(tabela As String, campo_new As String, Optional campo_old As String = Nothing)

        ' The old column may be in at most one index, that index must be the primary key, and it
        ' must be the key's only column; any other case throws before anything changes. A
        ' qualifying PK is dropped first, because SQL Server will not drop a column that a
        ' constraint still uses.
        If campo_old IsNot Nothing Then

            Dim sns As DAORecordset
            RawConsulta("select ix.name as Nome_Indice, col.name as Nome_Coluna, ix.is_primary_key as Primary_Key from sys.tables tb, sys.indexes ix " &
                         "join sys.index_columns ixcol on ixcol.object_id=ix.object_id and ixcol.index_id=ix.index_id " &
                         "join sys.columns col on col.object_id=ixcol.object_id and col.column_id=ixcol.column_id" &
                         $" where tb.object_id=ix.object_id and tb.name='{tabela}'", sns)

            Dim colunaAntiga As clsInternal_IndexCol
            Dim listaColunas As List(Of clsInternal_IndexCol)

            Try
                listaColunas = sns.AsEnumerable(Of clsInternal_IndexCol).ToList
            Finally
                sns.Close()
            End Try

            ' Column names are compared ignoring case.
            Dim inds = listaColunas.Where(Function(x) x.Nome_Coluna.Equals(campo_old, StringComparison.OrdinalIgnoreCase))

            If inds.Any Then
                If inds.Count > 1 Then Throw New Exception("Campo está em mais de um índice")

                colunaAntiga = inds.First

                If Not colunaAntiga.Primary_Key Then Throw New Exception("Índice não é do tipo chave primária")

                Dim ncols = listaColunas.Where(Function(x) x.Nome_Indice = colunaAntiga.Nome_Indice)

                If ncols.Count > 1 Then Throw New Exception("Índice possui outros campos além do esperado")

                RawExecuta($"alter table {tabela} drop constraint {colunaAntiga.Nome_Indice}")
            End If

            ' Runs whether or not the old column had an index.
            RawExecuta($"alter table {tabela} drop column {campo_old}")
        End If

        ' Table Item gives PK_ITEM; unlike CreatePrimaryKey, the name is upper-cased and not cut
        ' to 27 characters.
        RawExecuta($"alter table {tabela} ADD {campo_new} INT NOT NULL IDENTITY(1,1), CONSTRAINT PK_{tabela.ToUpper} PRIMARY KEY({campo_new})")

    End Sub

    ''' <summary>
    ''' Returns the PK name from sys.key_constraints, or Nothing when the table has none.
    ''' </summary>
    Shared Function ObterNomeDaChavePrimaria(tabela As String) As String

        Using qr As clsQuery = clsQuery.NewRaw("")
            qr.Open($"
            select kc.name
            from sys.tables tb, sys.key_constraints kc
            where tb.object_id = kc.parent_object_id
              and tb.name='{tabela}'
              and kc.type='PK'
            ", -1)

            If qr.Empty Then Return Nothing

            Return qr("name").AsString
        End Using

    End Function

    ''' <summary>
    ''' With verificarExistencia, a table without a PK is skipped; DropConstraint gets False because
    ''' the name was just read.
    ''' </summary>
    Shared Sub ExcluirChavePrimariaDaTabela(tabela As String, Optional verificarExistencia As Boolean = True)

        Dim chave As String = ObterNomeDaChavePrimaria(tabela)

        If verificarExistencia AndAlso chave Is Nothing Then
            Exit Sub
        End If

        DropConstraint(chave, tabela, False)

    End Sub

    ''' <summary>
    ''' Asks the server to CAST the product AS MONEY. The message naming both fields is shown only
    ''' when the lower-cased error contains "arithmetic overflow". Any exception, of whatever kind,
    ''' then reaches LancaSilentAbort with pCampoFoco.
    ''' </summary>
    Shared Sub MultiplyOverflowMoney(pValor1 As Decimal, pValor2 As Decimal, Optional pCampoFoco As Object = Nothing, Optional pNomeCampo1 As String = "Quantidade", Optional pNomeCampo2 As String = "Valor")

        Dim sSQL = $"select CAST({ValorToSQL(pValor1)} * {ValorToSQL(pValor2)} AS MONEY) "

        Try
            Executa(sSQL)
        Catch ex As Exception
            If clsString.InStrBool(ex.Message.ToLower(), "arithmetic overflow") Then clsMsg.Exclamacao($"O resultado da multiplicação dos campos {pNomeCampo1} e {pNomeCampo2} não é suportado pelo sistema.")
            LancaSilentAbort(pCampoFoco)
        End Try
    End Sub

    ''' <summary>
    ''' Same check, but returns True when the statement fails for any reason and False when the
    ''' product fits.
    ''' </summary>
    Shared Function funMultiplyOverflowMoney(pValor1 As Decimal, pValor2 As Decimal, Optional pNomeCampo1 As String = "Quantidade", Optional pNomeCampo2 As String = "Valor") As Boolean

        Dim sSQL = $"select CAST({ValorToSQL(pValor1)} * {ValorToSQL(pValor2)} AS MONEY) "

        Try
            Executa(sSQL)
        Catch ex As Exception
            If clsString.InStrBool(ex.Message.ToLower(), "arithmetic overflow") Then clsMsg.Exclamacao($"O resultado da multiplicação dos campos {pNomeCampo1} e {pNomeCampo2} não é suportado pelo sistema.")
            Return True
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Passes flag value 640 and pAppend to the container's LoadFromSQL; a False result becomes an
    ''' exception.
    ''' </summary>
    Shared Sub ContainerLoadFromSQL(container As SULibrary.clsContainer, pSQL As String, Optional ByVal pDatabase As DAODatabase = Nothing, Optional pAppend As Boolean = False)
        If Not container.LoadFromSQL(pSQL, pDatabase, 640, pAppend) Then Throw New Exception(glbMensagemErroODBC)
    End Sub


    ''' <summary>
    ''' " WHERE x = 1" loses WHERE after trimming and becomes "AND  x = 1"; "x = 1" becomes "AND x =
    ''' 1"; text already starting with AND is returned untouched.
    ''' </summary>
    Shared Function MontaCondicaoAND(condicao As String) As String
        Dim Retorno As String = condicao

        If Retorno.Trim.StartsWith("WHERE", StringComparison.InvariantCultureIgnoreCase) Then
            Retorno = $"AND {Retorno.Trim.Substring(5)}"
        End If

        If Not Retorno.Trim.StartsWith("AND", StringComparison.InvariantCultureIgnoreCase) Then
            Retorno = $"AND {Retorno}"
        End If

        Return Retorno
    End Function

    ''' <summary>
    ''' valorPadrao defaults to Nothing, which is 0 for Int64, so valor 0 adds no condition; valor 7
    ''' appends AND campo = 7.
    ''' </summary>
    Public Shared Sub AdicionaCondicaoAND(sql As Text.StringBuilder, nomeCampo As String, valor As Int64, Optional valorPadrao As Int64 = Nothing)
        If valor <> valorPadrao Then
            sql.AppendLine(" AND {0} = {1}", nomeCampo, valor)
        End If
    End Sub

    ''' <summary>
    ''' Blank or Nothing adds no condition; otherwise StringToSQL trims and quotes the value.
    ''' </summary>
    Public Shared Sub AdicionaCondicaoAND(sql As Text.StringBuilder, nomeCampo As String, valor As String)
        If Not String.IsNullOrWhiteSpace(valor) Then
            sql.AppendLine(" AND {0} = {1}", nomeCampo, StringToSQL(valor))
        End If
    End Sub

    ''' <summary>
    ''' Comparing with Nothing tests for Date.MinValue, so only that date is skipped; DataToSQL
    ''' writes the day part only.
    ''' </summary>
    Public Shared Sub AdicionaCondicaoAND(sql As Text.StringBuilder, nomeCampo As String, valor As Date)
        If valor <> Nothing Then
            sql.AppendLine(" AND {0} = {1}", nomeCampo, DataToSQL(valor))
        End If
    End Sub

    ''' <summary>
    ''' from must hold the FROM text and any filters, and it is repeated three times; aliasTabela
    ''' must be an alias inside it. With 5 rows: OFFSET (5-1)/2 = 2, FETCH 1+(1-1) = 1, the middle
    ''' row. With 4 rows: OFFSET 3/2 = 1 by integer division, FETCH 2, whose average is returned.
    ''' 1.0 * keeps AVG in decimal.
    ''' </summary>
    Public Shared Function MontaSQLMediana(nomeCampo As String, aliasTabela As String, from As String) As String
        Dim sql As New Text.StringBuilder
        sql.AppendLine(" SELECT CAST(AVG(1.0 * X.{0}) AS MONEY) AS vlMediana", nomeCampo)
        sql.AppendLine("   FROM (SELECT {0}.{1}", aliasTabela, nomeCampo)
        sql.AppendLine("            {0}", from)
        sql.AppendLine("  ORDER BY {0}", nomeCampo)
        sql.AppendLine(" OFFSET ((SELECT COUNT(*)")
        sql.AppendLine("           {0}) - 1) / 2 ROWS", from)
        sql.AppendLine("  FETCH NEXT 1 + (1 - (SELECT COUNT(*)")
        sql.AppendLine("                          {0}) % 2) ROWS ONLY) AS X", from)

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Nothing, or DateTime.MinValue through DataHoraToSQL, gives IS NULL; other values give " = "
    ''' plus the literal, e.g. 5 gives " = 5". The string "NULL" renders as 'NULL' and so is
    ''' compared, not null-tested.
    ''' </summary>
    Public Shared Function RetornaComparacaoCampo(valor As Object) As String
        Dim vSql As String = ObjectToSQL(valor)
        If vSql = "NULL" Then
            Return "IS NULL"
        Else
            Return $" = {vSql}"
        End If

    End Function

End Class
