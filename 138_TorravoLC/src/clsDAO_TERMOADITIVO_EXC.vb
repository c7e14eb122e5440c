' Holds one record of the TERMOADITIVO_EXC table, an excluded contract amendment, as a
' clsBaseDAO-derived data object. Its fields cover the amendment's description, dates, total value
' and responsible codes, plus the exclusion date and user. They are set either by the full
' constructor or by properties after the empty one, and NomeTabela names the table. Every
' property, including CODIGO_USUARIO, carries both AttributeCampoGravaExclui and AttributeHash.
Imports [AS].Comum


Public Class clsDAO_TERMOADITIVO_EXC : Inherits clsBaseDAO
    Private _ID_TERMOADITIVO_RESUMIDO_EXC As Integer
    Private _DESCRICAO As String
    Private _DATA_ADITIVO As Date
    ''' <summary>
    ''' The only Nullable field here, so an amendment can lack a signature date. The other dates
    ''' fall back to Date.MinValue when unset.
    ''' </summary>
    Private _DATA_ASSINATURA As Nullable(Of Date)
    ''' <summary>
    ''' DATA_EXPIRACAO is non-nullable, so it always holds a date even when none was assigned.
    ''' </summary>
    Private _DATA_EXPIRACAO As Date
    ''' <summary>
    ''' Decimal keeps the total exact in base ten, avoiding the binary rounding that Double would
    ''' add to currency amounts.
    ''' </summary>
    Private _VALOR_TOTAL As Decimal
    ''' <summary>
    ''' CODIGO_ORDENADOR and ID_GESTOR_FISCAL are plain Integer, so an unset value reads as 0 rather
    ''' than Nothing.
    ''' </summary>
    Private _CODIGO_ORDENADOR As Integer
    Private _ID_GESTOR_FISCAL As Integer
    Private _DATA_EXCLUSAO As Date
    Private _CODIGO_USUARIO As Integer


    Public Sub New()
    End Sub

    ''' <summary>
    ''' DATA_ADITIVO, DATA_ASSINATURA and DATA_EXPIRACAO sit next to each other. Because Date widens
    ''' into Nullable(Of Date), passing them out of order compiles and misplaces the dates.
    ''' </summary>
    Public Sub New(ByVal iD_TERMOADITIVO_RESUMIDO_EXC As Integer, _
                   ByVal dESCRICAO As String, _
                   ByVal dATA_ADITIVO As Date, _
                   ByVal dATA_ASSINATURA As Nullable(Of Date), _
                   ByVal dATA_EXPIRACAO As Date, _
                   ByVal vALOR_TOTAL As Decimal, _
                   ByVal cODIGO_ORDENADOR As Integer, _
                   ByVal iD_GESTOR_FISCAL As Integer, _
                   ByVal dATA_EXCLUSAO As Date, _
                   ByVal cODIGO_USUARIO As Integer)

        Me.ID_TERMOADITIVO_RESUMIDO_EXC = iD_TERMOADITIVO_RESUMIDO_EXC
        Me.DESCRICAO = dESCRICAO
        Me.DATA_ADITIVO = dATA_ADITIVO
        Me.DATA_ASSINATURA = dATA_ASSINATURA
        Me.DATA_EXPIRACAO = dATA_EXPIRACAO
        Me.VALOR_TOTAL = vALOR_TOTAL
        Me.CODIGO_ORDENADOR = cODIGO_ORDENADOR
        Me.ID_GESTOR_FISCAL = iD_GESTOR_FISCAL
        Me.DATA_EXCLUSAO = dATA_EXCLUSAO
        Me.CODIGO_USUARIO = cODIGO_USUARIO
    End Sub


    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_TERMOADITIVO_RESUMIDO_EXC() As Integer
        Get
            Return _ID_TERMOADITIVO_RESUMIDO_EXC
        End Get
        Set(ByVal Value As Integer)
            _ID_TERMOADITIVO_RESUMIDO_EXC = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property DESCRICAO() As String
        Get
            Return _DESCRICAO
        End Get
        Set(ByVal Value As String)
            _DESCRICAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property DATA_ADITIVO() As Date
        Get
            Return _DATA_ADITIVO
        End Get
        Set(ByVal Value As Date)
            _DATA_ADITIVO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property DATA_ASSINATURA() As Nullable(Of Date)
        Get
            Return _DATA_ASSINATURA
        End Get
        Set(ByVal Value As Nullable(Of Date))
            _DATA_ASSINATURA = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property DATA_EXPIRACAO() As Date
        Get
            Return _DATA_EXPIRACAO
        End Get
        Set(ByVal Value As Date)
            _DATA_EXPIRACAO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property VALOR_TOTAL() As Decimal
        Get
            Return _VALOR_TOTAL
        End Get
        Set(ByVal Value As Decimal)
            _VALOR_TOTAL = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property CODIGO_ORDENADOR() As Integer
        Get
            Return _CODIGO_ORDENADOR
        End Get
        Set(ByVal Value As Integer)
            _CODIGO_ORDENADOR = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_GESTOR_FISCAL() As Integer
        Get
            Return _ID_GESTOR_FISCAL
        End Get
        Set(ByVal Value As Integer)
            _ID_GESTOR_FISCAL = Value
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
    ''' Unlike the revocation and publication classes, CODIGO_USUARIO here is also marked
    ''' AttributeHash.
    ''' </summary>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property CODIGO_USUARIO() As Integer
        Get
            Return _CODIGO_USUARIO
        End Get
        Set(ByVal Value As Integer)
            _CODIGO_USUARIO = Value
        End Set
    End Property


    ''' <summary>
    ''' Fixed table name returned through the clsBaseDAO override.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "TERMOADITIVO_EXC"
        End Get
    End Property



End Class
