' Holds one record of the REVOGACAO_EXC table as a clsBaseDAO-derived data object. It follows the
' same pattern as the other _EXC classes: private fields behind plain properties, filled either by
' the full constructor or one by one after the empty one, with NomeTabela returning the table
' name. All properties are marked AttributeCampoGravaExclui, and all except CODIGO_USUARIO also
' carry AttributeHash.
Imports [AS].Comum


Public Class clsDAO_REVOGACAO_EXC : Inherits clsBaseDAO
    Private _ID_PROCESSO_RESUMIDO_EXC As Integer
    Private _ATO As String
    Private _DESCRICAO As String
    ''' <summary>
    ''' DATA is a non-nullable Date, so a revocation object always holds some date, which is
    ''' Date.MinValue if it was never assigned.
    ''' </summary>
    Private _DATA As Date
    Private _NOME_RESPONSAVEL As String
    Private _NUMERO_INSCRICAO As String
    ''' <summary>
    ''' The only Nullable member of this class. Nothing means no occurrence determination is linked.
    ''' </summary>
    Private _ID_DETERMINACAO_OCORRENCIA As Nullable(Of Int32)
    Private _DATA_EXCLUSAO As Date
    Private _CODIGO_USUARIO As Integer


    ''' <summary>
    ''' Leaves strings as Nothing, numbers as 0 and dates as Date.MinValue until the properties are
    ''' set.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal iD_PROCESSO_RESUMIDO_EXC As Integer, _
                   ByVal aTO As String, _
                   ByVal dESCRICAO As String, _
                   ByVal dATA As Date, _
                   ByVal nOME_RESPONSAVEL As String, _
                   ByVal nUMERO_INSCRICAO As String, _
                   ByVal iD_DETERMINACAO_OCORRENCIA As Nullable(Of Int32), _
                   ByVal dATA_EXCLUSAO As Date, _
                   ByVal cODIGO_USUARIO As Integer)

        ' ATO, DESCRICAO, NOME_RESPONSAVEL and NUMERO_INSCRICAO are all String, so positional
        ' arguments passed in the wrong order still compile and silently land in the wrong
        ' columns. Keep the parameter order in step with the callers.
        Me.ID_PROCESSO_RESUMIDO_EXC = iD_PROCESSO_RESUMIDO_EXC
        Me.ATO = aTO
        Me.DESCRICAO = dESCRICAO
        Me.DATA = dATA
        Me.NOME_RESPONSAVEL = nOME_RESPONSAVEL
        Me.NUMERO_INSCRICAO = nUMERO_INSCRICAO
        Me.ID_DETERMINACAO_OCORRENCIA = iD_DETERMINACAO_OCORRENCIA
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
    Public Property ATO() As String
        Get
            Return _ATO
        End Get
        Set(ByVal Value As String)
            _ATO = Value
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
    Public Property DATA() As Date
        Get
            Return _DATA
        End Get
        Set(ByVal Value As Date)
            _DATA = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property NOME_RESPONSAVEL() As String
        Get
            Return _NOME_RESPONSAVEL
        End Get
        Set(ByVal Value As String)
            _NOME_RESPONSAVEL = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property NUMERO_INSCRICAO() As String
        Get
            Return _NUMERO_INSCRICAO
        End Get
        Set(ByVal Value As String)
            _NUMERO_INSCRICAO = Value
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
    Public Property DATA_EXCLUSAO() As Date
        Get
            Return _DATA_EXCLUSAO
        End Get
        Set(ByVal Value As Date)
            _DATA_EXCLUSAO = Value
        End Set
    End Property

    ''' <summary>
    ''' CODIGO_USUARIO is the one property here without AttributeHash.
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
    ''' Fixed table name returned through the clsBaseDAO override. Renaming the table means changing
    ''' this literal.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "REVOGACAO_EXC"
        End Get
    End Property



End Class
