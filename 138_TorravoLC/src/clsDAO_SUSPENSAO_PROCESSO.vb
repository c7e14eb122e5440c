' Holds one row of the SUSPENSAO_PROCESSO table as typed properties over private backing fields,
' built on clsBaseDAO, to which NomeTabela supplies the table name. An instance is filled either
' by the full constructor from values already in hand or by InicializaPorCodigo, which passes a
' CODIGO filter to the inherited InicializaObjetoFromSql. Every property carries
' AttributeCampoGravaExclui, and all except the two description texts also carry AttributeHash.
Imports [AS].Comum

Public Class clsDAO_SUSPENSAO_PROCESSO
    Inherits clsBaseDAO

    Private _CODIGO As Integer
    Private _ID_PROCESSOLICITATORIO As Integer
    Private _DESCRICAO_SUSPENSAO As String
    Private _DATA_SUSPENSAO As DateTime
    Private _ATO As String
    ''' <summary>
    ''' DATA_RETOMADA is a plain DateTime, so an instance with no resumption set holds the type
    ''' default (year 1) rather than Nothing; the three ID fields below are nullable instead, so an
    ''' absent reference stays distinct from 0.
    ''' </summary>
    Private _DATA_RETOMADA As DateTime
    Private _ID_MOTIVO_RETOMADA As Nullable(Of Integer)
    Private _DESCRICAO_RETOMADA As String
    Private _ID_DETERMINACAO_OCORRENCIA_SUSPENSAO As Nullable(Of Integer)
    Private _ID_DETERMINACAO_OCORRENCIA_RETOMADA As Nullable(Of Integer)
    Private _DATA_INCLUSAO As DateTime
    Private _CODIGO_USUARIO_INCLUSAO As Short

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "SUSPENSAO_PROCESSO"
        End Get
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Parameter order differs from the field order: id comes after the two determination IDs, and
    ''' the user code comes before the inclusion date, so positional callers must follow this
    ''' signature. The id value goes to the inherited ID property, which is separate from CODIGO.
    ''' </summary>
    Public Sub New(cODIGO As Integer, ID_PROCESSOLICITATORIO As Integer, dESCRICAO_SUSPENSAO As String, dATA_SUSPENSAO As Date, aTO As String, dATA_RETOMADA As Date, iD_MOTIVO_RETOMADA As Integer?, dESCRICAO_RETOMADA As String, iD_DETERMINACAO_OCORRENCIA_SUSPENSAO As Integer?, iD_DETERMINACAO_OCORRENCIA_RETOMADA As Integer?, id As Integer, cODIGO_USUARIO_INCLUSAO As Short, dATA_INCLUSAO As DateTime)
        Me.CODIGO = cODIGO
        Me.ID_PROCESSOLICITATORIO = ID_PROCESSOLICITATORIO
        Me.DESCRICAO_SUSPENSAO = dESCRICAO_SUSPENSAO
        Me.DATA_SUSPENSAO = dATA_SUSPENSAO
        Me.ATO = aTO
        Me.DATA_RETOMADA = dATA_RETOMADA
        Me.ID_MOTIVO_RETOMADA = iD_MOTIVO_RETOMADA
        Me.DESCRICAO_RETOMADA = dESCRICAO_RETOMADA
        Me.ID_DETERMINACAO_OCORRENCIA_SUSPENSAO = iD_DETERMINACAO_OCORRENCIA_SUSPENSAO
        Me.ID_DETERMINACAO_OCORRENCIA_RETOMADA = iD_DETERMINACAO_OCORRENCIA_RETOMADA
        Me.CODIGO_USUARIO_INCLUSAO = cODIGO_USUARIO_INCLUSAO
        Me.DATA_INCLUSAO = dATA_INCLUSAO
        Me.ID = id
    End Sub

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property CODIGO() As Integer
        Get
            Return _CODIGO
        End Get
        Set(ByVal value As Integer)
            _CODIGO = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_PROCESSOLICITATORIO() As Integer
        Get
            Return _ID_PROCESSOLICITATORIO
        End Get
        Set(ByVal value As Integer)
            _ID_PROCESSOLICITATORIO = value
        End Set
    End Property

    ''' <summary>
    ''' DESCRICAO_SUSPENSAO, like DESCRICAO_RETOMADA, has no AttributeHash, unlike every other
    ''' property here; keep that split in mind when adding or moving attributes.
    ''' </summary>
    <AttributeCampoGravaExclui>
    Public Property DESCRICAO_SUSPENSAO() As String
        Get
            Return _DESCRICAO_SUSPENSAO
        End Get
        Set(ByVal value As String)
            _DESCRICAO_SUSPENSAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property DATA_SUSPENSAO() As Date
        Get
            Return _DATA_SUSPENSAO
        End Get
        Set(ByVal value As Date)
            _DATA_SUSPENSAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ATO() As String
        Get
            Return _ATO
        End Get
        Set(ByVal value As String)
            _ATO = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property DATA_RETOMADA() As Date
        Get
            Return _DATA_RETOMADA
        End Get
        Set(ByVal value As Date)
            _DATA_RETOMADA = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so a record with no resumption reason holds no value here instead of 0.
    ''' </summary>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_MOTIVO_RETOMADA() As Nullable(Of Integer)
        Get
            Return _ID_MOTIVO_RETOMADA
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ID_MOTIVO_RETOMADA = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    Public Property DESCRICAO_RETOMADA() As String
        Get
            Return _DESCRICAO_RETOMADA
        End Get
        Set(ByVal value As String)
            _DESCRICAO_RETOMADA = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_DETERMINACAO_OCORRENCIA_SUSPENSAO() As Nullable(Of Integer)
        Get
            Return _ID_DETERMINACAO_OCORRENCIA_SUSPENSAO
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ID_DETERMINACAO_OCORRENCIA_SUSPENSAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_DETERMINACAO_OCORRENCIA_RETOMADA() As Nullable(Of Integer)
        Get
            Return _ID_DETERMINACAO_OCORRENCIA_RETOMADA
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ID_DETERMINACAO_OCORRENCIA_RETOMADA = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property DATA_INCLUSAO() As DateTime
        Get
            Return _DATA_INCLUSAO
        End Get
        Set(ByVal value As DateTime)
            _DATA_INCLUSAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property CODIGO_USUARIO_INCLUSAO() As Short
        Get
            Return _CODIGO_USUARIO_INCLUSAO
        End Get
        Set(ByVal value As Short)
            _CODIGO_USUARIO_INCLUSAO = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a filter such as "WHERE CODIGO = 12" from the integer, which needs no quoting, and
    ''' leaves loading of the matching row to the inherited InicializaObjetoFromSql; the value
    ''' matches the CODIGO column, not ID.
    ''' </summary>
    Public Sub InicializaPorCodigo(codigo As Integer)
        Me.InicializaObjetoFromSql("WHERE CODIGO = " & codigo)
    End Sub

End Class
