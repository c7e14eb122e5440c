''' <summary>
''' Carries the values that pick which SICOM processes and remittances to work with, plus data
''' looked up once when the object is built. Each constructor resolves the federation unit ID from
''' the country and state codes, reads the municipality TCE code from the global prefeitura object,
''' and loads the management unit record and the department parameter for the reference year; the
''' other fields are copied from the arguments. The first constructor fills modality, process
''' number, transmission situation, remittance and purpose list, while the second adds only the flag
''' for processes without contract. Every property is a plain get/set over its field, so setting a
''' code later redoes none of those lookups.
''' </summary>
Public Class clsObj_Sicom_Opcoes_Filtro

    Private glfCodigoUnidadeGestora As Short
    Private glfCodigoMunicipioTce As Integer
    Private glfUnidadeGestoraCP As clsObj_Unidade_Gestora_CP
    Private glfParametrosCpUtilizaDepartamento As String
    Private glfIdModalidadeTce As Integer
    Private glfAnoReferencia As Short
    Private glfMesReferencia As Short
    Private glfAnoProcesso As Short
    Private glfNumeroProcesso As Integer
    ''' <summary>
    ''' Not set by the second constructor, so there it keeps the zero value of its enumeration type,
    ''' as does the registration type below.
    ''' </summary>
    Private glfSituacaoTransmissao As clsTceMg.enuSituacaoTransmissao
    Private glfTipoCadastroLicitacao As clsTceMg.enuTipoCadastroLicitacao
    ''' <summary>
    ''' The three directory fields are filled by neither constructor; they stay Nothing until a
    ''' caller assigns them through their properties.
    ''' </summary>
    Private glfDiretorioArquivos As String
    Private glfDiretorioAnexos As String
    Private glfDiretorioPastaPadrao As String
    Private glfCodigoPais As Integer
    Private glfCodigoUf As Short
    Private glfIdUnidadeFederacao As Integer
    Private glfAnoRemessa As Short
    Private glfMesRemessa As Short
    Private glfSequenciaRemessa As Integer

    ''' <summary>
    ''' Set only through SequenciaRemessaExterna; both constructors leave it Nothing, unlike the
    ''' numeric SequenciaRemessa, which the first constructor fills.
    ''' </summary>
    Private glfSequenciaRemessaExterna As String

    ''' <summary>
    ''' Filled only by the second constructor; objects built with the first one read False here.
    ''' </summary>
    Private glfExibirProcessosSemContrato As Boolean

    ''' <summary>
    ''' Holds the caller's list instance itself, not a copy, so later changes to that list show up
    ''' here; it is Nothing when the second constructor is used.
    ''' </summary>
    Private glfFinalidadeTce As List(Of Integer)

    ''' <summary>
    ''' Full filter: besides the values shared with the other constructor it takes modality, process
    ''' number, transmission situation, remittance year, month and sequence, registration type and
    ''' the purpose list, while ExibirProcessosSemContrato stays False.
    ''' </summary>
    Public Sub New(ByVal pCodigoUnidadeGestora As Short, _
                    ByVal pIdModalidadeTce As Integer, _
                    ByVal pAnoReferencia As Short, _
                    ByVal pMesReferencia As Short, _
                    ByVal pAnoProcesso As Short, _
                    ByVal pNumeroProcesso As Integer, _
                    ByVal pSituacaoTransmissao As clsTceMg.enuSituacaoTransmissao, _
                    ByVal pAnoRemessa As Short, _
                    ByVal pMesRemessa As Short, _
                    ByVal pSequenciaRemessa As Integer, _
                    ByVal pTipoCadastroLicitacao As clsTceMg.enuTipoCadastroLicitacao, _
                    ByVal pCodigoPais As Integer, _
                    ByVal pCodigoUf As Short, _
                    ByVal pFinalidadeTce As List(Of Integer))

    Dim loUnidadeFederacao As New clsUNIDADEFEDERACAO
    ' Inicializa receives 0 together with the country and state codes; only the resulting ID is
    ' kept, in glfIdUnidadeFederacao, and the federation unit object is dropped when the
    ' constructor ends.
    loUnidadeFederacao.Inicializa(0, pCodigoPais, pCodigoUf)

        glfCodigoUnidadeGestora = pCodigoUnidadeGestora
        ' Read from the global prefeitura object at construction time, not on each property read.
        glfCodigoMunicipioTce = Global.[AS].Comum.modXLIB.glbPrefeitura.cdMunicipioTCE
        ' Looked up with the management unit code and reference year passed in; changing
        ' CodigoUnidadeGestora or AnoReferencia afterwards leaves this record as it was first
        ' loaded.
        glfUnidadeGestoraCP = clsRep_Unidade_Gestora_CP.RetornaDadosUnidadeGestora(pCodigoUnidadeGestora, pAnoReferencia)
        ' The department setting is kept as the string the parameters repository returns for the
        ' reference year.
        glfParametrosCpUtilizaDepartamento = clsRep_Parametros_CP.UtilizaDepartamento(pAnoReferencia)
        glfIdModalidadeTce = pIdModalidadeTce
        glfAnoReferencia = pAnoReferencia
        glfMesReferencia = pMesReferencia
        glfAnoProcesso = pAnoProcesso
        glfNumeroProcesso = pNumeroProcesso
        glfSituacaoTransmissao = pSituacaoTransmissao
        glfAnoRemessa = pAnoRemessa
        glfMesRemessa = pMesRemessa
        glfSequenciaRemessa = pSequenciaRemessa
        glfTipoCadastroLicitacao = pTipoCadastroLicitacao
        glfIdUnidadeFederacao = loUnidadeFederacao.ID
        glfCodigoPais = pCodigoPais
        glfCodigoUf = pCodigoUf
        glfFinalidadeTce = pFinalidadeTce
    End Sub

    ''' <summary>
    ''' Reduced filter that adds the flag for processes without contract; modality, process number,
    ''' situation, remittance values and registration type stay at zero or their enumeration
    ''' default, and FinalidadeTce stays Nothing.
    ''' </summary>
    Public Sub New(ByVal pCodigoUnidadeGestora As Short, _
                   ByVal pAnoReferencia As Short, _
                   ByVal pMesReferencia As Short, _
                   ByVal pExibirProcessosSemContrato As Boolean, _
                   ByVal pAnoProcesso As Short, _
                   ByVal pCodigoPais As Integer, _
                   ByVal pCodigoUf As Short)

        Dim loUnidadeFederacao As New clsUNIDADEFEDERACAO
        loUnidadeFederacao.Inicializa(0, pCodigoPais, pCodigoUf)

        glfCodigoUnidadeGestora = pCodigoUnidadeGestora
        glfCodigoMunicipioTce = Global.[AS].Comum.modXLIB.glbPrefeitura.cdMunicipioTCE
        glfUnidadeGestoraCP = clsRep_Unidade_Gestora_CP.RetornaDadosUnidadeGestora(pCodigoUnidadeGestora, pAnoReferencia)
        glfParametrosCpUtilizaDepartamento = clsRep_Parametros_CP.UtilizaDepartamento(pAnoReferencia)
        glfAnoReferencia = pAnoReferencia
        glfMesReferencia = pMesReferencia
        glfExibirProcessosSemContrato = pExibirProcessosSemContrato
        glfAnoProcesso = pAnoProcesso
        ' Same federation unit lookup as the first constructor, so both forms store the same ID
        ' for the same country and state pair.
        glfIdUnidadeFederacao = loUnidadeFederacao.ID
        glfCodigoPais = pCodigoPais
        glfCodigoUf = pCodigoUf
    End Sub

    Public Property ExibirProcessosSemContrato() As Boolean
        Get
            Return glfExibirProcessosSemContrato
        End Get
        Set(ByVal value As Boolean)
            glfExibirProcessosSemContrato = value
        End Set
    End Property


    Public Property SequenciaRemessaExterna() As String
        Get
            Return glfSequenciaRemessaExterna
        End Get
        Set(ByVal value As String)
            glfSequenciaRemessaExterna = value
        End Set
    End Property

    Public Property SequenciaRemessa() As Integer
        Get
            Return glfSequenciaRemessa
        End Get
        Set(ByVal value As Integer)
            glfSequenciaRemessa = value
        End Set
    End Property

    Public Property MesRemessa() As Short
        Get
            Return glfMesRemessa
        End Get
        Set(ByVal value As Short)
            glfMesRemessa = value
        End Set
    End Property

    Public Property AnoRemessa() As Short
        Get
            Return glfAnoRemessa
        End Get
        Set(ByVal value As Short)
            glfAnoRemessa = value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the ID directly; it is not recomputed from CodigoPais and CodigoUf, and
    ''' their setters do not refresh it either.
    ''' </summary>
    Public Property IdUnidadeFederacao() As Integer
        Get
            Return glfIdUnidadeFederacao
        End Get
        Set(ByVal value As Integer)
            glfIdUnidadeFederacao = value
        End Set
    End Property

    Public Property CodigoUf() As Short
        Get
            Return glfCodigoUf
        End Get
        Set(ByVal value As Short)
            glfCodigoUf = value
        End Set
    End Property

    Public Property CodigoPais() As Integer
        Get
            Return glfCodigoPais
        End Get
        Set(ByVal value As Integer)
            glfCodigoPais = value
        End Set
    End Property

    Public Property DiretorioPastaPadrao() As String
        Get
            Return glfDiretorioPastaPadrao
        End Get
        Set(ByVal value As String)
            glfDiretorioPastaPadrao = value
        End Set
    End Property

    Public Property DiretorioAnexos() As String
        Get
            Return glfDiretorioAnexos
        End Get
        Set(ByVal value As String)
            glfDiretorioAnexos = value
        End Set
    End Property


    Public Property DiretorioArquivos() As String
        Get
            Return glfDiretorioArquivos
        End Get
        Set(ByVal value As String)
            glfDiretorioArquivos = value
        End Set
    End Property

    Public Property TipoCadastroLicitacao() As clsTceMg.enuTipoCadastroLicitacao
        Get
            Return glfTipoCadastroLicitacao
        End Get
        Set(ByVal value As clsTceMg.enuTipoCadastroLicitacao)
            glfTipoCadastroLicitacao = value
        End Set
    End Property
    Public Property SituacaoTransmissao() As clsTceMg.enuSituacaoTransmissao
        Get
            Return glfSituacaoTransmissao
        End Get
        Set(ByVal value As clsTceMg.enuSituacaoTransmissao)
            glfSituacaoTransmissao = value
        End Set
    End Property

    Public Property NumeroProcesso() As Integer
        Get
            Return glfNumeroProcesso
        End Get
        Set(ByVal value As Integer)
            glfNumeroProcesso = value
        End Set
    End Property

    Public Property MesReferencia() As Short
        Get
            Return glfMesReferencia
        End Get
        Set(ByVal value As Short)
            glfMesReferencia = value
        End Set
    End Property

    Public Property AnoReferencia() As Short
        Get
            Return glfAnoReferencia
        End Get
        Set(ByVal value As Short)
            glfAnoReferencia = value
        End Set
    End Property

    Public Property AnoProcesso() As Short
        Get
            Return glfAnoProcesso
        End Get
        Set(ByVal value As Short)
            glfAnoProcesso = value
        End Set
    End Property

    Public Property IdModalidadeTce() As Integer
        Get
            Return glfIdModalidadeTce
        End Get
        Set(ByVal value As Integer)
            glfIdModalidadeTce = value
        End Set
    End Property

    Public Property ParametrosCpUtilizaDepartamento() As String
        Get
            Return glfParametrosCpUtilizaDepartamento
        End Get
        Set(ByVal value As String)
            glfParametrosCpUtilizaDepartamento = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing this object does not update CodigoUnidadeGestora, nor does setting the code reload
    ''' this object, so the two can disagree if only one is changed.
    ''' </summary>
    Public Property UnidadeGestoraCP() As clsObj_Unidade_Gestora_CP
        Get
            Return glfUnidadeGestoraCP
        End Get
        Set(ByVal value As clsObj_Unidade_Gestora_CP)
            glfUnidadeGestoraCP = value
        End Set
    End Property


    Public Property CodigoMunicipioTce() As Integer
        Get
            Return glfCodigoMunicipioTce
        End Get
        Set(ByVal value As Integer)
            glfCodigoMunicipioTce = value
        End Set
    End Property

    Public Property CodigoUnidadeGestora() As Short
        Get
            Return glfCodigoUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfCodigoUnidadeGestora = value
        End Set
    End Property


    ''' <summary>
    ''' Nothing for filters built with the second constructor, so readers must check for Nothing
    ''' before iterating.
    ''' </summary>
    Public Property FinalidadeTce() As List(Of Integer)
        Get
            Return glfFinalidadeTce
        End Get
        Set(ByVal value As List(Of Integer))
            glfFinalidadeTce = value
        End Set
    End Property


End Class
