' Holds one record of the SUSPENSAO_PROCESSO_EXC table, where a single object carries both the
' suspension of a summarized process and its resumption. Each side has its own date, text and
' occurrence-determination id. It follows the same clsBaseDAO pattern as the other _EXC classes:
' fields behind plain properties, set by the full constructor or one by one, with NomeTabela
' giving the table name. Unlike those classes, no property here is marked AttributeHash; every
' property carries only AttributeCampoGravaExclui.
Imports [AS].Comum


Public Class clsDAO_SUSPENSAO_PROCESSO_EXC : Inherits clsBaseDAO
    ''' <summary>
    ''' The record's own code, separate from ID_PROCESSO_RESUMIDO_EXC. Both are Integer and are the
    ''' first two constructor arguments, so swapping them is not caught by the compiler.
    ''' </summary>
    Private _CODIGO As Integer
    Private _ID_PROCESSO_RESUMIDO_EXC As Integer
    Private _DESCRICAO_SUSPENSAO As String
    Private _DATA_SUSPENSAO As Date
    Private _ATO As String
    ''' <summary>
    ''' DATA_RETOMADA is a non-nullable Date while ID_MOTIVO_RETOMADA is Nullable. A suspension with
    ''' no resumption yet therefore still holds a date, Date.MinValue if it was never set, and the
    ''' missing resumption shows only through the Nullable fields.
    ''' </summary>
    Private _DATA_RETOMADA As Date
    Private _ID_MOTIVO_RETOMADA As Nullable(Of Int32)
    Private _DESCRICAO_RETOMADA As String
    ''' <summary>
    ''' The suspension and resumption each have their own occurrence-determination id, and either
    ''' can be Nothing independently of the other.
    ''' </summary>
    Private _ID_DETERMINACAO_OCORRENCIA_SUSPENSAO As Nullable(Of Int32)
    Private _ID_DETERMINACAO_OCORRENCIA_RETOMADA As Nullable(Of Int32)
    Private _DATA_EXCLUSAO As Date
    Private _CODIGO_USUARIO As Integer


    ''' <summary>
    ''' Leaves both dates at Date.MinValue and every Nullable at Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal cODIGO As Integer, _
                   ByVal iD_PROCESSO_RESUMIDO_EXC As Integer, _
                   ByVal dESCRICAO_SUSPENSAO As String, _
                   ByVal dATA_SUSPENSAO As Date, _
                   ByVal aTO As String, _
                   ByVal dATA_RETOMADA As Date, _
                   ByVal iD_MOTIVO_RETOMADA As Nullable(Of Int32), _
                   ByVal dESCRICAO_RETOMADA As String, _
                   ByVal iD_DETERMINACAO_OCORRENCIA_SUSPENSAO As Nullable(Of Int32), _
                   ByVal iD_DETERMINACAO_OCORRENCIA_RETOMADA As Nullable(Of Int32), _
                   ByVal dATA_EXCLUSAO As Date, _
                   ByVal cODIGO_USUARIO As Integer)

        ' Several neighbouring parameters share a type: DATA_SUSPENSAO and DATA_RETOMADA are both
        ' Date, and the two determination ids are both Nullable(Of Int32). Argument order must
        ' match exactly, or suspension and resumption values swap without a compile error.
        Me.CODIGO = cODIGO
        Me.ID_PROCESSO_RESUMIDO_EXC = iD_PROCESSO_RESUMIDO_EXC
        Me.DESCRICAO_SUSPENSAO = dESCRICAO_SUSPENSAO
        Me.DATA_SUSPENSAO = dATA_SUSPENSAO
        Me.ATO = aTO
        Me.DATA_RETOMADA = dATA_RETOMADA
        Me.ID_MOTIVO_RETOMADA = iD_MOTIVO_RETOMADA
        Me.DESCRICAO_RETOMADA = dESCRICAO_RETOMADA
        Me.ID_DETERMINACAO_OCORRENCIA_SUSPENSAO = iD_DETERMINACAO_OCORRENCIA_SUSPENSAO
        Me.ID_DETERMINACAO_OCORRENCIA_RETOMADA = iD_DETERMINACAO_OCORRENCIA_RETOMADA
        Me.DATA_EXCLUSAO = dATA_EXCLUSAO
        Me.CODIGO_USUARIO = cODIGO_USUARIO
    End Sub


    <AttributeCampoGravaExclui()>
    Public Property CODIGO() As Integer
        Get
            Return _CODIGO
        End Get
        Set(ByVal Value As Integer)
            _CODIGO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property ID_PROCESSO_RESUMIDO_EXC() As Integer
        Get
            Return _ID_PROCESSO_RESUMIDO_EXC
        End Get
        Set(ByVal Value As Integer)
            _ID_PROCESSO_RESUMIDO_EXC = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property DESCRICAO_SUSPENSAO() As String
        Get
            Return _DESCRICAO_SUSPENSAO
        End Get
        Set(ByVal Value As String)
            _DESCRICAO_SUSPENSAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property DATA_SUSPENSAO() As Date
        Get
            Return _DATA_SUSPENSAO
        End Get
        Set(ByVal Value As Date)
            _DATA_SUSPENSAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property ATO() As String
        Get
            Return _ATO
        End Get
        Set(ByVal Value As String)
            _ATO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property DATA_RETOMADA() As Date
        Get
            Return _DATA_RETOMADA
        End Get
        Set(ByVal Value As Date)
            _DATA_RETOMADA = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property ID_MOTIVO_RETOMADA() As Nullable(Of Int32)
        Get
            Return _ID_MOTIVO_RETOMADA
        End Get
        Set(ByVal Value As Nullable(Of Int32))
            _ID_MOTIVO_RETOMADA = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property DESCRICAO_RETOMADA() As String
        Get
            Return _DESCRICAO_RETOMADA
        End Get
        Set(ByVal Value As String)
            _DESCRICAO_RETOMADA = Value
        End Set
    End Property


    <AttributeCampoGravaExclui()>
    Public Property ID_DETERMINACAO_OCORRENCIA_SUSPENSAO() As Nullable(Of Int32)
        Get
            Return _ID_DETERMINACAO_OCORRENCIA_SUSPENSAO
        End Get
        Set(ByVal Value As Nullable(Of Int32))
            _ID_DETERMINACAO_OCORRENCIA_SUSPENSAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property ID_DETERMINACAO_OCORRENCIA_RETOMADA() As Nullable(Of Int32)
        Get
            Return _ID_DETERMINACAO_OCORRENCIA_RETOMADA
        End Get
        Set(ByVal Value As Nullable(Of Int32))
            _ID_DETERMINACAO_OCORRENCIA_RETOMADA = Value
        End Set
    End Property


    <AttributeCampoGravaExclui()>
    Public Property DATA_EXCLUSAO() As Date
        Get
            Return _DATA_EXCLUSAO
        End Get
        Set(ByVal Value As Date)
            _DATA_EXCLUSAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    Public Property CODIGO_USUARIO() As Integer
        Get
            Return _CODIGO_USUARIO
        End Get
        Set(ByVal Value As Integer)
            _CODIGO_USUARIO = Value
        End Set
    End Property


    ''' <summary>
    ''' Fixed table name that this class hands out through the clsBaseDAO override.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "SUSPENSAO_PROCESSO_EXC"
        End Get
    End Property



End Class
