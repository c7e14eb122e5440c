' Maps the BANCO_BACEN table onto a clsBaseDAO subclass. NomeTabela returns the fixed table name,
' and five plain properties (CODIGO, NOME_REDUZIDO, NOME_EXTENSO, INICIO_OPERACAO and FL_ATIVO)
' each wrap a backing field and carry AttributeCampoGravaExclui for the base class to find. The
' full constructor sets CODIGO first and then calls InicializaObjetoPorCampoEspecifico with
' "CODIGO", so that call sees the code just assigned. The other four values are assigned after
' that call, so the constructor's arguments replace anything it may have set on those properties.
Partial Public Class clsDAO_BANCO_BACEN
inherits clsBaseDAO

#Region " atributos na base "
    'declaração das constantes
    Private _NomeTabela As String = "BANCO_BACEN"

    'demais atributos

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return _NomeTabela
        End Get
    End Property

    Private _CODIGO As Short
    <AttributeCampoGravaExclui()>
    Public Property CODIGO As Short
        Get
            Return _CODIGO
        End Get
        Set(ByVal value As Short)
            _CODIGO = value
        End Set
    End Property

    Private _NOME_REDUZIDO As String
    <AttributeCampoGravaExclui()>
    Public Property NOME_REDUZIDO As String
        Get
            Return _NOME_REDUZIDO
        End Get
        Set(ByVal value As String)
            _NOME_REDUZIDO = value
        End Set
    End Property

    Private _NOME_EXTENSO As String
    <AttributeCampoGravaExclui()>
    Public Property NOME_EXTENSO As String
        Get
            Return _NOME_EXTENSO
        End Get
        Set(ByVal value As String)
            _NOME_EXTENSO = value
        End Set
    End Property

    Private _INICIO_OPERACAO As DateTime
    <AttributeCampoGravaExclui()>
    Public Property INICIO_OPERACAO As DateTime
        Get
            Return _INICIO_OPERACAO
        End Get
        Set(ByVal value As DateTime)
            _INICIO_OPERACAO = value
        End Set
    End Property

    Private _FL_ATIVO As Boolean
    <AttributeCampoGravaExclui()>
    Public Property FL_ATIVO As Boolean
        Get
            Return _FL_ATIVO
        End Get
        Set(ByVal value As Boolean)
            _FL_ATIVO = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Construtor vazio
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Construtor com todos os campos
    ''' </summary>
    Public Sub New(ByVal cODIGO As Short, ByVal nOME_REDUZIDO As String, ByVal nOME_EXTENSO As String, ByVal iNICIO_OPERACAO As Date, ByVal fL_ATIVO As Boolean)
        MyBase.New()

        Me.CODIGO = cODIGO
        Me.InicializaObjetoPorCampoEspecifico("CODIGO")

        Me.NOME_REDUZIDO = nOME_REDUZIDO
        Me.NOME_EXTENSO = nOME_EXTENSO
        Me.INICIO_OPERACAO = iNICIO_OPERACAO
        Me.FL_ATIVO = fL_ATIVO

    End Sub


End Class
