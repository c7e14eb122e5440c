' Builds JSON payloads for an event keyed by registration and contract number, and checks those
' payloads before they are sent. ParecerControleInterno holds the keys, loads itself through
' ParecerControleInternoDao and sets its deadline from DataPosse. The controller asks the DAO for
' all DTOs in one batch call, matches each event to its DTO by the two keys, then stores a hash of
' the DTO on the event. The validator then requires the act number, the registration number and a
' positive opinion type.
Imports System.ComponentModel.DataAnnotations
Imports FluentValidation
Imports Newtonsoft.Json

Public Class ParecerControleInternoJSonRootDto
    Inherits RootJSonDto

    <JsonProperty("numeroAto")>
    Public Property NumeroAto As String

    <JsonProperty("numeroMatricula")>
    Public Property NumeroMatricula As String

    <JsonProperty("tipoParecer")>
    Public Property TipoParecer As Integer

    ''' <summary>
    ''' The JsonIgnore keys are never serialized. They exist only so the controller can match DTOs
    ''' back to their events.
    ''' </summary>
    <JsonIgnore>
    Public Property CdMatricula As Integer

    <JsonIgnore>
    Public Property SqContrato As Integer

    <JsonIgnore>
    Public Property NrDocumentoLegal As String

    <JsonIgnore>
    Public Property DtAnoDocumentoLegal As Integer

End Class

Public Class ParecerControleInternoJSonController
    Inherits JSonController(Of ParecerControleInterno, ParecerControleInternoJSonRootDto)

    Public Overrides Function GerarJSonDto(eventos As List(Of ParecerControleInterno)) As List(Of ParecerControleInternoJSonRootDto)
        Dim jSonList As New List(Of ParecerControleInternoJSonRootDto)
        Dim listDto = ParecerControleInternoDao.CarregarParecerControleInternoDto(eventos)

        For Each evt In eventos
            ' First throws InvalidOperationException if the DAO returned no DTO for this
            ' registration and contract pair. Every event passed in therefore needs matching data.
            Dim dto = listDto.Where(Function(c) c.CdMatricula = evt.cdMatricula AndAlso c.SqContrato = evt.sqContrato).First()
            dto.UnidadeGestora = evt.UnidadeGestora
            ' The hash is taken after UnidadeGestora is set but before the event is added to
            ' Eventos, so it covers the DTO's data but not its event list.
            evt.Hash = GerarHash(dto)
            dto.Eventos.Add(evt)
            jSonList.Add(dto)
        Next

        Return jSonList
    End Function

End Class

<TipoEvento(TipoEvento.ParecerDoControleInterno, "DORVOLIX_EVENTOFUNCIONARIO_PARECER", "atosdepessoal/parecercontroleinterno/enviar", "", False, False, True, Nothing)>
<DependenteDe(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista, "FUNCIONARIO", {"cdMatricula", "sqContrato"}, {"cdMatricula", "sqContrato"}, "", "", "")>
Public Class ParecerControleInterno
    Inherits Evento

    <Key>
    Public Property cdMatricula As Integer

    <Key>
    Public Property sqContrato As Integer

    Public Property DataPosse As Date

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    Public Overrides ReadOnly Property DataLimite As Date
        Get
            ' An unset Date equals Nothing, which is Date.MinValue. Returning early avoids calling
            ' AddDays on it and yields an empty deadline instead.
            If DataPosse = Nothing Then
                Return Nothing
            End If
            Return DataPosse.AddDays(60)
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        Dim dao = New ParecerControleInternoDao()
        dao.Carregar(Me)
    End Sub

End Class

Public Class ParecerControleInternoValidator
    Inherits EventoDtoValidator(Of ParecerControleInternoJSonRootDto)

    Public Sub New()
        RuleFor(Function(p) p.NumeroAto).NotEmpty().WithMessage("Número do ato que nomeou o servidor não informado.")
        RuleFor(Function(p) p.NumeroMatricula).NotEmpty().WithMessage("Número da matrícula do servidor na unidade não informado.")
        ' A tipoParecer absent from the data leaves the Integer at 0, which fails this rule.
        RuleFor(Function(p) p.TipoParecer).GreaterThan(0).WithMessage("Tipo de parecer não informado.")
    End Sub

End Class
