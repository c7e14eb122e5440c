Imports System.ComponentModel.DataAnnotations
Imports GP.DAO
Imports VBLibrary
Imports Newtonsoft.Json

''' <summary>
''' Classe que representa os dados finais a serem exportados para o DORVOLIX
''' Este é o mapeamento a ser devolvido pela API
''' </summary>
Public Class IngressoEstatutarioJsonRootDto
    Inherits RootJSonDto

    ''' <summary>
    ''' 1. Número do ato legal de ingresso no serviço público
    ''' </summary>
    <JsonProperty("numero")>
    Public Property Numero As String

    ''' <summary>
    ''' 2. Data da vigência de ingresso no serviço público
    ''' </summary>
    <JsonProperty("dataInicioVigencia")>
    Public Property DataInicioVigencia As Date

    ''' <summary>
    ''' 3. Data da publicação do ato legal de ingresso no serviço público
    ''' </summary>
    <JsonProperty("dataPublicacao")>
    Public Property DataPublicacao As Date

    ''' <summary>
    ''' 4. Número da matrícula recebido pelo homologador
    ''' </summary>
    <JsonProperty("numeroMatricula")>
    Public Property NumeroMatricula As String

    ' 4. Tipo de quadro
    <JsonProperty("tipoQuadro")>
    Public Property TipoQuadro As Integer

    ''' <summary>
    ''' 5. Código do cargo recebido pelo homologador
    ''' </summary>
    <JsonProperty("codigoCargo")>
    Public Property CodigoCargo As String

    ''' <summary>
    ''' 6. Data da vigência do cargo recebido pelo homologador
    ''' </summary>
    <JsonProperty("dataInicioVigenciaCargo")>
    Public Property DataInicioVigenciaCargo As Date

    ''' <summary>
    ''' 8. Nome da lotação do homologador
    ''' </summary>
    <JsonProperty("descricaoLotacao")>
    Public Property DescricaoLotacao As String

    ''' <summary>
    ''' 9. Número do edital que regulamentou o concurso
    ''' </summary>
    <JsonProperty("numeroEdital")>
    Public Property NumeroEdital As String
    ''' <summary>
    ''' Newtonsoft.Json calls this by naming convention; returning False drops "numeroEdital" from
    ''' the JSON entirely, so it is sent only for an effective post.
    ''' </summary>
    Public Function ShouldSerializeNumeroEdital() As Boolean
        Return CargoEfetivo
    End Function

    ''' <summary>
    ''' 10. Número de inscrição do aprovado no concurso de ingresso
    ''' </summary>
    <JsonProperty("numeroInscricaoAprovado")>
    Public Property NumeroInscricaoAprovado As Long
    ''' <summary>
    ''' The registration number of the approved candidate goes out only with CargoEfetivo, alongside
    ''' the other competition fields.
    ''' </summary>
    Public Function ShouldSerializeNumeroInscricaoAprovado() As Boolean
        Return CargoEfetivo
    End Function

    ''' <summary>
    ''' 12. Data da posse no serviço público
    ''' </summary>
    <JsonProperty("dataPosse")>
    Public Property DataPosse As Date

    ''' <summary>
    ''' 13. Data do efetivo exercício no serviço público
    ''' </summary>
    <JsonProperty("dataEfetivoExercicio")>
    Public Property DataEfetivoExercicio As Date

    ''' <summary>
    ''' 20. Tipo do ato legal de reconhecimento de readaptação no serviço público
    ''' </summary>
    <JsonProperty("tipoAto")>
    Public Property TipoAto As Integer

    ''' <summary>
    ''' 20. Data do ato legal de reconhecimento de readaptação no serviço público
    ''' </summary>
    <JsonProperty("dataAto")>
    Public Property DataAto As Date

    ''' <summary>
    ''' 21. Descrição da área de habilitação no concurso em que foi aprovado
    ''' </summary>
    <JsonProperty("descricaoHabilitacao")>
    Public Property DescricaoHabilitacao As String
    ''' <summary>
    ''' Part of the competition fields gated by CargoEfetivo; a non-effective post sends none of
    ''' them.
    ''' </summary>
    Public Function ShouldSerializeDescricaoHabilitacao() As Boolean
        Return CargoEfetivo
    End Function

    ''' <summary>
    ''' 22. Código referente Escolariedade definido pelo DORVOLIX
    ''' </summary>
    <JsonProperty("tipoEscolaridade")>
    Public Property TipoEscolaridade As Integer

    ''' <summary>
    ''' 23. Data do laudo de capacitação para o trabalho ou saúde
    ''' </summary>
    <JsonProperty("dataLaudoSaude")>
    Public Property DataLaudoSaude As Date

    ''' <summary>
    ''' 24. Indicativo de ter sido ou não produzido laudo de capacitação para o trabalho
    ''' </summary>
    <JsonProperty("indicativoAptidao")>
    Public Property IndicativoAptidao As String

    ''' <summary>
    ''' 25. Indicativo de acumulação de cargo público
    ''' </summary>
    <JsonProperty("indicativoAcumulacaoCargo")>
    Public Property IndicativoAcumulacaoCargo As String

    ''' <summary>
    ''' 26. Nome do cargo público acumulado
    ''' </summary>
    <JsonProperty("nomeCargoAcumulado")>
    Public Property NomeCargoAcumulado As String
    Public Function ShouldSerializeNomeCargoAcumulado() As Boolean
        ' Matching is case-insensitive, so "s" counts; a Nothing or any other value omits the
        ' accumulated-post name.
        Return String.Equals(IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' 27. Código da esfera de antividade referente ao cargo público acumulado
    ''' </summary>
    <JsonProperty("codigoEsferaCargoAcumulado")>
    Public Property CodigoEsferaCargoAcumulado As Integer

    ''' <summary>
    ''' Kept out of the payload; only "numero" carries the legal act number to the API.
    ''' </summary>
    <JsonIgnore()>
    Public Property NrDocumentoLegal() As String

    <JsonIgnore()>
    Public Property DtAnoDocumentoLegal() As Integer

    ''' <summary>
    ''' Newtonsoft.Json pairs this with CodigoEsferaCargoAcumulado by name, so sitting after the
    ''' ignored members still works.
    ''' </summary>
    Public Function ShouldSerializeCodigoEsferaCargoAcumulado() As Boolean
        Return String.Equals(IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' 28. Tipo da periodicidade de carga horária cumprida pelo servidor acumulado
    ''' </summary>
    <JsonProperty("tipoCargaHoraria")>
    Public Property TipoCargaHoraria As Integer
    ''' <summary>
    ''' Same "S" rule as the other accumulation fields; the four must stay in step or the payload
    ''' will be only partly filled.
    ''' </summary>
    Public Function ShouldSerializeTipoCargaHoraria() As Boolean
        Return String.Equals(IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' 28. Quantidade de carga horária cumprida pelo servidor acumulado
    ''' </summary>
    <JsonProperty("qtdCargaHoraria")>
    Public Property QtdCargaHoraria As String
    ''' <summary>
    ''' The string QtdCargaHoraria is what gets sent; QtdCargaHoraria_I is ignored by the
    ''' serializer.
    ''' </summary>
    Public Function ShouldSerializeQtdCargaHoraria() As Boolean
        Return String.Equals(IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' 29. Indica se o ingressante tem ou não quitação eleitoral
    ''' </summary>
    <JsonProperty("indicativoQuitacaoEleitoral")>
    Public Property IndicativoQuitacaoEleitoral As String

    ''' <summary>
    ''' 30. Data da declaração da relação de bens feita pelo ingressante
    ''' </summary>
    <JsonProperty("dataDeclaracaoBens")>
    Public Property DataDeclaracaoBens As Date

    ''' <summary>
    ''' 31. Indica se o servidor ingressante tem ou não penalidade disciplinar aplicada por sentença judicial
    ''' </summary>
    <JsonProperty("indicativoPenalidadeDisciplinar")>
    Public Property IndicativoPenalidadeDisciplinar As String

    ''' <summary>
    ''' 31.1. Número da declisão judicial
    ''' </summary>
    <JsonProperty("numeroDecisaoJudicial")>
    Public Property NumeroDecisaoJudicial As String
    ''' <summary>
    ''' Whitespace-only counts as no judicial decision, so the number is left out.
    ''' </summary>
    Public Function ShouldSerializeNumeroDecisaoJudicial() As Boolean
        Return Not String.IsNullOrWhiteSpace(NumeroDecisaoJudicial)
    End Function

    ''' <summary>
    ''' 31.2. Data da decisão judicial
    ''' </summary>
    <JsonProperty("dataDecisaoJudicial")>
    Public Property DataDecisaoJudicial As Date
    ''' <summary>
    ''' The date follows the number, not its own value, so a date without a number is never sent.
    ''' </summary>
    Public Function ShouldSerializeDataDecisaoJudicial() As Boolean
        Return Not (String.IsNullOrWhiteSpace(NumeroDecisaoJudicial))
    End Function

    ''' <summary>
    ''' Never serialized; with SqContrato it links the DTO back to the contract row.
    ''' </summary>
    <JsonIgnore()>
    Public Property CdMatricula As Integer

    <JsonIgnore()>
    Public Property SqContrato As Integer

    ''' <summary>
    ''' Not sent itself; it only decides whether the competition fields appear.
    ''' </summary>
    <JsonIgnore()>
    Public Property CargoEfetivo() As Boolean

    <JsonIgnore()>
    Public Property cdNroAnoConcurso() As Integer

    <JsonIgnore()>
    Public Property QtdCargaHoraria_I() As Integer
End Class


''' <summary>
''' Classe de mapeamento do evento
''' </summary>
''' <remarks></remarks>
<TipoEventoAttribute(TipoEvento.IngressoEstatutario, "DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO", "atosdepessoal/ingressoEstatutario/enviar")>
<DependenteDe(TipoEvento.AtualizacaoDoCargoOuFuncao, "FUNCIONARIO", {"cdCargo"}, {"cdMatricula", "sqContrato"})>
<DependenteDe(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista, "FUNCIONARIO", {"cdMatricula", "sqContrato"}, {"cdMatricula", "sqContrato"})>
Public Class IngressoEstatutario
    Inherits Evento

    ''' <summary>
    ''' Passes the registered event, JSON controller and validation types straight to Evento.
    ''' </summary>
    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    ''' <summary>
    ''' CdMatricula and SqContrato together form the key, the same pair the DependenteDe attributes
    ''' join on.
    ''' </summary>
    <Key()>
    Public Property CdMatricula As Integer

    <Key()>
    Public Property SqContrato As Integer

    Public Property DataEfetivoExercicio As Date

    ''' <summary>
    ''' The deadline is the effective exercise date; until loaded it holds the default Date value.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return DataEfetivoExercicio
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        ' The DAO fills this instance in place; nothing is returned.
        Dim dao As New IngressoEstatutarioDao : dao.Carregar(Me)
    End Sub
End Class
