' Holds one record of the PUBLICACAO_EXC table as a data object derived from clsBaseDAO. Each
' column is a private field behind a plain property, and the NomeTabela override supplies the
' table name. Callers either pass every value to the full constructor, which routes them through
' the property setters, or use the empty constructor and set properties one by one. Every property
' is marked AttributeCampoGravaExclui, and all of them except CODIGO_USUARIO are also marked
' AttributeHash.
Imports [AS].Comum


Public Class clsDAO_PUBLICACAO_EXC : Inherits clsBaseDAO
    ''' <summary>
    ''' An Integer rather than a Nullable, so an object built with the empty constructor carries 0
    ''' here until it is set.
    ''' </summary>
    Private _ID_PROCESSO_RESUMIDO_EXC As Integer
    ''' <summary>
    ''' Nullable: Nothing means no summarized contract is linked, and the same applies to the
    ''' amendment and occurrence ids below. Check HasValue before reading Value.
    ''' </summary>
    Private _ID_CONTRATO_RESUMIDO_EXC As Nullable(Of Integer)
    Private _ID_TERMOADITIVO_RESUMIDO_EXC As Nullable(Of Integer)
    Private _ID_TIPO_PUBLICACAO As Short
    Private _SEQUENCIA As Short
    Private _ID_DETERMINACAO_OCORRENCIA As Nullable(Of Int32)
    Private _DESCRICAO_REPUBLICACAO As String
    ''' <summary>
    ''' A plain Date, not a Nullable, so if it is never set it holds Date.MinValue (1 January 0001)
    ''' rather than Nothing.
    ''' </summary>
    Private _DATA_EXCLUSAO As Date
    Private _CODIGO_USUARIO As Integer


    ''' <summary>
    ''' Leaves every field at its type default (0, Nothing or Date.MinValue) for callers that fill
    ''' the properties afterwards.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal iD_PROCESSO_RESUMIDO_EXC As Integer, _
                   ByVal iD_CONTRATO_RESUMIDO_EXC As Nullable(Of Integer), _
                   ByVal iD_TERMOADITIVO_RESUMIDO_EXC As Nullable(Of Integer), _
                   ByVal iD_TIPO_PUBLICACAO As Short, _
                   ByVal sEQUENCIA As Short, _
                   ByVal iD_DETERMINACAO_OCORRENCIA As Nullable(Of Int32), _
                   ByVal dESCRICAO_REPUBLICACAO As String, _
                   ByVal dATA_EXCLUSAO As Date, _
                   ByVal cODIGO_USUARIO As Integer)

        ' Assigns through the properties rather than the fields, so any logic added to a setter
        ' also runs during construction.
        Me.ID_PROCESSO_RESUMIDO_EXC = iD_PROCESSO_RESUMIDO_EXC
        Me.ID_CONTRATO_RESUMIDO_EXC = iD_CONTRATO_RESUMIDO_EXC
        Me.ID_TERMOADITIVO_RESUMIDO_EXC = iD_TERMOADITIVO_RESUMIDO_EXC
        Me.ID_TIPO_PUBLICACAO = iD_TIPO_PUBLICACAO
        Me.SEQUENCIA = sEQUENCIA
        Me.ID_DETERMINACAO_OCORRENCIA = iD_DETERMINACAO_OCORRENCIA

        Me.DESCRICAO_REPUBLICACAO = dESCRICAO_REPUBLICACAO
        Me.DATA_EXCLUSAO = dATA_EXCLUSAO
        Me.CODIGO_USUARIO = cODIGO_USUARIO
    End Sub


    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_PROCESSO_RESUMIDO_EXC() As Integer
        Get
            Return _ID_PROCESSO_RESUMIDO_EXC
        End Get
        Set(ByVal Value As Integer)
            _ID_PROCESSO_RESUMIDO_EXC = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_CONTRATO_RESUMIDO_EXC() As Nullable(Of Integer)
        Get
            Return _ID_CONTRATO_RESUMIDO_EXC
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            _ID_CONTRATO_RESUMIDO_EXC = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_TERMOADITIVO_RESUMIDO_EXC() As Nullable(Of Integer)
        Get
            Return _ID_TERMOADITIVO_RESUMIDO_EXC
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            _ID_TERMOADITIVO_RESUMIDO_EXC = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_TIPO_PUBLICACAO() As Short
        Get
            Return _ID_TIPO_PUBLICACAO
        End Get
        Set(ByVal Value As Short)
            _ID_TIPO_PUBLICACAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property SEQUENCIA() As Short
        Get
            Return _SEQUENCIA
        End Get
        Set(ByVal Value As Short)
            _SEQUENCIA = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_DETERMINACAO_OCORRENCIA() As Nullable(Of Int32)
        Get
            Return _ID_DETERMINACAO_OCORRENCIA
        End Get
        Set(ByVal Value As Nullable(Of Int32))
            _ID_DETERMINACAO_OCORRENCIA = Value
        End Set
    End Property


    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property DESCRICAO_REPUBLICACAO() As String
        Get
            Return _DESCRICAO_REPUBLICACAO
        End Get
        Set(ByVal Value As String)
            _DESCRICAO_REPUBLICACAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property DATA_EXCLUSAO() As Date
        Get
            Return _DATA_EXCLUSAO
        End Get
        Set(ByVal Value As Date)
            _DATA_EXCLUSAO = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike every other property of this class, CODIGO_USUARIO has no AttributeHash marker.
    ''' </summary>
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
    ''' Overrides the clsBaseDAO member with a fixed literal, so code that holds this object as a
    ''' clsBaseDAO reads PUBLICACAO_EXC here.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "PUBLICACAO_EXC"
        End Get
    End Property



End Class
