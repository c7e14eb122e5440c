''' <summary>
''' Represents a bidding process as seen by the module, extending clsObj_Sicom_Modulo_Comum, which
''' receives the unit code, process year, process number and finality description. The class stores
''' transmission and TCE classification codes, Int16 flag values, three optional dates, a deadline
''' value and a Gerar value. It also holds the process's list of history entries. That list is
''' treated as newest-first: AdicionaHistoricoModuloEdital inserts at the front, and
''' ObterHistoricoMaisRecenteDeGeracao returns the first entry whose action Codigo is 1. That result
''' is the most recent generation only if the list passed to the constructor was already ordered
''' newest-first.
''' </summary>
Public Class clsObj_Sicom_Modulo_Edital
    Inherits clsObj_Sicom_Modulo_Comum

    Private glfTransmitidoTce As Int16

    Private glfIdProcessoLicitatorio As Integer

    Private glfCodigoTipoProcesso As Int16

    Private glfCodigoTipoModalidade As Int16

    Private glfNumeroModalidade As Integer

    ''' <summary>
    ''' The three Eh fields are Int16 values rather than Boolean. No conversion or check of their
    ''' values happens in this class.
    ''' </summary>
    Private glfEhRegistroPreco As Int16

    Private glfEhConcessao As Int16

    Private glfEhDescontoSobreTabelaPreco As Int16

    Private glfDescricaoModalidadeTce As String

    Private glfCodigoFinalidadeTce As Int16

    Private glfDescricaoFinalidadeTce As String

    Private glfIdTipoCadastroLicitacao As Integer

    ''' <summary>
    ''' Data, DataLimite and DataPublicacao are Date? and may be Nothing. This class does not
    ''' compare them or derive Prazo from them.
    ''' </summary>
    Private glfData As Date?

    Private glfDataLimite As Date?

    Private glfDataPublicacao As Date?

    Private glfPrazo As Integer

    Private glfGerar As Int16

    ''' <summary>
    ''' Must be non-Nothing before any of the three history methods is called, because each one
    ''' dereferences it directly.
    ''' </summary>
    Private glfSicomHistoricoModuloEdital As List(Of clsObj_Sicom_Historico_Modulo_Edital)

    ''' <summary>
    ''' pAnoProcesso, pNumeroProcesso and pDescricaoFinalidade go only to the base class.
    ''' pDescricaoFinalidadeTce is kept here, so the two finality descriptions are stored
    ''' separately.
    ''' </summary>
    Public Sub New(pTransmitidoTce As Int16, pCodigoUnidadeGestora As Short, pIdProcessoLicitatorio As Integer, pAnoProcesso As Short, pCodigoTipoProcesso As Short, pCodigoTipoModalidade As Short, pNumeroProcesso As Integer, pNumeroModalidade As Integer, pEhRegistroPreco As Int16, pEhConcessao As Int16, pEhDescontoSobreTabelaPreco As Int16, pDescricaoModalidadeTce As String, pDescricaoFinalidade As String, pCodigoFinalidadeTce As Int16, pDescricaoFinalidadeTce As String, pIdTipoCadastroLicitacao As Integer, pData As Date?, pDataLimite As Date?, pPrazo As Integer, pDataPublicacao As Date?, pGerar As Int16, pSicomHistoricoModuloEdital As List(Of clsObj_Sicom_Historico_Modulo_Edital))

        ' MyBase.New has to be the first statement, so the base values are in place before any
        ' field of this class is set.
        MyBase.New(pCodigoUnidadeGestora, pAnoProcesso, pNumeroProcesso, pDescricaoFinalidade)

        glfTransmitidoTce = pTransmitidoTce
        glfIdProcessoLicitatorio = pIdProcessoLicitatorio
        glfCodigoTipoProcesso = pCodigoTipoProcesso
        glfCodigoTipoModalidade = pCodigoTipoModalidade
        glfNumeroModalidade = pNumeroModalidade
        glfEhRegistroPreco = pEhRegistroPreco
        glfEhConcessao = pEhConcessao
        glfEhDescontoSobreTabelaPreco = pEhDescontoSobreTabelaPreco
        glfDescricaoModalidadeTce = pDescricaoModalidadeTce
        glfCodigoFinalidadeTce = pCodigoFinalidadeTce
        glfDescricaoFinalidadeTce = pDescricaoFinalidadeTce
        glfIdTipoCadastroLicitacao = pIdTipoCadastroLicitacao
        glfData = pData
        glfDataLimite = pDataLimite
        glfPrazo = pPrazo
        glfDataPublicacao = pDataPublicacao
        glfGerar = pGerar
        ' Keeps the caller's list object itself. Inserts made through
        ' AdicionaHistoricoModuloEdital are visible to any other holder of that list, and vice
        ' versa.
        glfSicomHistoricoModuloEdital = pSicomHistoricoModuloEdital

    End Sub
    Public Property SicomHistoricoModuloEdital As List(Of clsObj_Sicom_Historico_Modulo_Edital)
        Get
            Return glfSicomHistoricoModuloEdital
        End Get
        Set(value As List(Of clsObj_Sicom_Historico_Modulo_Edital))
            glfSicomHistoricoModuloEdital = value
        End Set
    End Property

    ''' <summary>
    ''' Inserting at index 0 keeps the newest entry first. For example, a list [B, A] becomes [C, B,
    ''' A] after adding C, so searches that scan from the front meet C first.
    ''' </summary>
    Public Sub AdicionaHistoricoModuloEdital(pItemHistoricoModuloEdital As clsObj_Sicom_Historico_Modulo_Edital)
        glfSicomHistoricoModuloEdital.Insert(0, pItemHistoricoModuloEdital)
    End Sub
    ''' <summary>
    ''' Returns False for an empty list and True once at least one entry of any action exists.
    ''' </summary>
    Public Function ExisteHistoricoRemessaParaProcesso() As Boolean
        Return glfSicomHistoricoModuloEdital.Count > 0
    End Function
    ''' <summary>
    ''' List.Find scans from index 0 and returns the first entry whose Acao.Codigo is 1, or Nothing
    ''' when none qualifies. For [code 3, code 1 (X), code 1 (Y)] it returns X. Every entry reached
    ''' must have a non-Nothing Acao.
    ''' </summary>
    Public Function ObterHistoricoMaisRecenteDeGeracao() As clsObj_Sicom_Historico_Modulo_Edital
        Return glfSicomHistoricoModuloEdital.Find(Function(x) x.Acao.Codigo = 1)
    End Function

    ''' <summary>
    ''' Stored as given. This class does not read the value itself.
    ''' </summary>
    Public Property Gerar As Int16
        Get
            Return glfGerar
        End Get
        Set(value As Int16)
            glfGerar = value
        End Set
    End Property
    ''' <summary>
    ''' Independent of the date properties. Changing DataLimite does not recompute it.
    ''' </summary>
    Public Property Prazo As Integer
        Get
            Return glfPrazo
        End Get
        Set(value As Integer)
            glfPrazo = value
        End Set
    End Property

    Public Property DataPublicacao As Date?
        Get
            Return glfDataPublicacao
        End Get
        Set(value As Date?)
            glfDataPublicacao = value
        End Set
    End Property
    Public Property DataLimite As Date?
        Get
            Return glfDataLimite
        End Get
        Set(value As Date?)
            glfDataLimite = value
        End Set
    End Property
    Public Property Data As Date?
        Get
            Return glfData
        End Get
        Set(value As Date?)
            glfData = value
        End Set
    End Property
    Public Property IdTipoCadastroLicitacao As Integer
        Get
            Return glfIdTipoCadastroLicitacao
        End Get
        Set(value As Integer)
            glfIdTipoCadastroLicitacao = value
        End Set
    End Property

    Public Property CodigoFinalidadeTce As Int16
        Get
            Return glfCodigoFinalidadeTce
        End Get
        Set(value As Int16)
            glfCodigoFinalidadeTce = value
        End Set
    End Property

    Public Property DescricaoFinalidadeTce As String
        Get
            Return glfDescricaoFinalidadeTce
        End Get
        Set(value As String)
            glfDescricaoFinalidadeTce = value
        End Set
    End Property
    Public Property DescricaoModalidadeTce As String
        Get
            Return glfDescricaoModalidadeTce
        End Get
        Set(value As String)
            glfDescricaoModalidadeTce = value
        End Set
    End Property
    Public Property EhDescontoSobreTabelaPreco As Int16
        Get
            Return glfEhDescontoSobreTabelaPreco
        End Get
        Set(value As Int16)
            glfEhDescontoSobreTabelaPreco = value
        End Set
    End Property
    Public Property EhConcessao As Int16
        Get
            Return glfEhConcessao
        End Get
        Set(value As Int16)
            glfEhConcessao = value
        End Set
    End Property
    Public Property EhRegistroPreco As Int16
        Get
            Return glfEhRegistroPreco
        End Get
        Set(value As Int16)
            glfEhRegistroPreco = value
        End Set
    End Property

    Public Property NumeroModalidade As Integer
        Get
            Return glfNumeroModalidade
        End Get
        Set(value As Integer)
            glfNumeroModalidade = value
        End Set
    End Property
    Public Property CodigoTipoModalidade As Int16
        Get
            Return glfCodigoTipoModalidade
        End Get
        Set(value As Int16)
            glfCodigoTipoModalidade = value
        End Set
    End Property

    Public Property CodigoTipoProcesso As Int16
        Get
            Return glfCodigoTipoProcesso
        End Get
        Set(value As Int16)
            glfCodigoTipoProcesso = value
        End Set
    End Property

    Public Property IdProcessoLicitatorio As Integer
        Get
            Return glfIdProcessoLicitatorio
        End Get
        Set(value As Integer)
            glfIdProcessoLicitatorio = value
        End Set
    End Property
    ''' <summary>
    ''' Int16 value copied from the constructor. No method here checks or changes it.
    ''' </summary>
    Public Property TransmitidoTce As Int16
        Get
            Return glfTransmitidoTce
        End Get
        Set(value As Int16)
            glfTransmitidoTce = value
        End Set
    End Property
End Class
