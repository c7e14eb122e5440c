' Holds the cover data of one bidding process as a single object. The fields cover its year, type
' and number, homologation date, modality and status, TCE classification codes, quotation data and
' dates, yes/no condition texts, contracting regime, lot-bidding flag, management unit and
' concession flags. The only constructor takes all thirty values by position and copies each one
' into its backing field, so a caller must supply every value when creating the object. After
' that, each property is a plain get/set that can be overwritten on its own. The homologation date
' is the one member with extra behaviour: it is stored as nullable but exposed as a plain Date.
Imports JALTENOR.AR.Dominio

''' <summary>
''' Define a classe de filtro para capa do processo licitatório.
''' </summary>
Public Class ProcessoLicitatorioFiltro


    ''' <summary>
    ''' The parameters are positional, and several neighbours share a type (runs of Short and String
    ''' codes), so swapping two arguments still compiles; check the order against the assignments
    ''' below. Some parameter names differ from their properties: pCdUG feeds codigoUnidadeGestora,
    ''' pinMaiorDescontoTabela feeds maiorDescontoTabela, pidConcessao feeds ehConcessao, and
    ''' inLancePorLote has no p prefix.
    ''' </summary>
    Public Sub New(ByVal panoProcesso As Short, ByVal pcodigoTipoProcesso As Short, ByVal pnumeroProcesso As Integer,
                   ByVal pdataHomologacao As Date?, ByVal pcodigoTipoModalidade As Short, ByVal psituacaoProcesso As Short,
                   ByVal pcodigoModalidadeTce As String, ByVal pcodigoFinalidadeProcessoTce As String, ByVal pcodigoRamoTce As String,
                   ByVal pcodigoTipoLicitacaoTce As String, ByVal pcodigoTipoCotacao As Short, ByVal pdescricaoObjeto As String,
                   ByVal pvalorCotacao As Decimal, ByVal pdataJulgamentoProposta As Date, ByVal pdataExpedicao As Date,
                   ByVal pregistroPreco As String, ByVal pambitoInternacional As String, ByVal plc123_06 As String,
                   ByVal pporteEmpresaMeEPP As Short, ByVal pparecerJuridico As Short, ByVal pcodigoRegimeContratacao As Integer,
                   ByVal pdescricaoRegimeContratacao As String, ByVal pkid As Integer, ByVal inLancePorLote As Integer, _
                   ByVal pCodigoFinalidadeTCE As Integer, ByVal pCodigoRamoObraEngTCE As Integer, ByVal pCdUG As Integer, _
                   ByVal pinMaiorDescontoTabela As Integer, ByVal pidConcessao As Integer, ByVal pCodigoFinalidadeLc As Integer)

        _anoProcesso = panoProcesso
        _codigoTipoProcesso = pcodigoTipoProcesso
        _numeroProcesso = pnumeroProcesso
        ' The DataHomologacao setter takes a non-nullable Date, so this assignment is the only way
        ' Nothing can reach _dataHomologacao.
        _dataHomologacao = pdataHomologacao
        _codigoTipoModalidade = pcodigoTipoModalidade
        _situacaoProcesso = psituacaoProcesso
        _codigoModalidadeTce = pcodigoModalidadeTce
        _codigoFinalidadeProcessoTce = pcodigoFinalidadeProcessoTce
        _codigoRamoTce = pcodigoRamoTce
        _codigoTipoLicitacaoTce = pcodigoTipoLicitacaoTce
        _codigoTipoCotacao = pcodigoTipoCotacao
        _descricaoObjeto = pdescricaoObjeto
        _valorCotacao = pvalorCotacao
        _dataJulgamentoProposta = pdataJulgamentoProposta
        _dataExpedicao = pdataExpedicao
        _registroPreco = pregistroPreco
        _ambitoInternacional = pambitoInternacional
        _lc123_06 = plc123_06
        _porteEmpresaMeEPP = pporteEmpresaMeEPP
        _parecerJuridico = pparecerJuridico
        _codigoRegimeContratacao = pcodigoRegimeContratacao
        _descricaoRegimeContratacao = pdescricaoRegimeContratacao
        _pkid = pkid
        _inLancePorLote = inLancePorLote
        _codigoFinalidadeTCE = pCodigoFinalidadeTCE
        _codigoRamoObraEngTCE = pCodigoRamoObraEngTCE
        _codigoUnidadeGestora = pCdUG
        _maiorDescontoTabela = pinMaiorDescontoTabela
        _ehConcessao = pidConcessao
        _codigoFinalidadeLc = pCodigoFinalidadeLc
    End Sub


    ''' <summary>
    ''' This Integer code is kept apart from CodigoFinalidadeTCE and from the String
    ''' CodigoFinalidadeProcessoTce. The constructor fills each one from its own parameter, and
    ''' nothing in this class keeps the three consistent.
    ''' </summary>
    Private _codigoFinalidadeLc As Integer
    ''' <summary>
    ''' Código da finalidade da licitação.
    ''' </summary>
    ''' <remarks>Escolhas da Licitação Preenchida.</remarks>
    Public Property CodigoFinalidadeLc() As Integer
        Get
            Return _codigoFinalidadeLc
        End Get
        Set(ByVal value As Integer)
            _codigoFinalidadeLc = value
        End Set
    End Property

    Private _codigoFinalidadeTCE As Integer
    ''' <summary>
    ''' Código da finalidade da licitação.
    ''' </summary>
    ''' <remarks>Escolhas da Licitação Preenchida.</remarks>
    Public Property CodigoFinalidadeTCE() As Integer
        Get
            Return _codigoFinalidadeTCE
        End Get
        Set(ByVal value As Integer)
            _codigoFinalidadeTCE = value
        End Set
    End Property

    ''' <summary>
    ''' This is the Integer counterpart of the String CodigoRamoTce, and the two are stored
    ''' independently of each other.
    ''' </summary>
    Private _codigoRamoObraEngTCE As Integer
    ''' <summary>
    ''' Código do ramo da Obra/Engenharia.
    ''' </summary>
    ''' <remarks>Tipo da Licitação Preenchida.</remarks>
    Public Property CodigoRamoObraEngTCE() As Integer
        Get
            Return _codigoRamoObraEngTCE
        End Get
        Set(ByVal value As Integer)
            _codigoRamoObraEngTCE = value
        End Set
    End Property

    ''' <summary>
    ''' Zero is simply the Integer default and is accepted like any other key value.
    ''' </summary>
    Private _pkid As Integer
    ''' <summary>
    ''' Código do processo do <see>ProcessoLicitatorioDTO</see>.
    ''' </summary>
    Public Property PKID() As Integer
        Get
            Return _pkid
        End Get
        Set(ByVal value As Integer)
            _pkid = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is held as an Integer rather than a Boolean, so any number is stored; the class
    ''' does not limit it to 0 or 1.
    ''' </summary>
    Private _inLancePorLote As Integer
    ''' <summary>
    ''' Identifica se o lance é por lote.
    ''' </summary>
    Public Property InLancePorLote() As Integer
        Get
            Return _inLancePorLote
        End Get
        Set(ByVal value As Integer)
            _inLancePorLote = value
        End Set
    End Property

    Private _descricaoRegimeContratacao As String
    ''' <summary>
    ''' Descrição do regime de contratação.
    ''' </summary>
    Public Property DescricaoRegimeContratacao() As String
        Get
            Return _descricaoRegimeContratacao
        End Get
        Set(ByVal value As String)
            _descricaoRegimeContratacao = value
        End Set
    End Property

    Private _codigoRegimeContratacao As Integer
    ''' <summary>
    ''' Regime de contratação.
    ''' </summary>
    Public Property CodigoRegimeContratacao() As Integer
        Get
            Return _codigoRegimeContratacao
        End Get
        Set(ByVal value As Integer)
            _codigoRegimeContratacao = value
        End Set
    End Property

    Private _parecerJuridico As Short
    ''' <summary>
    ''' Parecer jurídico.
    ''' </summary>
    Public Property ParecerJuridico() As Short
        Get
            Return _parecerJuridico
        End Get
        Set(ByVal value As Short)
            _parecerJuridico = value
        End Set
    End Property

    Private _porteEmpresaMeEPP As Short
    ''' <summary>
    ''' Porte da empresa ME / EPP.
    ''' </summary>
    Public Property PorteEmpresaMeEPP() As Short
        Get
            Return _porteEmpresaMeEPP
        End Get
        Set(ByVal value As Short)
            _porteEmpresaMeEPP = value
        End Set
    End Property

    ''' <summary>
    ''' The TCE codes in this class are Strings, so leading zeros, empty text or Nothing are kept
    ''' exactly as they were passed in.
    ''' </summary>
    Private _codigoModalidadeTce As String
    ''' <summary>
    ''' Código da modalidade TCE.
    ''' </summary>
    Public Property CodigoModalidadeTce() As String
        Get
            Return _codigoModalidadeTce
        End Get
        Set(ByVal value As String)
            _codigoModalidadeTce = value
        End Set
    End Property

    ''' <summary>
    ''' This is free text with no check, so whatever string arrives is kept as given; the same holds
    ''' for AmbitoInternacional and RegistroPreco.
    ''' </summary>
    Private _lc123_06 As String
    ''' <summary>
    ''' Condição da licitação: SIM ou NÃO.
    ''' </summary>
    Public Property Lc123_06() As String
        Get
            Return _lc123_06
        End Get
        Set(ByVal value As String)
            _lc123_06 = value
        End Set
    End Property

    Private _ambitoInternacional As String
    ''' <summary>
    ''' Condição se tem âmbito internacional.
    ''' </summary>
    Public Property AmbitoInternacional() As String
        Get
            Return _ambitoInternacional
        End Get
        Set(ByVal value As String)
            _ambitoInternacional = value
        End Set
    End Property

    Private _registroPreco As String
    ''' <summary>
    ''' Condição se é registro de preço.
    ''' </summary>
    Public Property RegistroPreco() As String
        Get
            Return _registroPreco
        End Get
        Set(ByVal value As String)
            _registroPreco = value
        End Set
    End Property

    Private _dataExpedicao As Date
    ''' <summary>
    ''' Data da expedição do processo da licitação.
    ''' </summary>
    Public Property DataExpedicao() As Date
        Get
            Return _dataExpedicao
        End Get
        Set(ByVal value As Date)
            _dataExpedicao = value
        End Set
    End Property

    Private _dataJulgamentoProposta As Date
    ''' <summary>
    ''' Data do julgamento da proposta
    ''' </summary>
    Public Property DataJulgamentoProposta() As Date
        Get
            Return _dataJulgamentoProposta
        End Get
        Set(ByVal value As Date)
            _dataJulgamentoProposta = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps monetary amounts exact and avoids the binary rounding that Double would
    ''' introduce.
    ''' </summary>
    Private _valorCotacao As Decimal
    ''' <summary>
    ''' Valor da cotação utilizada na licitação.
    ''' </summary>
    Public Property ValorCotacao() As Decimal
        Get
            Return _valorCotacao
        End Get
        Set(ByVal value As Decimal)
            _valorCotacao = value
        End Set
    End Property

    Private _descricaoObjeto As String
    ''' <summary>
    ''' Descrição do objeto da licitação.
    ''' </summary>
    Public Property DescricaoObjeto() As String
        Get
            Return _descricaoObjeto
        End Get
        Set(ByVal value As String)
            _descricaoObjeto = value
        End Set
    End Property

    Private _codigoTipoCotacao As Short
    ''' <summary>
    ''' Código do tipo da cotação.
    ''' </summary>
    Public Property CodigoTipoCotacao() As Short
        Get
            Return _codigoTipoCotacao
        End Get
        Set(ByVal value As Short)
            _codigoTipoCotacao = value
        End Set
    End Property

    Private _codigoTipoLicitacaoTce As String
    ''' <summary>
    ''' Código do tipo de licitação TCE.
    ''' </summary>
    Public Property CodigoTipoLicitacaoTce() As String
        Get
            Return _codigoTipoLicitacaoTce
        End Get
        Set(ByVal value As String)
            _codigoTipoLicitacaoTce = value
        End Set
    End Property

    Private _codigoRamoTce As String
    ''' <summary>
    ''' Código do ramo TCE.
    ''' </summary>
    Public Property CodigoRamoTce() As String
        Get
            Return _codigoRamoTce
        End Get
        Set(ByVal value As String)
            _codigoRamoTce = value
        End Set
    End Property

    Private _codigoFinalidadeProcessoTce As String
    ''' <summary>
    ''' Código da finalidade do processo TCE.
    ''' </summary>
    Public Property CodigoFinalidadeProcessoTce() As String
        Get
            Return _codigoFinalidadeProcessoTce
        End Get
        Set(ByVal value As String)
            _codigoFinalidadeProcessoTce = value
        End Set
    End Property

    Private _situacaoProcesso As Short
    ''' <summary>
    ''' A situação do processo
    ''' </summary>
    Public Property SituacaoProcesso() As Short
        Get
            Return _situacaoProcesso
        End Get
        Set(ByVal value As Short)
            _situacaoProcesso = value
        End Set
    End Property

    Private _codigoTipoModalidade As Short
    ''' <summary>
    ''' Código do tipo de modalidade
    ''' </summary>
    Public Property CodigoTipoModalidade() As Short
        Get
            Return _codigoTipoModalidade
        End Get
        Set(ByVal value As Short)
            _codigoTipoModalidade = value
        End Set
    End Property

    ''' <summary>
    ''' The field is nullable, so a process without a homologation date can be represented. HasValue
    ''' is false only when the constructor was given Nothing.
    ''' </summary>
    Private _dataHomologacao As Date?
    ''' <summary>
    ''' Data da homologação.
    ''' </summary>
    Public Property DataHomologacao() As Date
        Get
            ' CType on an empty Date? reads its Value, which throws InvalidOperationException. For
            ' example, after construction with pdataHomologacao = Nothing, any read of this
            ' property throws; when a date was supplied, that date is returned unchanged.
            Return CType(_dataHomologacao, Date)
        End Get
        Set(ByVal value As Date)
            ' Assigning a Date always gives the nullable a value, so after any set the getter no
            ' longer throws. There is no way back to Nothing through this property.
            _dataHomologacao = value
        End Set
    End Property


    Private _numeroProcesso As Integer
    ''' <summary>
    ''' Número do processo.
    ''' </summary>
    Public Property NumeroProcesso() As Integer
        Get
            Return _numeroProcesso
        End Get
        Set(ByVal value As Integer)
            _numeroProcesso = value
        End Set
    End Property


    Private _codigoTipoProcesso As Short
    ''' <summary>
    ''' Tipo de processo.
    ''' </summary>
    Public Property CodigoTipoProcesso() As Short
        Get
            Return _codigoTipoProcesso
        End Get
        Set(ByVal value As Short)
            _codigoTipoProcesso = value
        End Set
    End Property

    ''' <summary>
    ''' Short holds values up to 32767, which covers four-digit years. The constructor also takes a
    ''' Short, so an Integer year has to be converted at the call.
    ''' </summary>
    Private _anoProcesso As Short
    ''' <summary>
    ''' Ano do processo.
    ''' </summary>
    Public Property AnoProcesso() As Short
        Get
            Return _anoProcesso
        End Get
        Set(ByVal value As Short)
            _anoProcesso = value
        End Set
    End Property

    ''' <summary>
    ''' This is an Integer here, while DadosCompPublicidade keeps cdUnidadeGestora as a Short.
    ''' Copying from this class into that one narrows the value, and values above 32767 do not fit.
    ''' </summary>
    Private _codigoUnidadeGestora As Integer
    ''' <summary>
    ''' Código da Unidade Gestora.
    ''' </summary>
    Public Property codigoUnidadeGestora() As Integer
        Get
            Return _codigoUnidadeGestora
        End Get
        Set(ByVal value As Integer)
            _codigoUnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' This Integer is filled from pinMaiorDescontoTabela, and no range is enforced on it.
    ''' </summary>
    Private _maiorDescontoTabela As Integer
    ''' <summary>
    ''' inMaiorDescontoTabela.
    ''' </summary>
    Public Property maiorDescontoTabela() As Integer
        Get
            Return _maiorDescontoTabela
        End Get
        Set(ByVal value As Integer)
            _maiorDescontoTabela = value
        End Set
    End Property

    ''' <summary>
    ''' The value is filled from pidConcessao. It is an Integer, so any number is stored, not just a
    ''' yes/no value.
    ''' </summary>
    Private _ehConcessao As Integer
    ''' <summary>
    ''' inIdConcessao.
    ''' </summary>
    Public Property ehConcessao() As Integer
        Get
            Return _ehConcessao
        End Get
        Set(ByVal value As Integer)
            _ehConcessao = value
        End Set
    End Property


End Class
