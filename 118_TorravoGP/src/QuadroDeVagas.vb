' Builds a monthly staffing-slots event for each management unit and serialises it with
' per-position rows and totals. QuadroDeVagas is keyed by its competence month.
' CriarEventoAutomatico creates one event per unit for the reference month, skipping units that
' already have one. The controller loads every position row for the batch in a single DAO call,
' then filters the rows by unit and competence. It derives each row's free slots, wraps the rows
' in a root DTO and sums them into header totals. The validators check each position row.
Imports System.ComponentModel.DataAnnotations
Imports FluentValidation
Imports Newtonsoft.Json

Public Class QuadroDeVagasJSonQuadroVagasDto

    <JsonProperty("tipoQuadro")>
    Public Property TipoQuadro As Integer

    <JsonProperty("codigoCargo")>
    Public Property CodigoCargo As String

    <JsonProperty("dataInicioVigenciaCargo")>
    Public Property DataInicioVigenciaCargo As Date

    <JsonProperty("quantidadeVagasOcupadas")>
    Public Property QuantidadeVagasOcupadas As Integer

    <JsonProperty("quantidadeFixadaLei")>
    Public Property QuantidadeFixadaLei As Integer

    <JsonProperty("quantidadeVagasDisponiveisVacancia")>
    Public Property QuantidadeVagasDisponiveisVacancia As Integer

    <JsonIgnore>
    Public Property Competencia As Date

    <JsonIgnore>
    Public Property UnidadeGestora As String

    ''' <summary>
    ''' Not serialized; kept on the row so the controller can filter the batch by unit and month.
    ''' </summary>
    <JsonIgnore>
    Public Property TipoCargoTce As Integer

End Class

Public Class QuadroDeVagasJSonRootDto
    Inherits RootJSonDto

    <JsonProperty("anoMes")>
    Public ReadOnly Property AnoMes As Integer
        Get
            ' Concatenates the year with a two-digit month, giving year × 100 + month. For
            ' example, month 7 appends "07".
            Return CInt(String.Format("{0}{1}", Competencia.Year, Format(Competencia.Month, "00")))
        End Get
    End Property

    <JsonProperty("quadroVagas")>
    Public Property QuadroVagas As List(Of QuadroDeVagasJSonQuadroVagasDto)

    <JsonProperty("quantidadeFixadaLei")>
    Public Property QuantidadeFixadaLei As Integer

    <JsonProperty("quantidadeRegistros")>
    Public Property QuantidadeRegistros As Integer

    <JsonProperty("quantidadeVagasDisponiveisVacancia")>
    Public Property QuantidadeVagasDisponiveisVacancia As Integer

    <JsonProperty("quantidadeVagasOcupadas")>
    Public Property QuantidadeVagasOcupadas As Integer

    <JsonIgnore>
    Public Property Competencia As Date
End Class

<TipoEvento(TipoEvento.QuadroDeVagas, "DORVOLIX_EVENTOQUADROVAGAS", "atosdepessoal/quadrovagas/enviar", "", False, True, True, Nothing)>
<DependenteDe(TipoEvento.AtualizacaoDoCargoOuFuncao, "", Nothing, Nothing, "", "", "")>
Public Class QuadroDeVagas
    Inherits Evento

    <Key>
    Public Property Competencia As Date

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
        ' A new instance defaults to the current moment until CarregarEvento or the DAO sets the
        ' real competence.
        Competencia = Now
    End Sub

    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return Competencia.PrimeiroDiaUtilDoMes()
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        Dim dao = New QuadroDeVagasDao()
        dao.Carregar(Me)
    End Sub

    Public Overrides Sub CriarEventoAutomatico(unidadesGestoras As List(Of Global.GP.Dominio.UnidadeGestora))
        ' glbDtRef is normalised to the first day of its month. The existence check and the
        ' created event therefore use the same key regardless of which day glbDtRef holds.
        Dim dtPrimeiroDiaCompetencia As Date = CDate(glbDtRef).PrimeiroDiaDoMes()

        For Each unidadeGestora As Global.GP.Dominio.UnidadeGestora In unidadesGestoras
            If Not QuadroDeVagasDao.ExisteEvento(dtPrimeiroDiaCompetencia, unidadeGestora) Then
                QuadroDeVagasDao.CriarEvento(dtPrimeiroDiaCompetencia, unidadeGestora)
            End If
        Next

        ' Each unit additionally gets CriaEventoQuadroVagas092021, but only while today is on or
        ' before a fixed cutoff day. This step has no existence check.
        If Date.Today <= New Date(2022, 1, 31) Then
            For Each unidadeGestora As Global.GP.Dominio.UnidadeGestora In unidadesGestoras
                QuadroDeVagasDao.CriaEventoQuadroVagas092021(unidadeGestora)
            Next
        End If

    End Sub

End Class

Public Class QuadroDeVagasJSonController
    Inherits JSonController(Of QuadroDeVagas, QuadroDeVagasJSonRootDto)

    Public Overrides Function GerarJSonDto(eventos As List(Of QuadroDeVagas)) As List(Of QuadroDeVagasJSonRootDto)
        Dim jSonList As New List(Of QuadroDeVagasJSonRootDto)

        Dim listQuadro = QuadroDeVagasDao.CarregarQuadroVagas(eventos)

        For Each evt In eventos

            ' Takes this event's rows out of the batch loaded once above, so the DAO is not
            ' queried per event.
            Dim quadroAux = listQuadro.Where(Function(c) c.UnidadeGestora = evt.UnidadeGestora And c.Competencia = evt.Competencia).ToList()

            For Each item In quadroAux
                ' Free slots are the fixed count minus the occupied count, floored at zero. For
                ' example, 10 fixed and 7 occupied gives 3, while 10 fixed and 12 occupied gives
                ' −2, which is clamped to 0.
                item.QuantidadeVagasDisponiveisVacancia = item.QuantidadeFixadaLei - item.QuantidadeVagasOcupadas
                If item.QuantidadeVagasDisponiveisVacancia < 0 Then
                    item.QuantidadeVagasDisponiveisVacancia = 0
                End If
            Next

            ' Reuses a root DTO already built for the same unit and month, so events sharing that
            ' key attach to one payload instead of duplicating its rows.
            Dim dto As QuadroDeVagasJSonRootDto = jSonList.Where(Function(r) r.UnidadeGestora = evt.UnidadeGestora And r.Competencia = evt.Competencia).FirstOrDefault()

            If dto Is Nothing Then
                dto = New QuadroDeVagasJSonRootDto() With {
                        .Competencia = evt.Competencia,
                        .UnidadeGestora = evt.UnidadeGestora,
                        .QuadroVagas = quadroAux
                    }
            End If

            ' The hash covers only unit and competence, not the slot figures. Changing the counts
            ' for the same month leaves the event's hash unchanged.
            Dim ObjectToHash As New ObjectToHash() With {
                .UnidadeGestora = evt.UnidadeGestora,
                .Competencia = evt.Competencia
            }

            evt.Hash = GerarHash(ObjectToHash)
            dto.Eventos.Add(evt)
            jSonList.Add(dto)

        Next


        ' Totals run after every event is processed, so they see the final rows with clamped
        ' vacancies. For example, rows of (10 fixed, 7 occupied, 3 free) and (5, 6, 0) give 2
        ' records, 15 fixed, 13 occupied and 3 free.
        For Each jSon In jSonList
            jSon.QuantidadeRegistros = jSon.QuadroVagas.Count
            jSon.QuantidadeFixadaLei = jSon.QuadroVagas.Sum(Function(c) c.QuantidadeFixadaLei)
            jSon.QuantidadeVagasDisponiveisVacancia = jSon.QuadroVagas.Sum(Function(c) c.QuantidadeVagasDisponiveisVacancia)
            jSon.QuantidadeVagasOcupadas = jSon.QuadroVagas.Sum(Function(c) c.QuantidadeVagasOcupadas)
        Next

        Return jSonList
    End Function

    Private Class ObjectToHash
        Public Property UnidadeGestora As String
        Public Property Competencia As Date
    End Class

End Class

Public Class QuadroDeVagasItemsValidator
    Inherits AbstractValidator(Of QuadroDeVagasJSonQuadroVagasDto)

    Public Sub New()
        RuleFor(Function(p) p.TipoQuadro).GreaterThan(0).WithMessage("Tipo de quadro não informado.")
        RuleFor(Function(p) p.CodigoCargo).NotEmpty().WithMessage("Código do cargo em que o servidor foi contratado não informado.")
        ' An unset date is Date.MinValue, which fails this rule, so every row needs a real start
        ' date.
        RuleFor(Function(p) p.DataInicioVigenciaCargo).GreaterThan(Date.MinValue).WithMessage("Data de início de vigência do cargo não informado.")
    End Sub

End Class
