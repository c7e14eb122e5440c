' Validates a concurso or processo seletivo root DTO and each approved-candidate result with
' FluentValidation, where every failing rule reports its own Portuguese message. The root
' validator extends the shared EventoDtoValidator base. It hands each especialidade and documento
' item to its own item validator, and it also requires both lists to have at least one entry.
Imports FluentValidation
Imports Torravo.GP.Dtos.TORRAVO

#Region "Validadores"
Public Class ConcursoProcessoSeletivoValidator
    Inherits EventoDtoValidator(Of ConcursoProcessoSeletivoJSonRootDto)
    Public Sub New()

        RuleFor(Function(p) p.NumeroEdital).NotEmpty().WithMessage("Número do edital de concurso não informado.")
        RuleFor(Function(p) p.TipoEdital).GreaterThan(0).WithMessage("Tipo de Edital não informado.")
        ' An unset Date holds Date.MinValue, so GreaterThan(Date.MinValue) rejects dates that were
        ' never filled in.
        RuleFor(Function(p) p.DataHomologacaoResultado).GreaterThan(Date.MinValue).WithMessage("Data da Homologação do Resultado não informado.")
        RuleFor(Function(p) p.DataValidadeConcurso).GreaterThan(Date.MinValue).WithMessage("Data da Validade do Concurso/Processo Seletivo não informado.")

        RuleForEach(Function(p) p.Especialidades).SetValidator(New ConcursoProcessoSeletivoEspecialidadeDtoValidator)
        ' RuleForEach passes when there are no items, so this separate rule is what rejects an
        ' empty especialidades list.
        RuleFor(Function(p) p.Especialidades).Must(Function(lista) lista.Count > 0).WithMessage("Não existem especialidades informadas.")

        RuleForEach(Function(p) p.Documentos).SetValidator(New ConcursoProcessoSeletivoDocumentoDtoValidator)
        ' As with especialidades, this rule is what makes an empty documentos list fail.
        RuleFor(Function(p) p.Documentos).Must(Function(lista) lista.Count > 0).WithMessage("Não existem documentos informados.")

    End Sub
End Class
Public Class ConcursoProcessoSeletivoResultadoConcursoDtoValidator
    Inherits AbstractValidator(Of ConcursoProcessoSeletivoJSonResultadoConcursoDto)
    Public Sub New()
        RuleFor(Function(p) p.CpfAprovado).NotEmpty().WithMessage("Número do CPF do aprovado não informado.")
        RuleFor(Function(p) p.NumeroInscricao).GreaterThan(0).WithMessage("Número de inscrição do candidato no concurso não informado.")
        RuleFor(Function(p) p.NomeAprovado).NotEmpty().WithMessage("Nome do aprovado no concurso não informado.")
        RuleFor(Function(p) p.OrdemClassificacaoGeral).GreaterThan(0).WithMessage("Ordem de classificação do aprovado na especialidade não informado.")
        ' The reserve-classification order is required only when TipoReservaVaga is above zero, so
        ' candidates without a reservation type may leave it at zero.
        RuleFor(Function(p) p.OrdemClassificacaoReserva).GreaterThan(0).WithMessage("Ordem de classificação do aprovado na sua opção de reserva de vagas não informado.").When(Function(p) p.TipoReservaVaga > 0)
        RuleFor(Function(p) p.NotaFinalAprovado).GreaterThan(0).WithMessage("Nota Final do Aprovado não informada.")
    End Sub
End Class
#End Region
