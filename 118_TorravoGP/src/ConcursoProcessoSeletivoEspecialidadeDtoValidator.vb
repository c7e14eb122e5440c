' Validates one specialty of a concurso/processo seletivo. Numeric codes must be above zero to
' count as provided, required texts must be non-empty, and each result entry is checked by its own
' validator. The homologation date is compared with the parent object reached through
' ConcursoProcessoSeletivo, so that reference must be set whenever DataHomologacao is filled.
Imports FluentValidation

Public Class ConcursoProcessoSeletivoEspecialidadeDtoValidator
    Inherits AbstractValidator(Of ConcursoProcessoSeletivoJSonEspecialidadeDto)

    Public Sub New()

        RuleFor(Function(p) p.NumeroEspecialidade).GreaterThan(0).WithMessage("Número sequencial da especialidade por Cargo não informado.")
        RuleFor(Function(p) p.TipoQuadro).GreaterThan(0).WithMessage("Tipo de Quadro não informado.")
        RuleFor(Function(p) p.CodigoCargo).GreaterThan(0).WithMessage("Código do cargo atribuído pela unidade não informado.")
        ' An unset Date holds Date.MinValue, so this rejects a missing start date.
        RuleFor(Function(p) p.DataInicioVigenciaCargo).GreaterThan(Date.MinValue).WithMessage("Data do Início da Vigência do Cargo não informado.")
        RuleFor(Function(p) p.DescricaoEspecialidade).NotEmpty.WithMessage("Descrição da especialidade não informada.")

        ' Runs only when DataHomologacao was filled; for example, a specialty homologated after
        ' the concurso's result date fails.
        RuleFor(Function(p) p.DataHomologacao).LessThanOrEqualTo(Function(p) p.ConcursoProcessoSeletivo.DataHomologacaoResultado) _
            .WithMessage("A data de homologação da especialidade deve ser igual ou inferior a data de homologação do concurso público/processo seletivo.").When(Function(p) p.DataHomologacao > Date.MinValue)

        RuleFor(Function(p) p.QuantidadeVagasGeral).GreaterThan(0).WithMessage("Quantidade de vagas oferecidas no concurso para a especialidade, para ampla concorrência não informada.")
        RuleFor(Function(p) p.TipoDistribuicaoVagas).GreaterThan(0).WithMessage("Tipo de Distribuição das Vagas não informado.")

        ' Distribution type 1 needs no location; any other type does.
        RuleFor(Function(p) p.LocalDistribuicaoVagas).NotEmpty.WithMessage("Local de Distribuição das Vagas não informado.").When(Function(p) p.TipoDistribuicaoVagas <> 1)

        RuleFor(Function(p) p.IndicativoCadastroReserva).NotEmpty.WithMessage("Indicativo de Formação de Cadastro de Reserva (CR) não informado.")
        RuleFor(Function(p) p.NotaCorteAprovacao).GreaterThan(0D).WithMessage("Nota mínima para considerar o candidato aprovado não informada.")
        RuleFor(Function(p) p.TipoEscolaridade).GreaterThan(0).WithMessage("Escolaridade não informada.")

        'validação para caso os resultados tenha sido registrados no retorno da convocação.
        RuleForEach(Function(p) p.ResultadosConcurso).SetValidator(New ConcursoProcessoSeletivoResultadoConcursoDtoValidator)
        ' The message includes the cargo and specialty codes so a failure can be matched to its
        ' item, for example "Cargo 5 e Especialidade 2".
        RuleFor(Function(p) p.ResultadosConcurso).Must(Function(lista) lista.Count > 0).WithMessage(Function(p) String.Format(" Cargo {0} e Especialidade {1} Não existem resultados informados.", p.CodigoCargo, p.NumeroEspecialidade))

    End Sub
End Class
