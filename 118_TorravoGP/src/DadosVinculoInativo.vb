' Defines the event that carries employment-link data for an inactive agent, keyed by matricula
' and contract, together with its JSON layout and validation. The event loads itself through
' DadosVinculoInativoDao. The JSON controller fetches all item DTOs in one call and matches each
' event to its item. It then groups items and events under one root DTO per UnidadeGestora and
' sets each event's Hash from its item. The validators check each item of a root, using fields
' kept out of the JSON only to build error messages.
Imports System.ComponentModel.DataAnnotations
Imports SQLAuxiliarCSC
Imports SUS043
Imports VBLibrary
Imports GP.Dominio
Imports GP.DAO
Imports Newtonsoft.Json ' não remover - utilizado em um dos arquivos derivados
Imports FluentValidation

<TipoEvento(TipoEvento.DadosDoVinculoDeInativo, "DORVOLIX_EVENTOFUNCIONARIO_INATIVO", "atosdepessoal/dadosvinculoinativo", "", True, False, True, Nothing)>
<DependenteDe(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista, "FUNCIONARIO", New String() {"cdMatricula", "sqContrato"}, New String() {"cdMatricula", "sqContrato"}, "", "", "")>
Public Class DadosVinculoInativo
    Inherits Evento
    ''' <summary>
    ''' The three type lists are passed unchanged to the Evento base constructor.
    ''' </summary>
    Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub
    
    ''' <summary>
    ''' cdMatricula together with sqContrato identifies the event and is the pair used to match it
    ''' to its JSON item.
    ''' </summary>
    <Key>
    Public Property cdMatricula As Integer

    <Key>
    Public Property sqContrato As Integer

    ''' <summary>
    ''' The event's limit date is simply its own Data.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return Data
        End Get
    End Property

    ''' <summary>
    ''' Loading is delegated to a new DadosVinculoInativoDao, which fills this instance in place.
    ''' </summary>
    Public Overrides Sub CarregarEvento()
        Call (New DadosVinculoInativoDao()).Carregar(Me)
    End Sub

End Class

Public Class DadosVinculoInativoJsonController
    Inherits JSonController(Of DadosVinculoInativo, DadosVinculoInativoJSonRootDto)

    Public Overrides Function GerarJSonDto(eventos As System.Collections.Generic.List(Of DadosVinculoInativo)) As System.Collections.Generic.List(Of DadosVinculoInativoJSonRootDto)
        Dim rootList As New List(Of DadosVinculoInativoJSonRootDto)
        Dim itemAtual As DadosVinculoInativoJSonItemDto
        Dim listaItems = DadosVinculoInativoDao.CarregarDadosVinculoInativoDto(eventos)
        ' First throws InvalidOperationException when no loaded item matches an event's matricula
        ' and contract, so every event needs a matching DTO. Events that share a pair receive the
        ' same item instance.
        For Each eventoAtual In eventos

            'Procura o item correspondente ao evento atual e adiciona na lista
            itemAtual = listaItems.Where(Function(x) x.CdMatricula = eventoAtual.cdMatricula AndAlso x.SqContrato = eventoAtual.sqContrato).First()

            ' Roots are found by linear search, so all events of one unit land in a single root
            ' whatever their order, and roots appear in order of first occurrence.
            Dim rootAtual As DadosVinculoInativoJSonRootDto = rootList.Where(Function(ja) ja.UnidadeGestora = eventoAtual.UnidadeGestora).FirstOrDefault

            If rootAtual Is Nothing Then
                rootAtual = New DadosVinculoInativoJSonRootDto With {.UnidadeGestora = eventoAtual.UnidadeGestora}
                rootList.Add(rootAtual)
            End If

            'Gero o Hash do item
            eventoAtual.Hash = JSonController(Of DadosVinculoInativo, DadosVinculoInativoJSonRootDto).GerarHash(itemAtual)

            ' Items and Eventos are appended together, so position n in each list refers to the
            ' same event.
            rootAtual.Items.Add(itemAtual)
            rootAtual.Eventos.Add(eventoAtual)

        Next

        Return rootList

    End Function

   
End Class

''' <summary>
''' SubClasse referente a cada item de vínculo percebido, para leiaute JSON
''' </summary>
Public Class DadosVinculoInativoJSonItemDto

    <JsonProperty("numeroMatricula")>
    Property NumeroMatricula As String

    <JsonProperty("numeroCpf")>
    Property NumeroCpf As String

    <JsonProperty("dataInicioVigenciaSituacaoVinculo")>
    Property DataInicioVigenciaSituacaoVinculo As Date

    <JsonProperty("nomeCargoOrigem")>
    Property NomeCargoOrigem As String

    <JsonProperty("especificacaoVinculo")>
    Property EspecificacaoVinculo As Integer

    ''' <summary>
    ''' These ignored fields never reach the JSON; the validators use them to name the servant or
    ''' contract in their messages.
    ''' </summary>
    <JsonIgnore>
    Property CdMatricula As Integer

    <JsonIgnore>
    Property SqContrato As Integer

    <JsonIgnore>
    Property NomeServidor As String

End Class


''' <summary>
''' 46. Dados do vínculo de inativo
''' </summary>
Public Class DadosVinculoInativoJSonRootDto
    Inherits RootJSonDto

    Sub New()
        Items = New List(Of DadosVinculoInativoJSonItemDto)
    End Sub

    Property Items As List(Of DadosVinculoInativoJSonItemDto)

End Class


Friend Class DadosVinculoInativoItemDtoValidator
    Inherits AbstractValidator(Of DadosVinculoInativoJSonItemDto)

    Public Sub New()
        RuleFor(Function(p) p.NumeroMatricula).NotEmpty().WithMessage(
               Function(c, p) String.Format("Funcionário: {0} - Número da matrícula na Unidade não informado.", c.NomeServidor))

        ' The CPF must be present and must not be eleven zeros; both failures give the same
        ' message.
        RuleFor(Function(p) p.NumeroCpf).NotEmpty().WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Código de identificação do contribuinte na Receita Federal não informado.", c.CdMatricula, c.SqContrato)).
            NotEqual("00000000000").WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Código de identificação do contribuinte na Receita Federal não informado.", c.CdMatricula, c.SqContrato))

        ' A Date left at its default equals Date.MinValue, so this rule catches an unset start
        ' date.
        RuleFor(Function(p) p.DataInicioVigenciaSituacaoVinculo).GreaterThan(Date.MinValue).WithMessage("Data de vigência da nova situação de vínculo ou movimentação do agente público não informada.")

        RuleFor(Function(p) p.NomeCargoOrigem).NotEmpty().WithMessage(Function(p) "Descrição do cargo não informada.")

        ' On an Integer, FluentValidation's NotEmpty fails for 0, the default value.
        RuleFor(Function(p) p.EspecificacaoVinculo).NotEmpty().WithMessage(Function(c) "Especificação do vínculo não informado")

    End Sub

End Class

Public Class DadosVinculoInativoValidator
    Inherits EventoDtoValidator(Of DadosVinculoInativoJSonRootDto)

    Sub New()
        ' Each entry in Items is checked with the item validator, so one root can report several
        ' failures.
        RuleForEach(Function(p) p.Items).SetValidator(New DadosVinculoInativoItemDtoValidator())
    End Sub

End Class
