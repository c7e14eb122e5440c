Option Strict On
Option Explicit On

Imports [AS].Comum

#Region " Classe "
Public Class clsDAO_COMISSAO_FUNDAMENTO_LEGAL
    Inherits clsBaseDAO


#Region " Variaveis Locais "
    Private _ID_COMISSAO As Int32
    Private _ANO_FUNDAMENTO_LEGAL As Int16
    Private _NUMERO_FUNDAMENTO_LEGAL As String
    Private _TIPO_FUNDAMENTO_LEGAL As Int16
    Private _DESCRICAO_FUNDAMENTO_LEGAL As String
#End Region

#Region "Construtores..."
    ''' <summary>
    ''' Construtor padrão quando o objeto não existir.
    ''' </summary>
    ''' <remarks>Não é efetuada nenhuma consulta na base de dados.</remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Construtor quando o objeto ja existir.
    ''' </summary>
    ''' <remarks>Efetua consulta na base de dados para carregar as propriedades do objeto.</remarks>
    Public Sub New(ByVal pID_COMISSAO As Int32)

        Me.glfID = clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM {0} WHERE ID_COMISSAO = {1}", NomeTabela, pID_COMISSAO))

    End Sub


    ''' <summary>
    ''' Construtor quando o objeto não existir.
    ''' </summary>
    ''' <remarks>Esse construtor não efetua consulta na base de dados.</remarks>
    Public Sub New(ByVal pID_COMISSAO As Int32, ByVal pANO_FUNDAMENTO_LEGAL As Int16, ByVal pNUMERO_FUNDAMENTO_LEGAL As String, ByVal pTIPO_FUNDAMENTO_LEGAL As Int16, ByVal pDESCRICAO_FUNDAMENTO_LEGAL As String)

        Call Me.Inicializa(pID_COMISSAO, pANO_FUNDAMENTO_LEGAL, pNUMERO_FUNDAMENTO_LEGAL, pTIPO_FUNDAMENTO_LEGAL, pDESCRICAO_FUNDAMENTO_LEGAL)

    End Sub

    ''' <summary>
    ''' Construtor quando o objeto já existir
    ''' </summary>
    ''' <remarks>Esse construtor efetua a consulta na base de dados.</remarks>
    Public Sub New(ByVal pID_COMISSAO As Int32, ByVal pANO_FUNDAMENTO_LEGAL As Int16, ByVal pNUMERO_FUNDAMENTO_LEGAL As String, ByVal pTIPO_FUNDAMENTO_LEGAL As Int16, ByVal pDESCRICAO_FUNDAMENTO_LEGAL As String, ByVal pConsulta As Boolean)

        Me.glfID = clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM {0} WHERE ID_COMISSAO = {1}", NomeTabela, pID_COMISSAO))

        Call Me.Inicializa(pID_COMISSAO, pANO_FUNDAMENTO_LEGAL, pNUMERO_FUNDAMENTO_LEGAL, pTIPO_FUNDAMENTO_LEGAL, pDESCRICAO_FUNDAMENTO_LEGAL)

    End Sub


    ''' <summary>
    ''' Efetua a inicialização do objeto como suas propriedades
    ''' </summary>
    ''' <remarks>Utilizado pelos construtores da classe.</remarks>
    Private Sub Inicializa(ByVal pID_COMISSAO As Int32, ByVal pANO_FUNDAMENTO_LEGAL As Int16, ByVal pNUMERO_FUNDAMENTO_LEGAL As String, ByVal pTIPO_FUNDAMENTO_LEGAL As Int16, ByVal pDESCRICAO_FUNDAMENTO_LEGAL As String)

        Me.ID_COMISSAO = pID_COMISSAO
        Me.ANO_FUNDAMENTO_LEGAL = pANO_FUNDAMENTO_LEGAL
        Me.NUMERO_FUNDAMENTO_LEGAL = pNUMERO_FUNDAMENTO_LEGAL
        Me.TIPO_FUNDAMENTO_LEGAL = pTIPO_FUNDAMENTO_LEGAL
        Me.DESCRICAO_FUNDAMENTO_LEGAL = pDESCRICAO_FUNDAMENTO_LEGAL

    End Sub

#End Region

#Region "Propriedades..."

    <AttributeCampoGravaExclui()> _
    <AttributeHash()>
    Public Property ID_COMISSAO() As Int32
        Get
            Return _ID_COMISSAO
        End Get
        Set(ByVal value As Int32)
            _ID_COMISSAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()>
    Public Property ANO_FUNDAMENTO_LEGAL() As Int16
        Get
            Return _ANO_FUNDAMENTO_LEGAL
        End Get
        Set(ByVal value As Int16)
            _ANO_FUNDAMENTO_LEGAL = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()>
    Public Property NUMERO_FUNDAMENTO_LEGAL() As String
        Get
            Return _NUMERO_FUNDAMENTO_LEGAL
        End Get
        Set(ByVal value As String)
            _NUMERO_FUNDAMENTO_LEGAL = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()>
    Public Property TIPO_FUNDAMENTO_LEGAL() As Int16
        Get
            Return _TIPO_FUNDAMENTO_LEGAL
        End Get
        Set(ByVal value As Int16)
            _TIPO_FUNDAMENTO_LEGAL = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()>
    Public Property DESCRICAO_FUNDAMENTO_LEGAL() As String
        Get
            Return _DESCRICAO_FUNDAMENTO_LEGAL
        End Get
        Set(ByVal value As String)
            _DESCRICAO_FUNDAMENTO_LEGAL = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "COMISSAO_FUNDAMENTO_LEGAL"
        End Get
    End Property

#End Region

End Class
#End Region
