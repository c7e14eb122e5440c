' Persistence record for the SITUACAO_EXECUCAO_OBRA table, built on clsBaseDAO. It holds the work
' ID, a code, a description, the status ID, the event and registration dates, and optional
' publication data. Every property has AttributeCampoGravaExclui and AttributeHash, and NomeTabela
' supplies the table name.
Imports [AS].Comum

Public Class clsSituacaoExecucaoObra
    Inherits clsBaseDAO

#Region "Atributos"
    Private _ID_OBRA As Integer
    Private _CODIGO As Integer
    Private _DESCRICAO As String
    Private _ID_SITUACAO_OBRA As Integer
    Private _DATA As Date
    Private _DATA_CADASTRO As Date
    ''' <summary>
    ''' These two fields are Nullable, so a record can hold no supplier code or no publication date.
    ''' The non-nullable fields default to zero or the default Date instead.
    ''' </summary>
    Private _CODIGO_FORNECEDOR_VEICULO_PUBL As Nullable(Of Integer)
    Private _DATA_PUBLICACAO As Nullable(Of Date)
#End Region

#Region "Propriedades"

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_OBRA() As Integer
        Get
            Return Me._ID_OBRA
        End Get
        Set(value As Integer)
            Me._ID_OBRA = value
        End Set
    End Property


    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property CODIGO() As Integer
        Get
            Return Me._CODIGO
        End Get
        Set(value As Integer)
            Me._CODIGO = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DESCRICAO() As String
        Get
            Return Me._DESCRICAO
        End Get
        Set(value As String)
            Me._DESCRICAO = value
        End Set
    End Property

    ''' <summary>
    ''' Holds an integer ID, whereas clsSituacaoObra exposes its CODIGO as an enum value.
    ''' </summary>
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_SITUACAO_OBRA() As Integer
        Get
            Return Me._ID_SITUACAO_OBRA
        End Get
        Set(value As Integer)
            Me._ID_SITUACAO_OBRA = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DATA() As Date
        Get
            Return Me._DATA
        End Get
        Set(value As Date)
            Me._DATA = value
        End Set
    End Property

    ''' <summary>
    ''' Set by the caller like every other field. Nothing in this class stamps it automatically.
    ''' </summary>
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DATA_CADASTRO() As Date
        Get
            Return Me._DATA_CADASTRO
        End Get
        Set(value As Date)
            Me._DATA_CADASTRO = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property CODIGO_FORNECEDOR_VEICULO_PUBL() As Nullable(Of Integer)
        Get
            Return Me._CODIGO_FORNECEDOR_VEICULO_PUBL
        End Get
        Set(value As Nullable(Of Integer))
            Me._CODIGO_FORNECEDOR_VEICULO_PUBL = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DATA_PUBLICACAO() As Nullable(Of Date)
        Get
            Return Me._DATA_PUBLICACAO
        End Get
        Set(value As Nullable(Of Date))
            Me._DATA_PUBLICACAO = value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the base member with the fixed table name for this record.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "SITUACAO_EXECUCAO_OBRA"
        End Get
    End Property

#End Region

#Region "Métodos"

#End Region

End Class
