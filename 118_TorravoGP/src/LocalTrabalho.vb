''' <summary>
''' Carries workplace data as nine private fields behind plain read/write properties that do no
''' validation or conversion. Most of the values are strings, and IdCodigoOrgao, CdLocalTrabalho and
''' qtdFuncionarios are integers. The empty constructor sets nothing, so every field keeps its .NET
''' default until a caller assigns it. The class holds no logic of its own, so any rule about which
''' combinations of values are valid has to be enforced by whoever fills it.
''' </summary>
Public Class LocalTrabalho

#Region "ATRIBUTOS"

    Private _IdCodigoOrgao As Integer

    ''' <summary>
    ''' CdLocalTrabalho is an Integer while cdLotacao is a String, so comparing or copying one code
    ''' into the other needs an explicit conversion.
    ''' </summary>
    Private _CdLocalTrabalho As Integer

    Private _DsLocalTrabalho As String

    Private _CodigoUnidadeOrcamentaria As String

    Private _DescricaoUnidadeOrcamentaria As String

    Private _cdLotacao As String

    Private _nmLotacao As String

    Private _dsMascara As String

    ''' <summary>
    ''' qtdFuncionarios stays 0 until it is set, so an unset object cannot be told apart from one
    ''' whose count really is zero.
    ''' </summary>
    Private _qtdFuncionarios As Integer

#End Region

#Region "PROPRIEDADES"

    Public Property IdCodigoOrgao() As Integer
        Get
            Return _IdCodigoOrgao
        End Get
        Set
            _IdCodigoOrgao = value
        End Set
    End Property

    Public Property CdLocalTrabalho() As Integer
        Get
            Return _CdLocalTrabalho
        End Get
        Set
            _CdLocalTrabalho = value
        End Set
    End Property

    Public Property DsLocalTrabalho() As String
        Get
            Return _DsLocalTrabalho
        End Get
        Set
            _DsLocalTrabalho = value
        End Set
    End Property

    Public Property CodigoUnidadeOrcamentaria() As String
        Get
            Return _CodigoUnidadeOrcamentaria
        End Get
        Set
            _CodigoUnidadeOrcamentaria = value
        End Set
    End Property

    Public Property DescricaoUnidadeOrcamentaria() As String
        Get
            Return _DescricaoUnidadeOrcamentaria
        End Get
        Set
            _DescricaoUnidadeOrcamentaria = value
        End Set
    End Property

    Public Property cdLotacao() As String
        Get
            Return _cdLotacao
        End Get
        Set
            _cdLotacao = value
        End Set
    End Property

    Public Property nmLotacao() As String
        Get
            Return _nmLotacao
        End Get
        Set
            _nmLotacao = value
        End Set
    End Property

    Public Property dsMascara() As String
        Get
            Return _dsMascara
        End Get
        Set
            _dsMascara = value
        End Set
    End Property

    Public Property qtdFuncionarios() As Integer
        Get
            Return _qtdFuncionarios
        End Get
        Set
            _qtdFuncionarios = value
        End Set
    End Property

#End Region

#Region "CONSTRUTORES"

    ''' <summary>
    ''' After construction, the six strings are Nothing rather than empty, so callers reading them
    ''' must handle Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

#End Region

End Class
