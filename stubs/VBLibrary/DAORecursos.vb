' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Data.Common
Imports System.Reflection
Imports Microsoft.VisualBasic.CompilerServices

''' <summary>DAO's Null: what a field holds when the database has no value. It converts and
''' concatenates as VB's DBNull does ("" in text joined with &amp;).</summary>
Public NotInheritable Class DAONull
    Implements IConvertible

    Public Shared ReadOnly Value As New DAONull()

    Private Sub New()
    End Sub

    Public Overrides Function ToString() As String
        Return ""
    End Function

    Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
        Return TypeCode.DBNull
    End Function

    Private Function Invalido() As InvalidCastException
        Return New InvalidCastException("Uso inválido de Null.")
    End Function

    Public Function ToBoolean(provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        Throw Invalido()
    End Function
    Public Function ToChar(provider As IFormatProvider) As Char Implements IConvertible.ToChar
        Throw Invalido()
    End Function
    Public Function ToSByte(provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
        Throw Invalido()
    End Function
    Public Function ToByte(provider As IFormatProvider) As Byte Implements IConvertible.ToByte
        Throw Invalido()
    End Function
    Public Function ToInt16(provider As IFormatProvider) As Short Implements IConvertible.ToInt16
        Throw Invalido()
    End Function
    Public Function ToUInt16(provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
        Throw Invalido()
    End Function
    Public Function ToInt32(provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
        Throw Invalido()
    End Function
    Public Function ToUInt32(provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
        Throw Invalido()
    End Function
    Public Function ToInt64(provider As IFormatProvider) As Long Implements IConvertible.ToInt64
        Throw Invalido()
    End Function
    Public Function ToUInt64(provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
        Throw Invalido()
    End Function
    Public Function ToSingle(provider As IFormatProvider) As Single Implements IConvertible.ToSingle
        Throw Invalido()
    End Function
    Public Function ToDouble(provider As IFormatProvider) As Double Implements IConvertible.ToDouble
        Throw Invalido()
    End Function
    Public Function ToDecimal(provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        Throw Invalido()
    End Function
    Public Function ToDateTime(provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
        Throw Invalido()
    End Function
    Public Function ToString1(provider As IFormatProvider) As String Implements IConvertible.ToString
        Return ""
    End Function
    Public Function ToType(conversionType As Type, provider As IFormatProvider) As Object Implements IConvertible.ToType
        If conversionType Is GetType(Object) OrElse conversionType Is GetType(DAONull) Then Return Me
        If conversionType Is GetType(String) Then Return ""
        Throw Invalido()
    End Function
End Class

Partial Public Class DAORecordset

    ''' <summary>The field of that name (as rs(name)); datum, RDField, NField, FieldsDAO and Campos are
    ''' the same, as callers name it.</summary>
    Public Function dbItem(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    Public Function datum(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    Public Function RDField(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    Public Function NField(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    Public Function FieldsDAO(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    Public Function Campos(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    Public Function Cell(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    ''' <summary>The value of the field of that name (or 0-based position) on the current row.</summary>
    Public Function Value(ByVal Name As Object) As Object
        Return Item(Name).Value
    End Function

    ''' <summary>DAO Filter: the condition (a WHERE, as DataView reads it: =, &lt;&gt;, AND, OR, LIKE,
    ''' IN, #dates#) that OpenRecordset applies.</summary>
    Public Property Filter As String = ""

    ''' <summary>DAO Recordset.OpenRecordset: a new recordset of this one's rows that pass Filter.</summary>
    Public Function OpenRecordset(Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing) As DAORecordset
        Dim vista As New DataView(Table) With {.RowFilter = If(Filter, "")}
        Return New DAORecordset(vista.ToTable())
    End Function

    ''' <summary>DAO Bookmark: the current row's mark; setting it goes back to that row.</summary>
    Public Property Bookmark As Byte()
        Get
            Return BitConverter.GetBytes(AbsolutePosition)
        End Get
        Set(value As Byte())
            AbsolutePosition = BitConverter.ToInt32(value, 0)
        End Set
    End Property

    ''' <summary>The field of that name (or 0-based position) on the current row.</summary>
    Public Function Field(ByVal Name As Object) As DAOField
        Return Item(Name)
    End Function

    ''' <summary>The fields of the recordset (by name or 0-based position), on the current row.</summary>
    Public ReadOnly Property Fields As DAOFields
        Get
            Return New DAOFields(Me)
        End Get
    End Property

    ''' <summary>The 0-based position of the current row (-1 when there is none); set, it moves there.</summary>
    Public Property AbsolutePosition As Integer
        Get
            Return If(EOF OrElse BOF, -1, _posicao)
        End Get
        Set(value As Integer)
            _posicao = value
        End Set
    End Property

    ''' <summary>VB6 MoveLast (the options are DAO's and change nothing here).</summary>
    Public Sub MoveLast(ByVal Options As Integer)
        MoveLast()
    End Sub

    ''' <summary>A second recordset over the same rows, with its own current row (the first).</summary>
    Public Function Clone() As DAORecordset
        Return New DAORecordset(_tabela)
    End Function

    ''' <summary>The rows from the current one on, each as a T whose properties (or fields) take
    ''' the columns of the same name, case ignored (or that a DataMember names).</summary>
    Public Iterator Function AsEnumerable(Of T As New)() As IEnumerable(Of T)
        Const membros As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        Dim i = Math.Max(0, _posicao)
        While i < _tabela.Rows.Count
            Dim item As New T()
            For Each coluna As DataColumn In _tabela.Columns
                Dim v = _tabela.Rows(i)(coluna)
                If IsDBNull(v) Then Continue For
                Dim p = If(GetType(T).GetProperty(coluna.ColumnName, membros), PropriedadeDoDataMember(GetType(T), coluna.ColumnName))
                If p IsNot Nothing AndAlso p.CanWrite Then
                    p.SetValue(item, ConverteValor(v, p.PropertyType))
                    Continue For
                End If
                Dim f = GetType(T).GetField(coluna.ColumnName, membros)
                If f IsNot Nothing Then f.SetValue(item, ConverteValor(v, f.FieldType))
            Next
            Yield item
            i += 1
        End While
    End Function

    ''' <summary>A column's value as the member's type (an enum from its number, Nullable as its type).</summary>
    Private Shared Function ConverteValor(ByVal valor As Object, ByVal tipo As Type) As Object
        Dim alvo = If(Nullable.GetUnderlyingType(tipo), tipo)
        If alvo.IsEnum Then Return [Enum].ToObject(alvo, Convert.ChangeType(valor, [Enum].GetUnderlyingType(alvo), Globalization.CultureInfo.InvariantCulture))
        Return Convert.ChangeType(valor, alvo, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The property that a [DataMember(Name:=...)] ties to the column, when none bears its
    ''' name (the entity's contract names its columns).</summary>
    Private Shared Function PropriedadeDoDataMember(ByVal tipo As Type, ByVal coluna As String) As PropertyInfo
        For Each p In tipo.GetProperties(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            For Each a In p.GetCustomAttributesData()
                If a.AttributeType.Name <> "DataMemberAttribute" Then Continue For
                If a.NamedArguments.Any(Function(n) n.MemberName = "Name" AndAlso String.Equals(CStr(n.TypedValue.Value), coluna, StringComparison.OrdinalIgnoreCase)) Then Return p
            Next
        Next
        Return Nothing
    End Function
End Class

''' <summary>The fields of a recordset, by name or by 0-based position.</summary>
Public Class DAOFields
    Implements IEnumerable(Of DAOField)

    Private ReadOnly _rs As DAORecordset

    Friend Sub New(ByVal rs As DAORecordset)
        _rs = rs
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _rs.Table.Columns.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As DAOField
        Get
            Return _rs.Item(Index)
        End Get
    End Property

    ''' <summary>DAO Append of a field made with New, to a new TableDef's fields (the table is made
    ''' when the TableDef is appended to the database's TableDefs).</summary>
    Public Sub Append(ByVal [Object] As DAOField)
        _rs.Table.Columns.Add([Object].ColunaNova())
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of DAOField) Implements IEnumerable(Of DAOField).GetEnumerator
        Return Enumerable.Range(0, Count).Select(Function(i) _rs.Item(i)).GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Partial Public Class DAOField

    ''' <summary>The value of a field, or the operand itself.</summary>
    Private Shared Function ValorDe(ByVal operando As Object) As Object
        Dim campo = TryCast(operando, DAOField)
        Return If(campo Is Nothing, operando, campo.Value)
    End Function

    ' A field stands for its value where a value is expected (VB6's default property Value):
    ' converted, joined with &, added and compared as VB does with the value itself.
    Public Shared Widening Operator CType(ByVal f As DAOField) As String
        Return CStr(f.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal f As DAOField) As Integer
        Return CInt(f.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal f As DAOField) As Short
        Return CShort(f.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal f As DAOField) As Long
        Return CLng(f.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal f As DAOField) As Double
        Return CDbl(f.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal f As DAOField) As Decimal
        Return CDec(f.Value)
    End Operator

    Public Shared Operator &(ByVal a As DAOField, ByVal b As Object) As String
        Return CStr(Operators.ConcatenateObject(a.Value, ValorDe(b)))
    End Operator
    Public Shared Operator &(ByVal a As Object, ByVal b As DAOField) As String
        Return CStr(Operators.ConcatenateObject(ValorDe(a), b.Value))
    End Operator
    Public Shared Operator &(ByVal a As DAOField, ByVal b As DAOField) As String
        Return CStr(Operators.ConcatenateObject(a.Value, b.Value))
    End Operator

    Public Shared Operator +(ByVal a As DAOField, ByVal b As Object) As Object
        Return Operators.AddObject(a.Value, ValorDe(b))
    End Operator
    Public Shared Operator +(ByVal a As Object, ByVal b As DAOField) As Object
        Return Operators.AddObject(ValorDe(a), b.Value)
    End Operator
    Public Shared Operator +(ByVal a As DAOField, ByVal b As DAOField) As Object
        Return Operators.AddObject(a.Value, b.Value)
    End Operator

    Public Shared Operator =(ByVal a As DAOField, ByVal b As Object) As Object
        Return Operators.CompareObjectEqual(a.Value, ValorDe(b), False)
    End Operator
    Public Shared Operator <>(ByVal a As DAOField, ByVal b As Object) As Object
        Return Operators.CompareObjectNotEqual(a.Value, ValorDe(b), False)
    End Operator
    Public Shared Operator =(ByVal a As Object, ByVal b As DAOField) As Object
        Return Operators.CompareObjectEqual(ValorDe(a), b.Value, False)
    End Operator
    Public Shared Operator <>(ByVal a As Object, ByVal b As DAOField) As Object
        Return Operators.CompareObjectNotEqual(ValorDe(a), b.Value, False)
    End Operator
    Public Shared Operator =(ByVal a As DAOField, ByVal b As DAOField) As Object
        Return Operators.CompareObjectEqual(a.Value, b.Value, False)
    End Operator
    Public Shared Operator <>(ByVal a As DAOField, ByVal b As DAOField) As Object
        Return Operators.CompareObjectNotEqual(a.Value, b.Value, False)
    End Operator
    ' Beside a String, VB would also take String's own = and <> (the field widens to String):
    ' these settle it, comparing as the two above.
    Public Shared Operator =(ByVal a As DAOField, ByVal b As String) As Object
        Return Operators.CompareObjectEqual(a.Value, b, False)
    End Operator
    Public Shared Operator <>(ByVal a As DAOField, ByVal b As String) As Object
        Return Operators.CompareObjectNotEqual(a.Value, b, False)
    End Operator
    Public Shared Operator =(ByVal a As String, ByVal b As DAOField) As Object
        Return Operators.CompareObjectEqual(a, b.Value, False)
    End Operator
    Public Shared Operator <>(ByVal a As String, ByVal b As DAOField) As Object
        Return Operators.CompareObjectNotEqual(a, b.Value, False)
    End Operator
    Public Shared Operator <(ByVal a As DAOField, ByVal b As Object) As Object
        Return Operators.CompareObjectLess(a.Value, ValorDe(b), False)
    End Operator
    Public Shared Operator >(ByVal a As DAOField, ByVal b As Object) As Object
        Return Operators.CompareObjectGreater(a.Value, ValorDe(b), False)
    End Operator
    Public Shared Operator <=(ByVal a As DAOField, ByVal b As Object) As Object
        Return Operators.CompareObjectLessEqual(a.Value, ValorDe(b), False)
    End Operator
    Public Shared Operator >=(ByVal a As DAOField, ByVal b As Object) As Object
        Return Operators.CompareObjectGreaterEqual(a.Value, ValorDe(b), False)
    End Operator

    ''' <summary>DAO Size: characters of a text column, bytes of a number's type; set only on a
    ''' field made with New.</summary>
    Public Property Size As Integer
        Get
            If _coluna Is Nothing Then Return _tamanhoNovo
            If _coluna.DataType Is GetType(String) Then Return If(_coluna.MaxLength > 0, _coluna.MaxLength, 0)
            Select Case System.Type.GetTypeCode(_coluna.DataType)
                Case TypeCode.Boolean, TypeCode.Byte : Return 1
                Case TypeCode.Int16 : Return 2
                Case TypeCode.Int32, TypeCode.Single : Return 4
                Case TypeCode.Int64, TypeCode.Double, TypeCode.DateTime : Return 8
                Case TypeCode.Decimal : Return 16
            End Select
            Return 0
        End Get
        Set(value As Integer)
            SoCampoNovo()
            _tamanhoNovo = value
        End Set
    End Property

    ''' <summary>The field's place in the recordset (from 0).</summary>
    Public ReadOnly Property OrdinalPosition As Integer
        Get
            Return _coluna.Ordinal
        End Get
    End Property

    ''' <summary>DAO's type of the field, from the column's (the one it was made with, for a field
    ''' appended to a new TableDef); set only on a field made with New.</summary>
    Public Property Type As DAODataTypeEnum
        Get
            If _coluna Is Nothing Then Return _tipoNovo
            If _coluna.ExtendedProperties.Contains(TIPO_DAO) Then Return CType(_coluna.ExtendedProperties(TIPO_DAO), DAODataTypeEnum)
            Select Case System.Type.GetTypeCode(_coluna.DataType)
                Case TypeCode.Boolean : Return DAODataTypeEnum.dbBoolean
                Case TypeCode.Byte : Return DAODataTypeEnum.dbByte
                Case TypeCode.Int16 : Return DAODataTypeEnum.dbInteger
                Case TypeCode.Int32 : Return DAODataTypeEnum.dbLong
                Case TypeCode.Int64 : Return DAODataTypeEnum.dbBigInt
                Case TypeCode.Decimal : Return DAODataTypeEnum.dbDecimal
                Case TypeCode.Single : Return DAODataTypeEnum.dbSingle
                Case TypeCode.Double : Return DAODataTypeEnum.dbDouble
                Case TypeCode.DateTime : Return DAODataTypeEnum.dbDate
                Case TypeCode.String : Return If(_coluna.MaxLength > 0 AndAlso _coluna.MaxLength <= 255, DAODataTypeEnum.dbText, DAODataTypeEnum.dbMemo)
            End Select
            If _coluna.DataType Is GetType(Guid) Then Return DAODataTypeEnum.dbGUID
            Return DAODataTypeEnum.dbLongBinary
        End Get
        Set(value As DAODataTypeEnum)
            SoCampoNovo()
            _tipoNovo = value
        End Set
    End Property

    ' A field made with New (DAO's CreateField), not yet in a table: what was set on it.
    Private _nomeNovo As String = ""
    Private _tipoNovo As DAODataTypeEnum = DAODataTypeEnum.dbText
    Private _tamanhoNovo As Integer
    Friend Const TIPO_DAO As String = "DAOType"

    ''' <summary>A new field, not yet in a table: its Name, Type and Size are set, then it is
    ''' appended to a new TableDef's Fields.</summary>
    Public Sub New()
    End Sub

    ''' <summary>A field already in a table or recordset keeps its name, type and size (DAO's error 3219).</summary>
    Private Sub SoCampoNovo()
        If _coluna IsNot Nothing Then Err.Raise(3219, "DAO.Field", "Operação inválida.")
    End Sub

    ''' <summary>The column a new field stands for: the .NET type of its DAO type, its size for text.</summary>
    Friend Function ColunaNova() As DataColumn
        Dim tipo As System.Type
        Select Case _tipoNovo
            Case DAODataTypeEnum.dbBoolean : tipo = GetType(Boolean)
            Case DAODataTypeEnum.dbByte : tipo = GetType(Byte)
            Case DAODataTypeEnum.dbInteger : tipo = GetType(Short)
            Case DAODataTypeEnum.dbLong : tipo = GetType(Integer)
            Case DAODataTypeEnum.dbBigInt : tipo = GetType(Long)
            Case DAODataTypeEnum.dbCurrency, DAODataTypeEnum.dbDecimal : tipo = GetType(Decimal)
            Case DAODataTypeEnum.dbSingle : tipo = GetType(Single)
            Case DAODataTypeEnum.dbDouble, DAODataTypeEnum.dbFloat : tipo = GetType(Double)
            Case DAODataTypeEnum.dbDate, DAODataTypeEnum.dbTimeStamp : tipo = GetType(Date)
            Case DAODataTypeEnum.dbGUID : tipo = GetType(Guid)
            Case DAODataTypeEnum.dbBinary, DAODataTypeEnum.dbLongBinary : tipo = GetType(Byte())
            Case Else : tipo = GetType(String)
        End Select
        Dim coluna As New DataColumn(_nomeNovo, tipo)
        If tipo Is GetType(String) AndAlso _tamanhoNovo > 0 AndAlso _tipoNovo <> DAODataTypeEnum.dbMemo Then coluna.MaxLength = _tamanhoNovo
        coluna.ExtendedProperties(TIPO_DAO) = _tipoNovo
        Return coluna
    End Function

    ''' <summary>Bytes (binary) or characters (text) of the value; 0 for Null.</summary>
    Public ReadOnly Property FieldSize As Integer
        Get
            Dim v = Linha(_coluna)
            If IsDBNull(v) Then Return 0
            If TypeOf v Is Byte() Then Return CType(v, Byte()).Length
            Return CStr(v).Length
        End Get
    End Property

    ''' <summary>A piece of a binary value: parBytes bytes from parOffset (fewer at the end).</summary>
    Public Function GetChunk(ByVal Offset As Integer, ByVal Bytes As Integer) As Byte()
        Dim v = Linha(_coluna)
        If IsDBNull(v) Then Return New Byte() {}
        Dim dados = If(TypeOf v Is Byte(), CType(v, Byte()), Text.Encoding.Default.GetBytes(CStr(v)))
        Dim n = Math.Max(0, Math.Min(Bytes, dados.Length - Offset))
        Dim pedaco(n - 1) As Byte
        Array.Copy(dados, Offset, pedaco, 0, n)
        Return pedaco
    End Function
End Class

Partial Public Class DAODatabase

    ''' <summary>The tables of the database, by name, with their indexes.</summary>
    Public ReadOnly Property TableDefs As DAOTableDefs
        Get
            Return New DAOTableDefs(Me)
        End Get
    End Property

    ''' <summary>How the framework's queries read rows into objects (an option of supEnumeraSQL,
    ''' supExisteSQL, supExecutaSQL): every mode reads all the rows, read-only.</summary>
    Public Enum ModoEnumeracao
        moeVBFW5 = 0
        moeCreateReadOnly = 4
    End Enum
End Class

''' <summary>Options of the framework's reads (combined with Or): a compact, forward-only read.
''' The rows are read whole into memory here, so they change nothing in what a query gives.</summary>
<Flags>
Public Enum dbAppLibrary
    dblCompact = 1
    dblForwardOnly = 8
End Enum

Public Class DAOTableDefs
    Inherits DAOCollection(Of DAOTableDef)

    Private ReadOnly _banco As DAODatabase
    Private _nomes As List(Of String)

    Friend Sub New(ByVal banco As DAODatabase)
        _banco = banco
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal Name As String) As DAOTableDef
        Get
            Return New DAOTableDef(_banco, Name)
        End Get
    End Property

    ''' <summary>The database's tables (not its views), by name, as the connection's schema lists them.</summary>
    Private Function Nomes() As List(Of String)
        If _nomes Is Nothing Then
            _nomes = New List(Of String)
            For Each linha As DataRow In _banco.Connection.GetSchema("Tables").Rows
                Dim tipo = If(linha.Table.Columns.Contains("TABLE_TYPE"), Convert.ToString(linha("TABLE_TYPE")), "TABLE")
                If tipo.IndexOf("VIEW", StringComparison.OrdinalIgnoreCase) < 0 Then _nomes.Add(Convert.ToString(linha("TABLE_NAME")))
            Next
        End If
        Return _nomes
    End Function

    Public Overrides ReadOnly Property Count As Integer
        Get
            Return Nomes().Count
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As DAOTableDef
        Get
            Return New DAOTableDef(_banco, Nomes()(Index))
        End Get
    End Property

    ''' <summary>DAO Refresh: the list of tables is read again from the database.</summary>
    Public Overrides Sub Refresh()
        _nomes = Nothing
    End Sub

    ''' <summary>DAO Append of a new TableDef: the table is created in the database with its
    ''' fields (DAO's types as SQL Server's) and its primary key, then its other indexes.</summary>
    Public Sub Append(ByVal TableDef As DAOTableDef)
        Dim colunas As New List(Of String)
        For Each campo In TableDef.Fields
            colunas.Add(campo.Name & " " & TipoSQL(campo.Type, campo.Size))
        Next
        Dim indices = TableDef.Indexes
        Dim primaria = Enumerable.Range(0, indices.Count).Select(Function(i) indices(i)).FirstOrDefault(Function(i) i.Primary)
        If primaria IsNot Nothing Then colunas.Add("CONSTRAINT PK_" & TableDef.Name & " PRIMARY KEY (" & primaria.Fields.Replace(";", ", ").Replace("+", "") & ")")
        _banco.Execute("CREATE TABLE " & TableDef.Name & " (" & String.Join(", ", colunas) & ")")
        Dim criados = New DAOIndexes(_banco, TableDef.Name)
        For i = 0 To indices.Count - 1
            If Not indices(i).Primary Then criados.Append(indices(i))
        Next
        Refresh()
    End Sub

    ''' <summary>SQL Server's column type for DAO's.</summary>
    Private Shared Function TipoSQL(ByVal tipo As DAODataTypeEnum, ByVal tamanho As Integer) As String
        Select Case tipo
            Case DAODataTypeEnum.dbBoolean : Return "BIT"
            Case DAODataTypeEnum.dbByte : Return "TINYINT"
            Case DAODataTypeEnum.dbInteger : Return "SMALLINT"
            Case DAODataTypeEnum.dbLong : Return "INT"
            Case DAODataTypeEnum.dbBigInt : Return "BIGINT"
            Case DAODataTypeEnum.dbCurrency : Return "MONEY"
            Case DAODataTypeEnum.dbDecimal : Return "DECIMAL(28, 8)"
            Case DAODataTypeEnum.dbSingle : Return "REAL"
            Case DAODataTypeEnum.dbDouble, DAODataTypeEnum.dbFloat : Return "FLOAT"
            Case DAODataTypeEnum.dbDate, DAODataTypeEnum.dbTimeStamp : Return "DATETIME"
            Case DAODataTypeEnum.dbGUID : Return "UNIQUEIDENTIFIER"
            Case DAODataTypeEnum.dbBinary, DAODataTypeEnum.dbLongBinary : Return "VARBINARY(MAX)"
            Case DAODataTypeEnum.dbMemo : Return "TEXT"
            Case DAODataTypeEnum.dbChar : Return "CHAR(" & If(tamanho > 0, tamanho, 1) & ")"
        End Select
        Return "VARCHAR(" & If(tamanho > 0, tamanho, 255) & ")"
    End Function
End Class

''' <summary>What DAO's collections share: their count, their items by position (from 0) and Refresh.</summary>
Public MustInherit Class DAOCollection(Of T)
    Public MustOverride ReadOnly Property Count As Integer
    Default Public MustOverride ReadOnly Property Item(ByVal Index As Integer) As T
    Public MustOverride Sub Refresh()
End Class

''' <summary>A query kept under a name (DAO QueryDef): its SQL.</summary>
Public Class DAOQueryDef
    Friend Sub New(ByVal nome As String, ByVal sql As String)
        Name = nome
        Me.SQL = sql
    End Sub

    Public ReadOnly Property Name As String
    Public Property SQL As String
End Class

''' <summary>A table of the database and its indexes.</summary>
Public Class DAOTableDef
    Private ReadOnly _banco As DAODatabase

    Friend Sub New(ByVal banco As DAODatabase, ByVal nome As String)
        _banco = banco
        Name = nome
    End Sub

    ''' <summary>A new TableDef, not yet in a database (its Fields empty).</summary>
    Public Sub New()
    End Sub

    Public Property Name As String
    ''' <summary>DAO Attributes: 0 for the database's own tables (none is a system or linked one here).</summary>
    Public Property Attributes As Integer
    ''' <summary>DAO Connect: "" for a table of the database itself; a linked table's source.</summary>
    Public Property Connect As String = ""
    ''' <summary>DAO SourceTableName: the linked table's name in its source ("" for the database's own).</summary>
    Public Property SourceTableName As String = ""

    ' A new TableDef's fields and indexes, as they are appended.
    Private _camposNovos As DAORecordset
    Private _indicesNovos As DAOIndexes

    ''' <summary>DAO Fields: the table's columns (their Name, Type, Size); a table that is not there
    ''' is the database's error. A new TableDef's are the fields appended to it.</summary>
    Public ReadOnly Property Fields As DAOFields
        Get
            If _banco Is Nothing Then
                If _camposNovos Is Nothing Then _camposNovos = New DAORecordset(New DataTable())
                Return _camposNovos.Fields
            End If
            Return _banco.OpenRecordset("SELECT * FROM " & Name & " WHERE 1 = 0").Fields
        End Get
    End Property

    ''' <summary>The table's indexes; a new TableDef's are the ones appended to it.</summary>
    Public ReadOnly Property Indexes As DAOIndexes
        Get
            If _banco Is Nothing Then
                If _indicesNovos Is Nothing Then _indicesNovos = New DAOIndexes()
                Return _indicesNovos
            End If
            Return New DAOIndexes(_banco, Name)
        End Get
    End Property
End Class

''' <summary>The indexes of a table, read from the connection's schema; Delete drops one.</summary>
Public Class DAOIndexes
    Private ReadOnly _banco As DAODatabase
    Private ReadOnly _tabela As String
    Private ReadOnly _lista As New List(Of DAOIndex)

    Friend Sub New(ByVal banco As DAODatabase, ByVal tabela As String)
        _banco = banco
        _tabela = tabela
        Dim esquema = banco.Connection.GetSchema("Indexes")
        Dim porNome As New Dictionary(Of String, DAOIndex)(StringComparer.OrdinalIgnoreCase)
        For Each linha As DataRow In esquema.Rows
            If Not String.Equals(Convert.ToString(Valor(linha, "TABLE_NAME")), tabela, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim nome = Convert.ToString(Valor(linha, "INDEX_NAME"))
            If nome = "" Then Continue For
            Dim indice As DAOIndex = Nothing
            If Not porNome.TryGetValue(nome, indice) Then
                indice = New DAOIndex With {.Name = nome, .Unique = Convert.ToString(Valor(linha, "NON_UNIQUE")) = "0",
                                            .Primary = nome.StartsWith("PK", StringComparison.OrdinalIgnoreCase)}
                porNome(nome) = indice
                _lista.Add(indice)
            End If
            Dim coluna = Convert.ToString(Valor(linha, "COLUMN_NAME"))
            If coluna <> "" Then indice.Fields = If(indice.Fields = "", "", indice.Fields & ";") & coluna
        Next
    End Sub

    ''' <summary>The indexes of a new TableDef, not yet in a database: kept as they are appended.</summary>
    Friend Sub New()
    End Sub

    Private Shared Function Valor(ByVal linha As DataRow, ByVal coluna As String) As Object
        Return If(linha.Table.Columns.Contains(coluna), linha(coluna), Nothing)
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As DAOIndex
        Get
            Return _lista(Index)
        End Get
    End Property

    ''' <summary>Creates the index in the database (unique when asked).</summary>
    Public Sub Append(ByVal Index As DAOIndex)
        If _banco Is Nothing Then _lista.Add(Index) : Return
        _banco.Execute("CREATE " & If(Index.Unique OrElse Index.Primary, "UNIQUE ", "") & "INDEX " & Index.Name & " ON " & _tabela & " (" & Index.Fields.Replace(";", ", ").Replace("+", "") & ")")
        _lista.Add(Index)
    End Sub

    Public Sub Delete(ByVal Name As String)
        _banco.Execute("DROP INDEX " & Name & " ON " & _tabela)
        _lista.RemoveAll(Function(i) String.Equals(i.Name, Name, StringComparison.OrdinalIgnoreCase))
    End Sub
End Class

''' <summary>An index of a table: its name, its fields (separated by ";"), unique, primary key.</summary>
Public Class DAOIndex
    Public Property Name As String = ""
    Public Property Fields As String = ""
    Public Property Unique As Boolean
    Public Property Primary As Boolean
End Class

Partial Public Class DAORecordset
    Private _banco As DAODatabase
    Private _fonte As String
    Private _emEdicao As Boolean
    Private _linhaNova As DataRow
    Private _originais As Object()
    Private ReadOnly _pedacos As New HashSet(Of DataColumn)

    ''' <summary>Where the rows came from: Update writes back to the one table the source reads.</summary>
    Friend Sub DefineOrigem(ByVal banco As DAODatabase, ByVal fonte As String)
        _banco = banco
        _fonte = fonte
    End Sub

    ''' <summary>DAO Edit: the current row's values may be set, until Update writes them.</summary>
    Public Sub Edit()
        _originais = CType(LinhaCorrente.ItemArray.Clone(), Object())
        _emEdicao = True
        _pedacos.Clear()
    End Sub

    ''' <summary>DAO AddNew: a new row (every value Null) whose values may be set, until Update adds it.</summary>
    Public Sub AddNew()
        _linhaNova = _tabela.NewRow()
        _emEdicao = True
        _pedacos.Clear()
    End Sub

    ''' <summary>Setting a value is only allowed between Edit/AddNew and Update (DAO's 3020).</summary>
    Friend Sub ExigeEdicao()
        If Not _emEdicao Then Err.Raise(3020, , "Update ou CancelUpdate sem AddNew ou Edit.")
    End Sub

    ''' <summary>Whether AppendChunk already wrote to the column in this edit (the first one replaces
    ''' the value, the next ones add to it).</summary>
    Friend Function PrimeiroPedaco(ByVal coluna As DataColumn) As Boolean
        Return _pedacos.Add(coluna)
    End Function

    ''' <summary>DAO Update: writes the edit to the table the recordset reads (the values changed, on
    ''' the row found by its primary key, or by all its former values when the table has none), or
    ''' inserts the new row (its values set, the database numbering its identity column) and adds it to the recordset's rows. The options are DAO's and change
    ''' nothing here.</summary>
    Public Sub Update(Optional ByVal UpdateType As Integer = 1, Optional ByVal Force As Boolean = False)
        ExigeEdicao()
        Dim tabela = TabelaDaFonte()
        If _linhaNova IsNot Nothing Then
            Dim colunas = _tabela.Columns.Cast(Of DataColumn)().Where(Function(c) Not c.AutoIncrement AndAlso Not c.ReadOnly AndAlso Not IsDBNull(_linhaNova(c))).ToList()
            Dim sql = "INSERT INTO " & tabela & " (" & String.Join(", ", colunas.Select(Function(c) c.ColumnName)) & ") VALUES (" &
                      String.Join(", ", colunas.Select(Function(c, i) _banco.Marcador(i))) & ")"
            _banco.ExecutaComValores(sql, colunas.Select(Function(c) _linhaNova(c)).ToArray())
            _tabela.Rows.Add(_linhaNova)
            _linhaNova.AcceptChanges()
            _linhaNova = Nothing
        Else
            Dim linha = _tabela.Rows(_posicao)
            Dim mudadas = _tabela.Columns.Cast(Of DataColumn)().Where(Function(c) Not Object.Equals(_originais(c.Ordinal), linha(c))).ToList()
            If mudadas.Count > 0 Then
                Dim valores As New List(Of Object)
                Dim sets As New List(Of String)
                For Each c In mudadas
                    sets.Add(c.ColumnName & " = " & _banco.Marcador(valores.Count))
                    valores.Add(linha(c))
                Next
                Dim criterios As New List(Of String)
                For Each c In ColunasQueAcham(tabela)
                    If IsDBNull(_originais(c.Ordinal)) Then
                        criterios.Add(c.ColumnName & " IS NULL")
                    Else
                        criterios.Add(c.ColumnName & " = " & _banco.Marcador(valores.Count))
                        valores.Add(_originais(c.Ordinal))
                    End If
                Next
                If criterios.Count = 0 Then Err.Raise(3027, , "Não é possível atualizar: o registro não se distingue na tabela " & tabela & ".")
                Dim n = _banco.ExecutaComValores("UPDATE " & tabela & " SET " & String.Join(", ", sets) & " WHERE " & String.Join(" AND ", criterios), valores.ToArray())
                If n = 0 Then Err.Raise(3197, , "Os dados foram alterados por outro usuário; a operação foi interrompida.")
            End If
            linha.AcceptChanges()
        End If
        _emEdicao = False
        _originais = Nothing
    End Sub

    ''' <summary>The one table the source reads: a table's name, or the FROM of a query on one table
    ''' (DAO's 3027 for one it cannot update).</summary>
    Private Function TabelaDaFonte() As String
        If _banco Is Nothing OrElse String.IsNullOrWhiteSpace(_fonte) Then Err.Raise(3027, , "Não é possível atualizar: o recordset não vem de uma tabela.")
        Dim fonte = _fonte.Trim()
        Dim m = Text.RegularExpressions.Regex.Match(fonte, "^SELECT\s.+?\sFROM\s+([^\s,()]+)(?:\s+(?:AS\s+)?\w+)?\s*(?:$|WHERE\s|ORDER\s)", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
        If m.Success AndAlso Not Text.RegularExpressions.Regex.IsMatch(fonte, "\sJOIN\s", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return m.Groups(1).Value
        If Not fonte.Contains(" ") Then Return fonte
        Err.Raise(3027, , "Não é possível atualizar: a consulta não lê uma só tabela.")
        Return Nothing
    End Function

    ''' <summary>The columns that find the row: the table's primary key when the recordset has all of
    ''' it, else every column whose value compares (not binary, not long text).</summary>
    Private Function ColunasQueAcham(ByVal tabela As String) As List(Of DataColumn)
        Dim chave = _banco.ChavePrimaria(tabela)
        If chave.Count > 0 AndAlso chave.All(Function(n) _tabela.Columns.Contains(n)) Then
            Return chave.Select(Function(n) _tabela.Columns(n)).ToList()
        End If
        Return _tabela.Columns.Cast(Of DataColumn)().Where(Function(c) c.DataType IsNot GetType(Byte()) AndAlso
                                                                 Not (c.DataType Is GetType(String) AndAlso (c.MaxLength < 0 OrElse c.MaxLength > 8000))).ToList()
    End Function
End Class

Partial Public Class DAOField
    ''' <summary>DAO AppendChunk: adds bytes (or text) to a binary or memo value being edited; the
    ''' first piece after Edit or AddNew replaces what the field held.</summary>
    Public Sub AppendChunk(ByVal Val As Object)
        _rs.ExigeEdicao()
        Dim pedaco = If(TypeOf Val Is Byte(), CType(Val, Byte()), Text.Encoding.Default.GetBytes(CStr(Val)))
        Dim atual = Linha(_coluna)
        If _rs.PrimeiroPedaco(_coluna) OrElse IsDBNull(atual) Then
            Linha(_coluna) = If(_coluna.DataType Is GetType(String), CObj(Text.Encoding.Default.GetString(pedaco)), pedaco)
        ElseIf TypeOf atual Is Byte() Then
            Linha(_coluna) = CType(atual, Byte()).Concat(pedaco).ToArray()
        Else
            Linha(_coluna) = CStr(atual) & Text.Encoding.Default.GetString(pedaco)
        End If
    End Sub
End Class

Partial Public Class DAODatabase
    ''' <summary>The placeholder of the n-th value of a statement (ODBC's ?, else @pN).</summary>
    Friend Function Marcador(ByVal n As Integer) As String
        Return If(TypeOf Connection Is Odbc.OdbcConnection OrElse TypeOf Connection Is OleDb.OleDbConnection, "?", "@p" & n)
    End Function

    ''' <summary>Runs a statement with its values bound in order; the rows it touched.</summary>
    Friend Function ExecutaComValores(ByVal sql As String, ByVal valores As Object()) As Integer
        Using cmd = CreateCommand(sql)
            For i = 0 To valores.Length - 1
                Dim p = cmd.CreateParameter()
                p.ParameterName = "@p" & i
                p.Value = If(valores(i), DBNull.Value)
                cmd.Parameters.Add(p)
            Next
            RecordsAffected = cmd.ExecuteNonQuery()
            Return RecordsAffected
        End Using
    End Function

    ''' <summary>The columns of the table's primary key (none when the database does not tell).</summary>
    Friend Function ChavePrimaria(ByVal tabela As String) As List(Of String)
        Dim nome = tabela.Split("."c).Last().Trim("["c, "]"c)
        Dim colunas As New List(Of String)
        Try
            Using cmd = CreateCommand("SELECT ccu.COLUMN_NAME FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS tc INNER JOIN INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE ccu ON ccu.CONSTRAINT_NAME = tc.CONSTRAINT_NAME AND ccu.TABLE_NAME = tc.TABLE_NAME WHERE tc.CONSTRAINT_TYPE = 'PRIMARY KEY' AND tc.TABLE_NAME = " & Marcador(0))
                Dim p = cmd.CreateParameter()
                p.ParameterName = "@p0"
                p.Value = nome
                cmd.Parameters.Add(p)
                Using leitor = cmd.ExecuteReader()
                    While leitor.Read()
                        colunas.Add(leitor.GetString(0))
                    End While
                End Using
            End Using
        Catch ex As DbException
            colunas.Clear()
        End Try
        Return colunas
    End Function
End Class

''' <summary>DAO's Errors collection: the errors of the last failed database operation, the
''' driver's own first (for ODBC, each of its records), then DAO's 3146 ("ODBC--call failed").</summary>
Public Class DAOErrors
    Implements IEnumerable(Of DAOError)

    Private ReadOnly _lista As New List(Of DAOError)

    Friend Sub Registra(ByVal ex As DbException)
        SyncLock _lista
            _lista.Clear()
            Dim odbc = TryCast(ex, Odbc.OdbcException)
            If odbc IsNot Nothing AndAlso odbc.Errors.Count > 0 Then
                For Each e As Odbc.OdbcError In odbc.Errors
                    _lista.Add(New DAOError(e.NativeError, e.Message, e.Source))
                Next
            Else
                _lista.Add(New DAOError(ex.ErrorCode, ex.Message, ex.Source))
            End If
            _lista.Add(New DAOError(3146, "ODBC--call failed.", "DAO.Database"))
        End SyncLock
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As DAOError
        Get
            Return _lista(Index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of DAOError) Implements IEnumerable(Of DAOError).GetEnumerator
        Return _lista.ToList().GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

''' <summary>One error of DAO's Errors collection.</summary>
Public Class DAOError
    Friend Sub New(ByVal numero As Integer, ByVal descricao As String, ByVal origem As String)
        Number = numero
        Description = descricao
        Source = origem
    End Sub

    Public ReadOnly Property Number As Integer
    Public ReadOnly Property Description As String
    Public ReadOnly Property Source As String
End Class

Partial Public Class DAORecordset
    ''' <summary>The kinds of recordset under the recordset's own name (DAO's RecordsetTypeEnum values).</summary>
    Public Enum CursorTypeConstants
        dbOpenTable = 1
        dbOpenDynaset = 2
        dbOpenSnapshot = 4
        dbOpenForwardOnly = 8
    End Enum

    ''' <summary>DAO NoMatch: whether the last Find found no row (the cursor then stays where it was).</summary>
    Public ReadOnly Property NoMatch As Boolean

    ''' <summary>DAO FindFirst/FindNext/FindPrevious/FindLast: moves to the first, next, previous or last
    ''' row meeting the condition (a WHERE as Filter takes it); NoMatch tells whether one was found.</summary>
    Public Sub FindFirst(ByVal Criteria As String)
        Procura(Criteria, 0, 1)
    End Sub

    Public Sub FindNext(ByVal Criteria As String)
        Procura(Criteria, _posicao + 1, 1)
    End Sub

    Public Sub FindPrevious(ByVal Criteria As String)
        Procura(Criteria, _posicao - 1, -1)
    End Sub

    Public Sub FindLast(ByVal Criteria As String)
        Procura(Criteria, _tabela.Rows.Count - 1, -1)
    End Sub

    Private Sub Procura(ByVal criterio As String, ByVal inicio As Integer, ByVal passo As Integer)
        Dim achadas = New HashSet(Of DataRow)(_tabela.Select(criterio))
        Dim i = inicio
        While i >= 0 AndAlso i < _tabela.Rows.Count
            If achadas.Contains(_tabela.Rows(i)) Then
                _posicao = i
                _NoMatch = False
                Exit Sub
            End If
            i += passo
        End While
        _NoMatch = True
    End Sub

    ''' <summary>DAO PercentPosition: where the current row stands among the rows, from 0 to 100;
    ''' set, it moves to the row at that share.</summary>
    Public Property PercentPosition As Single
        Get
            If _tabela.Rows.Count = 0 OrElse EOF OrElse BOF Then Return 0
            Return CSng(100.0 * (_posicao + 1) / _tabela.Rows.Count)
        End Get
        Set(value As Single)
            If _tabela.Rows.Count = 0 Then Exit Property
            _posicao = Math.Max(0, Math.Min(_tabela.Rows.Count - 1, CInt(Math.Ceiling(value * _tabela.Rows.Count / 100.0)) - 1))
        End Set
    End Property
End Class
