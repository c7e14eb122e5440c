' Wraps a DAO recordset so callers can build SQL text, open it, walk its rows and read columns by
' name. The SQL lives in a StringBuilder that Append, Clear and the AdicionaCondicaoAND helpers
' extend. Open and Execute send that text through clsSQL with the current Database and QueryFlags.
' Open fills Fields from the recordset, and the Field indexer, Iterate and ColumnToList read that
' list and the open cursor, so they need a prior Open. Close, which Dispose also runs, closes the
' recordset and clears Fields.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports System.Text

Public Class clsQuery
    Implements IDisposable

    Public Shared Function NewRaw(Optional ByVal aSQL As String = "") As clsQuery
        ' Works like the normal constructor but presets QueryFlags to 512, which Open and Execute
        ' pass on unless a call replaces it.
        Return New clsQuery(aSQL, Nothing) With {.QueryFlags = 512}
    End Function


#Region "Constantes"

    'não copiar este bloco para classes derivadas

    Public Shared EmptyDate As Date = Date.MinValue
#End Region

    ''' <summary>
    ''' Date.MinValue stands for "no date"; clsQueryField.AsDate returns it for null columns.
    ''' </summary>
    Public Shared Function IsEmptyDate(Value As Date) As Boolean
        Return Value.Equals(EmptyDate)
    End Function

    ''' <summary>
    ''' Filled by clsSQL.ConsultaEx during Open. Empty, BOF, EOF, RecordCount and the Move methods
    ''' read it directly, so they need an open query.
    ''' </summary>
    Private snp As DAORecordset


#Region "Propriedades Publicas"

    ''' <summary>
    ''' fields da tabela. Use ToDictionary para buscar os campos
    ''' </summary>
    Public Fields As List(Of clsQueryField)

#End Region

#Region "Campos Privados"

    Private _Database As DAODatabase
    Private _QueryFlags As Integer
    Private _Active As Boolean
    Private _SQL As StringBuilder
    Private _CancelIterate As Boolean

#End Region

#Region "Propriedades"

    Public Property Database As DAODatabase
        Get
            Return _Database
        End Get
        Set(value As DAODatabase)
            _Database = value
        End Set
    End Property

    Public Property QueryFlags As Integer
        Get
            Return _QueryFlags
        End Get
        Set(value As Integer)
            _QueryFlags = value
        End Set
    End Property

    Public ReadOnly Property Active As Boolean
        Get
            Return _Active
        End Get
    End Property

    Public Property SQL As String
        Get
            Return _SQL.ToString()
        End Get
        Set(value As String)
            ' Assigning SQL starts a new builder, which discards any text added earlier with
            ' Append.
            _SQL = New StringBuilder(value)
        End Set
    End Property

    Public ReadOnly Property HasRecords As Boolean
        Get
            Return Not Empty
        End Get
    End Property

    ''' <summary>
    ''' A recordset reports BOF and EOF together only when it has no rows.
    ''' </summary>
    Public ReadOnly Property Empty As Boolean
        Get
            Return snp.BOF AndAlso snp.EOF
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Return snp.RecordCount
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            Return snp.BOF
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return snp.EOF
        End Get
    End Property

    Public Property CancelIterate As Boolean
        Get
            Return _CancelIterate
        End Get
        Set(value As Boolean)
            _CancelIterate = value
        End Set
    End Property

#End Region

    Sub New(Optional ByVal aSQL As String = "", Optional aDataBase As DAODatabase = Nothing)
        Inicializa(aSQL, aDataBase)
    End Sub

    Sub New(aDataBase As DAODatabase)
        Inicializa(String.Empty, aDataBase)
    End Sub

    ''' <summary>
    ''' A missing database falls back to glbDataBaseODBC, and the flags start at 0.
    ''' </summary>
    Private Sub Inicializa(aSQL As String, aDataBase As DAODatabase)

        If aDataBase Is Nothing Then
            Database = glbDataBaseODBC
        Else
            Database = aDataBase
        End If

        QueryFlags = 0
        SQL = aSQL

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub Close()

        ' Closing an inactive query does nothing, so Close and Dispose can safely be repeated.
        If Active Then
            snp.Close()
            _Active = False
            Fields = Nothing
        End If

    End Sub

    Public Sub Open(aQueryFlags As Integer)

        Open(String.Empty, aQueryFlags)

    End Sub

    ''' <summary>
    '''Abre uma query. 
    '''Só pode ser executada em campos Select, para updates, inserts e outros, usar Execute()
    ''' </summary>
    ''' <param name="aSQL"></param>
    ''' <param name="aQueryFlags">Default = -1. Flags a serem combinadas com a QueryFlags já informada antres</param>
    Public Sub Open(Optional aSQL As String = "", Optional aQueryFlags As Integer = -1)

        ' A blank aSQL keeps the SQL already built. A value other than -1 replaces QueryFlags
        ' outright instead of being merged with it.
        If Not String.IsNullOrWhiteSpace(aSQL) Then
            Me.SQL = aSQL
        End If

        ValidaSQL()

        If aQueryFlags <> -1 Then
            QueryFlags = aQueryFlags
        End If

        clsSQL.ConsultaEx(Me.SQL, snp, Database, QueryFlags)
        _Active = True

        ' Fields is rebuilt on every Open, with one clsQueryField per recordset column in column
        ' order.
        Fields = New List(Of clsQueryField)
        For Each fld As DAOField In snp.Fields
            Fields.Add(New clsQueryField(fld))
        Next


    End Sub

    Private Sub ValidaSQL()
        If String.IsNullOrWhiteSpace(Me.SQL) Then
            Throw New Exception("Script SQL em branco")
        End If
    End Sub

    Public Sub Execute(Optional aSQL As String = "")
        ' Unlike Open, only an exactly empty string keeps the current SQL. Whitespace replaces it
        ' and is then rejected by ValidaSQL.
        If aSQL <> String.Empty Then
            Me.SQL = aSQL
        End If

        ValidaSQL()

        Call clsSQL.ExecutaEx(Me.SQL, Database, QueryFlags)
    End Sub

    Public Sub Append(Line As String)
        _SQL.AppendLine(Line)
    End Sub

    ''' <summary>
    ''' Line is a String.Format pattern. For example, Append(" AND {0} = {1}", "cdX", 5) adds " AND
    ''' cdX = 5" followed by a line break.
    ''' </summary>
    Public Sub Append(Line As String, ParamArray Args() As Object)
        _SQL.AppendFormat(Line, Args).AppendLine()
    End Sub

    Public Sub Clear()
        _SQL.Clear()
    End Sub

    Default Public ReadOnly Property Field(aName As String) As clsQueryField

        Get

            ' The lookup ignores case, and an unknown name raises an exception rather than
            ' returning Nothing.
            Dim fld As clsQueryField = (From x As clsQueryField In Fields Where x.Name.Equals(aName, StringComparison.OrdinalIgnoreCase) Select x).FirstOrDefault

            If fld Is Nothing Then
                Throw New Exception(String.Format("Campo '{0}' não encontrado na query", aName))
            Else
                Return fld
            End If

        End Get

    End Property

    Public Sub MoveFirst()
        snp.MoveFirst()
    End Sub

    Public Sub MoveLast()
        snp.MoveLast(0)
    End Sub

    Public Sub MoveNext()
        snp.MoveNext()
    End Sub

    Public Sub MovePrior()
        snp.MovePrevious()
    End Sub

    Public Sub Iterate(proc As Action)

        If Not Me.Empty Then
            ' CancelIterate is reset before each run. proc may set it to stop after the current
            ' row, which leaves the cursor on that row.
            Me.CancelIterate = False

            snp.MoveFirst()
            While Not snp.EOF

                proc()

                If Me.CancelIterate Then Exit Sub

                snp.MoveNext()
            End While
        End If

    End Sub

    Public Function ColumnToList(Of T)(aName As String) As List(Of T)

        Dim retorno As New List(Of T)
        ' The field is resolved once; each call inside the loop reads whichever row the cursor is
        ' on.
        Dim fld As clsQueryField = Me.Field(aName)

        Iterate(Sub()
                    retorno.Add(fld.Value)
                End Sub)

        Return retorno

    End Function

    Public Function EnumeraSql(Of T As New)(Optional aSQL As String = "") As IEnumerable(Of T)

        If Not String.IsNullOrEmpty(aSQL) Then
            SQL = aSQL
        End If

        ValidaSQL()

        ' Only the SQL text is passed on; this query's Database and QueryFlags are not used here.
        Return clsSQL.EnumeraSql(Of T)(SQL)

    End Function

    Public Sub AdicionaCondicaoAND(nomeCampo As String, valor As Long)
        ' Comparing with Nothing means comparing with 0 for Long and with Date.MinValue for Date,
        ' so those values add no condition. For example, 0 adds nothing, while 7 adds " AND campo
        ' = 7".
        If valor <> Nothing Then
            Append(" AND {0} = {1}", nomeCampo, valor)
        End If
    End Sub

    Public Sub AdicionaCondicaoAND(nomeCampo As String, valor As String)
        If Not String.IsNullOrWhiteSpace(valor) Then
            ' Blank or whitespace values add no condition; other values are quoted by
            ' clsSQL.StringToSQL.
            Append(" AND {0} = {1}", nomeCampo, clsSQL.StringToSQL(valor, False))
        End If
    End Sub

    Public Sub AdicionaCondicaoAND(nomeCampo As String, valor As Date)
        If valor <> Nothing Then
            Append(" AND {0} = {1}", nomeCampo, clsSQL.DataToSQL(valor))
        End If
    End Sub

    Public Sub AdicionaCondicaoANDMaiorIgual(nomeCampo As String, valor As Date)
        If valor <> Nothing Then
            ' Uses the same skip rule for an empty date; the >= makes this an inclusive lower
            ' bound.
            Append(" AND {0} >= {1}", nomeCampo, clsSQL.DataToSQL(valor))
        End If
    End Sub

    Public Sub AdicionaCondicaoANDMenorIgual(nomeCampo As String, valor As Date)
        If valor <> Nothing Then
            ' The <= makes this an inclusive upper bound, and an empty date again adds nothing.
            Append(" AND {0} <= {1}", nomeCampo, clsSQL.DataToSQL(valor))
        End If
    End Sub

End Class
