Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json

''' <summary>
''' One public agent's identification record. Each ShouldSerializeX method here omits field X from
''' the JSON when it returns False.
''' </summary>
Public Class IdentificacaoAgentePublicoJSonItemDto

    ''' <summary>
    ''' Número de identificação do servidor. ( não pode ser null ou empty )
    ''' o client ira determinar se deseja armazenar a matricula diretamente 
    ''' no sistema de origem para esse caso ele pode enviar apenas a matricula
    '''
    ''' o client pode querer que o seu sistema armazene apenas um identificador
    ''' nesse caso o client informará a matricula e deixara que o sistema 
    ''' gerenciador de pessoas gere 
    ''' nesse caso o client terá que enviar o numero de cpf e a matricula ira ser null
    '''
    ''' </summary>
    <JsonProperty("numeroMatricula")>
    Public Property NumeroMatricula As String

    ''' <summary>
    ''' Não pode ser null ou empty
    ''' </summary>
    <JsonProperty("nomeServidor")>
    Public Property NomeServidor As String

    ''' <summary>
    '''  Não pode ser null ou empty
    ''' </summary>
    <JsonProperty("dataNascimento")>
    Public Property DataNascimento As Date

    ''' <summary>
    ''' Não pode ser null ou empty
    ''' </summary>
    <JsonProperty("nomeMae")>
    Public Property NomeMae As String

    ''' <summary>
    ''' Pode ser null ou empty
    ''' </summary>
    <JsonProperty("nomePai")>
    Public Property NomePai As String
    ''' <summary>
    ''' Blank or whitespace-only values are omitted, not sent as empty strings.
    ''' </summary>
    Public Function ShouldSerializeNomePai() As Boolean
        Return Not String.IsNullOrWhiteSpace(NomePai)
    End Function

    ''' <summary>
    ''' Pode ser null ou empty
    ''' </summary>
    <JsonProperty("numeroCPF")>
    Public Property NumeroCPF As String

    <JsonProperty("numeroRegistroGeral")>
    Public Property NumeroRegistroGeral As String
    <JsonProperty("numeroTituloEleitoral")>
    Public Property NumeroTituloEleitoral As String
    <JsonProperty("numeroCertificadoReservista")>
    Public Property NumeroCertificadoReservista As String
    ''' <summary>
    ''' This field depends only on CodigoSexo being 1. For any other code it is dropped even if a
    ''' number is filled in.
    ''' </summary>
    Public Function ShouldSerializeNumeroCertificadoReservista() As Boolean
        Return CodigoSexo = 1
    End Function

    <JsonProperty("numeroPisPasep")>
    Public Property NumeroPisPasep As String
    ''' <summary>
    ''' Val reads the leading number of the string. Empty, all-zero or non-numeric values give 0, so
    ''' the field is omitted.
    ''' </summary>
    Public Function ShouldSerializeNumeroPisPasep() As Boolean
        Return Val(NumeroPisPasep) > 0
    End Function

    <JsonProperty("codigoSexo")>
    Public Property CodigoSexo As Integer

    <JsonProperty("codigoNacionalidade")>
    Public Property CodigoNacionalidade As Integer

    ''' <summary>
    ''' These are not serialized. They hold the matricula and contract keys used to match this
    ''' record to its event.
    ''' </summary>
    <JsonIgnore()>
    Public Property CdMatricula As Integer
    <JsonIgnore()>
    Public Property SqContrato As Integer

End Class

''' <summary>
''' Root payload for one hiring event. Json.NET finds each ShouldSerializeX method by name and omits
''' property X when it returns False, so renaming a property without renaming its method makes that
''' field always sent.
''' </summary>
Public Class IngressoEmpregoPublicoJSonRootDto
    Inherits RootJSonDto

    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("codigoCargoEmpregoFuncao")>
    Public Property CodigoCargoEmpregoFuncao As String
    ''' <summary>
    ''' Só enviado quando o acumulo de cargos for true
    ''' </summary>
    <JsonProperty("codigoEsferaCargoAcumulado")>
    Public Property CodigoEsferaCargoAcumulado As Integer
    ''' <summary>
    ''' Sent only when IndicativoAcumulacaoCargo is exactly "S". A null indicator compares as empty
    ''' and gives False. The same rule governs the other accumulated-post fields below.
    ''' </summary>
    Public Function ShouldSerializeCodigoEsferaCargoAcumulado() As Boolean
        Return Me.IndicativoAcumulacaoCargo = "S"
    End Function

    <JsonProperty("dataAto")>
    Public Property DataAto As Date

    ''' <summary>
    ''' Não pode estar vazio caso exista decisão judicial
    ''' </summary>
    <JsonProperty("dataDecisaoJudicial")>
    Public Property DataDecisaoJudicial As Date
    ''' <summary>
    ''' This follows NumeroDecisaoJudicial, not the date itself, so the date is sent exactly when
    ''' the decision number is sent.
    ''' </summary>
    Public Function ShouldSerializeDataDecisaoJudicial() As Boolean
        Return Not String.IsNullOrWhiteSpace(NumeroDecisaoJudicial)
    End Function

    ''' <summary>
    ''' Não pode estar vazio para os agentes submetidos a declaração
    ''' </summary>
    <JsonProperty("dataDeclaracaoBens")>
    Public Property DataDeclaracaoBens As Date
    ''' <summary>
    ''' For a Date, Nothing is Date.MinValue, so the field is sent only when it was set to a later
    ''' date.
    ''' </summary>
    Public Function ShouldSerializeDataDeclaracaoBens() As Boolean
        Return Me.DataDeclaracaoBens > Nothing
    End Function

    ''' <summary>
    ''' Nunca sera enviado no ingresso
    ''' </summary>
    <JsonProperty("dataFimContrato")>
    Public Property DataFimContrato As Date
    ''' <summary>
    ''' Uses the same Date.MinValue test as DataDeclaracaoBens.
    ''' </summary>
    Public Function ShouldSerializeDataFimContrato() As Boolean
        Return Me.DataFimContrato > Nothing
    End Function
    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("dataInicioVigenciaAto")>
    Public Property DataInicioVigenciaAto As Date
    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("dataInicioVigenciaCargoEmprego")>
    Public Property DataInicioVigenciaCargoEmprego As Date

    <JsonProperty("dataLaudoSaude")>
    Public Property DataLaudoSaude As Date
    ''' <summary>
    ''' Uses the same Date.MinValue test as DataDeclaracaoBens.
    ''' </summary>
    Public Function ShouldSerializeDataLaudoSaude() As Boolean
        Return Me.DataLaudoSaude > Nothing
    End Function

    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("dataPublicacaoAto")>
    Public Property DataPublicacaoAto As Date

    ''' <summary>
    ''' deve ser enviado 
    ''' </summary>
    <JsonProperty("descricaoFundamentoLegal")>
    Public Property DescricaoFundamentoLegal As String
    Public Function ShouldSerializeDescricaoFundamentoLegal() As Boolean
        Return Not String.IsNullOrWhiteSpace(DescricaoFundamentoLegal)
    End Function

    ''' <summary>
    ''' Pode ser null ou empty
    ''' </summary>
    <JsonProperty("numeroAto")>
    Public Property NumeroAto As String

    ''' <summary>
    ''' Não pode ser empty ou null
    ''' </summary>
    <JsonProperty("numeroMatricula")>
    Public Property NumeroMatricula As String

    <JsonProperty("tipoQuadro")>
    Property TipoQuadro As Integer


    ''' <summary>
    ''' Pode ser null ou empty para os agentes publicos ingressantes 
    ''' </summary>
    <JsonProperty("descricaoLotacao")>
    Public Property DescricaoLotacao As String
    Public Function ShouldSerializeDescricaoLotacao() As Boolean
        Return Not String.IsNullOrWhiteSpace(DescricaoLotacao)
    End Function
    <JsonProperty("numeroCarteiraTrabalho")>
    Public Property NumeroCarteiraTrabalho As String
    Public Function ShouldSerializeNumeroCarteiraTrabalho() As Boolean
        Return Not String.IsNullOrWhiteSpace(NumeroCarteiraTrabalho)
    End Function

    <JsonProperty("serieCarteiraTrabalho")>
    Public Property SerieCarteiraTrabalho As String
    Public Function ShouldSerializeSerieCarteiraTrabalho() As Boolean
        Return Not String.IsNullOrWhiteSpace(SerieCarteiraTrabalho)
    End Function

    ''' <summary>
    ''' Pode ser null ou empty
    ''' </summary>
    <JsonProperty("numeroEdital")>
    Public Property NumeroEdital As String
    ''' <summary>
    ''' This depends on the EmpregoPublicoOuPrazoDeterminado flag, not on content. When the flag is
    ''' True the field is sent even if it is empty.
    ''' </summary>
    Public Function ShouldSerializeNumeroEdital() As Boolean
        Return Me.EmpregoPublicoOuPrazoDeterminado
    End Function

    ''' <summary>
    ''' Pode ser null ou empty
    ''' </summary>
    <JsonProperty("numeroInscricaoAprovado")>
    Public Property NumeroInscricaoAprovado As Long
    ''' <summary>
    ''' Same flag rule as NumeroEdital: when the flag is True, 0 is sent.
    ''' </summary>
    Public Function ShouldSerializeNumeroInscricaoAprovado() As Boolean
        Return Me.EmpregoPublicoOuPrazoDeterminado
    End Function


    ''' <summary>
    '''  Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("valorVencimento")>
    Public Property ValorVencimento As Decimal
    ''' <summary>
    ''' Zero and negative values are omitted.
    ''' </summary>
    Public Function ShouldSerializeValorVencimento() As Boolean
        Return Me.ValorVencimento > 0
    End Function

    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("tipoAto")>
    Public Property TipoAto As Integer

    ''' <summary>
    ''' pode ser null ou empty
    ''' </summary>
    <JsonProperty("descricaoHabilitacao")>
    Public Property DescricaoHabilitacao As String

    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("escolaridade")>
    Public Property Escolaridade As Integer

    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("indicativoAptidao")>
    Public Property IndicativoAptidao As String

    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("indicativoAcumulacaoCargo")>
    Public Property IndicativoAcumulacaoCargo As String

    ''' <summary>
    ''' Só deve ser enviado acumulo de cargo == "S"
    ''' </summary>
    <JsonProperty("nomeCargoAcumulado")>
    Public Property NomeCargoAcumulado As String
    Public Function ShouldSerializeNomeCargoAcumulado() As Boolean
        Return Me.IndicativoAcumulacaoCargo = "S"
    End Function

    ''' <summary>
    ''' Só deve ser enviado acumulo de cargo == "S"
    ''' </summary>
    <JsonProperty("tipoCargaHoraria")>
    Public Property TipoCargaHoraria As Integer
    Public Function ShouldSerializeTipoCargaHoraria() As Boolean
        Return Me.IndicativoAcumulacaoCargo = "S"
    End Function

    ''' <summary>
    ''' Só deve ser enviado acumulo de cargo == "S"
    ''' </summary>
    <JsonProperty("quantidadeCargaHoraria")>
    Public Property QuantidadeCargaHoraria As String
    ''' <summary>
    ''' This holds the zero-padded text built from QuantidadeCargaHoraria_I, not the raw integer.
    ''' </summary>
    Public Function ShouldSerializeQuantidadeCargaHoraria() As Boolean
        Return Me.IndicativoAcumulacaoCargo = "S"
    End Function


    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("indicativoQuitacaoEleitoral")>
    Public Property IndicativoQuitacaoEleitoral As String

    ''' <summary>
    ''' Não pode ser nulo ou empty
    ''' </summary>
    <JsonProperty("indicativoPenalidadeDisciplinaresExercicioFuncaoPublica")>
    Public Property IndicativoPenalidadeDisciplinaresExercicioFuncaoPublica As String


    ''' <summary>
    ''' pode ser null ou empty
    ''' </summary>
    <JsonProperty("numeroDecisaoJudicial")>
    Public Property NumeroDecisaoJudicial As String
    ''' <summary>
    ''' Shares its test with DataDecisaoJudicial so the two fields are sent or omitted together.
    ''' </summary>
    Public Function ShouldSerializeNumeroDecisaoJudicial() As Boolean
        Return Not String.IsNullOrWhiteSpace(NumeroDecisaoJudicial)
    End Function

    <JsonIgnore()>
    Public Property CdMatricula As Integer
    <JsonIgnore()>
    Public Property SqContrato As Integer

    ''' <summary>
    ''' These control which fields are serialized or supply source values. They never appear in the
    ''' JSON.
    ''' </summary>
    <JsonIgnore()>
    Public Property EmpregoPublicoOuPrazoDeterminado As Boolean
    <JsonIgnore()>
    Public Property NrDocumentoLegal As String
    <JsonIgnore()>
    Public Property DtAnoDocumentoLegal As Integer
    ''' <summary>
    ''' This is the integer source for QuantidadeCargaHoraria, e.g. 40 becomes "00040".
    ''' </summary>
    <JsonIgnore()>
    Public Property QuantidadeCargaHoraria_I As Integer

End Class
Public Class IdentificacaoAgentePublicoJSonRootDto
    Inherits RootJSonDto

    ''' <summary>
    ''' Items starts as an empty list so callers can add items without a null check.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Items = New List(Of IdentificacaoAgentePublicoJSonItemDto)
    End Sub
    Public Property Items As List(Of IdentificacaoAgentePublicoJSonItemDto)

End Class
