' Defines the pensioner-link item and the per-management-unit root that are serialized to JSON,
' along with the FluentValidation rules for each item. The root holds a list of items. Each item's
' JSON names come from its JsonProperty attributes. The two JsonIgnore keys stay in memory only,
' to tie an item back to its employee record and to label validation messages.
Imports FluentValidation
Imports Newtonsoft.Json

Public Class DadosVinculoPensionistaJsonItemDto

    <JsonProperty("cpfInstituidorPensao")>
    Public Property CpfInstituidorPensao As String
    <JsonProperty("dataInicioVigenciaVinculo")>
    Public Property DataInicioVigenciaVinculo As Date
    <JsonProperty("especificacaoVinculo")>
    Public Property EspecificacaoVinculo As Integer
    <JsonProperty("nomeInstituidorPensao")>
    Public Property NomeInstituidorPensao As String
    <JsonProperty("numeroCpf")>
    Public Property NumeroCpf As String
    <JsonProperty("numeroMatricula")>
    Public Property NumeroMatricula As String
    ''' <summary>
    ''' Não enviado ao SICC. Relacionamento com Funcionário
    ''' </summary>
    <JsonIgnore>
    Public Property CdMatricula As Integer
    ''' <summary>
    ''' Não enviado ao SICC. Relacionamento com Funcionário
    ''' </summary>
    <JsonIgnore>
    Public Property SqContrato As Integer

End Class

Public Class DadosVinculoPensionistaJSonRootDto
    Inherits RootJSonDto
    ''' <summary>
    ''' Initialised on construction, so callers can add items straight away without a null check.
    ''' </summary>
    Public Property Items As New List(Of DadosVinculoPensionistaJsonItemDto)
End Class

Friend Class DadosVinculoPensionistaItemDtoValidator
    Inherits AbstractValidator(Of DadosVinculoPensionistaJsonItemDto)

    Public Sub New()

        RuleFor(Function(p) p.NumeroMatricula) _
        .NotEmpty().WithMessage("Número da matrícula na Unidade não informado.")

        ' The message lambdas read CdMatricula and SqContrato from the item, so a failure names
        ' the employee record even though those keys are never serialized. An all-zeros value is
        ' rejected with the same message as an empty one.
        RuleFor(Function(p) p.NumeroCpf) _
        .NotEmpty().WithMessage(Function(p) $"Matrícula/Contrato: {p.CdMatricula}/{p.SqContrato} - Código de identificação do contribuinte na Receita Federal não informado.") _
        .NotEqual("00000000000").WithMessage(Function(p) $"Matrícula/Contrato: {p.CdMatricula}/{p.SqContrato} - Código de identificação do contribuinte na Receita Federal não informado.")

        RuleFor(Function(p) p.CpfInstituidorPensao) _
        .NotEmpty().WithMessage("Código de identificação do contribuinte na Receita Federal do instituidor de pensão não informado.") _
        .NotEqual("00000000000").WithMessage("Código de identificação do contribuinte na Receita Federal do instituidor de pensão não informado.")

        ' An unset Date holds Date.MinValue, so this rejects an item whose start date was never
        ' filled in.
        RuleFor(Function(p) p.DataInicioVigenciaVinculo) _
        .GreaterThan(Date.MinValue).WithMessage("Data de início da vigência da nova situação de vínculo não informada.")

        ' For an Integer, NotEmpty fails on the default value, so zero is treated as not informed.
        RuleFor(Function(p) p.EspecificacaoVinculo) _
        .NotEmpty().WithMessage("Especificação do vínculo não informado")

        RuleFor(Function(p) p.NomeInstituidorPensao) _
        .NotEmpty().WithMessage("Nome completo do instituidor de pensão não informado")

    End Sub

End Class
