' Holds one row of the PUBLICACAO_ORGAO_EXC table as a data object based on clsBaseDAO. Each
' column is kept in a private backing field and exposed through a property of the same name. The
' full constructor fills every column at once, and the parameterless one leaves them at their
' defaults so they can be set one by one. Every property carries both the
' AttributeCampoGravaExclui and AttributeHash attributes. The NomeTabela override supplies the
' table name that the clsBaseDAO contract requires.
Imports [AS].Comum

Public Class clsDAO_PUBLICACAO_ORGAO_EXC
    Inherits clsBaseDAO

    ''' <summary>
    ''' Nullable, so a record can have no publication id; the parameterless constructor leaves it
    ''' Nothing.
    ''' </summary>
    Private _ID_PUBLICACAO_EXC As Nullable(Of Integer)
    ''' <summary>
    ''' Unlike the other three ids, this one is a plain Integer, so it always holds a value and
    ''' reads 0 until it is set.
    ''' </summary>
    Private _ID_PROCESSO_RESUMIDO_EXC As Integer
    ''' <summary>
    ''' Like ID_PUBLICACAO_EXC, the contract and addendum ids accept Nothing, while the process id
    ''' cannot.
    ''' </summary>
    Private _ID_CONTRATO_RESUMIDO_EXC As Nullable(Of Integer)
    Private _ID_TERMOADITIVO_RESUMIDO_EXC As Nullable(Of Integer)
    Private _DESCRICAO_TIPO_ORGAO As String
    Private _NOME_ORGAO As String
    ''' <summary>
    ''' Date is a value type, so the three date fields read Date.MinValue until they are assigned,
    ''' never Nothing.
    ''' </summary>
    Private _DATA_REMESSA As Date
    Private _DATA_PUBLICACAO As Date
    Private _URL As String
    ''' <summary>
    ''' Short, so the sequence must fit in -32768 to 32767; an Integer above that range overflows
    ''' when it is converted for the setter.
    ''' </summary>
    Private _SEQUENCIA_TCE As Short
    Private _DATA_EXCLUSAO As Date
    ''' <summary>
    ''' Integer here, while both USUARIO_RESPONSAVEL DAOs hold CODIGO_USUARIO as Int16.
    ''' </summary>
    Private _CODIGO_USUARIO As Integer

    ''' <summary>
    ''' Leaves every field at its default and does not touch the database.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns through the properties rather than the fields, so any logic later added to a setter
    ''' also runs here; no database read is made.
    ''' </summary>
    Public Sub New(iD_PUBLICACAO_EXC As Nullable(Of Integer), iD_PROCESSO_RESUMIDO_EXC As Integer, iD_CONTRATO_RESUMIDO_EXC As Nullable(Of Integer), iD_TERMOADITIVO_RESUMIDO_EXC As Nullable(Of Integer), dESCRICAO_TIPO_ORGAO As String, nOME_ORGAO As String, dATA_REMESSA As Date, dATA_PUBLICACAO As Date, uRL As String, sEQUENCIA_TCE As Short, dATA_EXCLUSAO As Date, cODIGO_USUARIO As Integer)
        ID_PUBLICACAO_EXC = iD_PUBLICACAO_EXC
        ID_PROCESSO_RESUMIDO_EXC = iD_PROCESSO_RESUMIDO_EXC
        ID_CONTRATO_RESUMIDO_EXC = iD_CONTRATO_RESUMIDO_EXC
        ID_TERMOADITIVO_RESUMIDO_EXC = iD_TERMOADITIVO_RESUMIDO_EXC
        DESCRICAO_TIPO_ORGAO = dESCRICAO_TIPO_ORGAO
        NOME_ORGAO = nOME_ORGAO
        DATA_REMESSA = dATA_REMESSA
        DATA_PUBLICACAO = dATA_PUBLICACAO
        URL = uRL
        SEQUENCIA_TCE = sEQUENCIA_TCE
        DATA_EXCLUSAO = dATA_EXCLUSAO
        CODIGO_USUARIO = cODIGO_USUARIO
    End Sub

    ''' <summary>
    ''' All twelve properties carry this same attribute pair; a new column needs both attributes to
    ''' be handled like the existing ones.
    ''' </summary>
    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property ID_PUBLICACAO_EXC() As Nullable(Of Integer)
        Get
            Return Me._ID_PUBLICACAO_EXC
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._ID_PUBLICACAO_EXC = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property ID_PROCESSO_RESUMIDO_EXC() As Integer
        Get
            Return Me._ID_PROCESSO_RESUMIDO_EXC
        End Get
        Set(ByVal value As Integer)
            Me._ID_PROCESSO_RESUMIDO_EXC = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property ID_CONTRATO_RESUMIDO_EXC() As Nullable(Of Integer)
        Get
            Return Me._ID_CONTRATO_RESUMIDO_EXC
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._ID_CONTRATO_RESUMIDO_EXC = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property ID_TERMOADITIVO_RESUMIDO_EXC() As Nullable(Of Integer)
        Get
            Return Me._ID_TERMOADITIVO_RESUMIDO_EXC
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._ID_TERMOADITIVO_RESUMIDO_EXC = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property DESCRICAO_TIPO_ORGAO() As String
        Get
            Return Me._DESCRICAO_TIPO_ORGAO
        End Get
        Set(ByVal value As String)
            Me._DESCRICAO_TIPO_ORGAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property NOME_ORGAO() As String
        Get
            Return Me._NOME_ORGAO
        End Get
        Set(ByVal value As String)
            Me._NOME_ORGAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property DATA_REMESSA() As Date
        Get
            Return Me._DATA_REMESSA
        End Get
        Set(ByVal value As Date)
            Me._DATA_REMESSA = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property DATA_PUBLICACAO() As Date
        Get
            Return Me._DATA_PUBLICACAO
        End Get
        Set(ByVal value As Date)
            Me._DATA_PUBLICACAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property URL() As String
        Get
            Return Me._URL
        End Get
        Set(ByVal value As String)
            Me._URL = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property SEQUENCIA_TCE() As Short
        Get
            Return Me._SEQUENCIA_TCE
        End Get
        Set(ByVal value As Short)
            Me._SEQUENCIA_TCE = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property DATA_EXCLUSAO() As Date
        Get
            Return Me._DATA_EXCLUSAO
        End Get
        Set(ByVal value As Date)
            Me._DATA_EXCLUSAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui> _
    <AttributeHash()> _
    Public Property CODIGO_USUARIO() As Integer
        Get
            Return Me._CODIGO_USUARIO
        End Get
        Set(ByVal value As Integer)
            Me._CODIGO_USUARIO = value
        End Set
    End Property
    ''' <summary>
    ''' Returns a fixed literal on every call; it must match the table whose columns the properties
    ''' mirror.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "PUBLICACAO_ORGAO_EXC"
        End Get
    End Property

End Class
