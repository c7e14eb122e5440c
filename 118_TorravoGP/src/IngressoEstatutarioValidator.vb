' Defines FluentValidation rules for the statutory-entry root DTO. The constructor first runs the
' base validator's constructor, then registers one rule per field, each with the Portuguese
' message reported when it fails. Three groups of rules apply only conditionally: those for
' effective posts, those for an accumulated post, and the judicial decision date.
Imports FluentValidation

Public Class IngressoEstatutarioValidator
    Inherits EventoDtoValidator(Of IngressoEstatutarioJsonRootDto)
    Public Sub New()
        MyBase.New()
        RuleFor(Function(p) p.Numero).NotEmpty.WithMessage("Número do ato que nomeou o servidor não informado.")
        ' New Date is DateTime.MinValue, the default of an unset date, so GreaterThan rejects
        ' exactly the unset case and any real date passes; this is why the message says the date
        ' was not informed.
        RuleFor(Function(p) p.DataInicioVigencia).GreaterThan(New Date).WithMessage("Data em que o ato de nomeação passa a viger não informada.")
        RuleFor(Function(p) p.DataPublicacao).GreaterThan(New Date).WithMessage("Data de publicação do ato de nomeação não informada.")
        RuleFor(Function(p) p.NumeroMatricula).NotEmpty.WithMessage("Número da matrícula do servidor na unidade.")
        ' Zero, the default, counts as missing, and negative codes fail as well.
        RuleFor(Function(p) p.TipoQuadro).GreaterThan(0).WithMessage("Tipo de quadro não informado.")
        RuleFor(Function(p) p.CodigoCargo).NotEmpty.WithMessage("Código do cargo em que o servidor foi nomeado não informado.")
        RuleFor(Function(p) p.DataInicioVigenciaCargo).GreaterThan(New Date).WithMessage("Data de início de vigência do cargo não informada.")
        ' When CargoEfetivo is False, the edital, inscription and habilitation rules are skipped
        ' entirely.
        RuleFor(Function(p) p.NumeroEdital).NotEmpty.WithMessage("Número do Edital de Concurso público em que o servidor se habilitou para o cargo não informado.").When(Function(p) p.CargoEfetivo)
        ' The literal is Long (0L), so the comparison value matches the property's type.
        RuleFor(Function(p) p.NumeroInscricaoAprovado).GreaterThan(0L).WithMessage("Número de inscrição do servidor no concurso não informado.").When(Function(p) p.CargoEfetivo)
        RuleFor(Function(p) p.DataPosse).GreaterThan(New Date).WithMessage("Data em que o servidor tomou posse não informada.")
        RuleFor(Function(p) p.DataEfetivoExercicio).GreaterThan(New Date).WithMessage("Data em que o servidor entrou em exercício no cargo não informada.")
        RuleFor(Function(p) p.TipoAto).GreaterThan(0).WithMessage("Tipo do ato não informado.")
        RuleFor(Function(p) p.DataAto).GreaterThan(New Date).WithMessage("Data do Ato de Nomeação não informada.")
        RuleFor(Function(p) p.DescricaoHabilitacao).NotEmpty.WithMessage("Descrição da habilitação do servidor admitido ou nomeado não informado.").When(Function(p) p.CargoEfetivo)
        RuleFor(Function(p) p.TipoEscolaridade).GreaterThan(0).WithMessage("Tipo de escolaridade não informado.")
        RuleFor(Function(p) p.DataLaudoSaude).GreaterThan(New Date).WithMessage("Data do laudo de saúde não informada.")
        ' NotEmpty on a string rejects Nothing, an empty string and whitespace alike.
        RuleFor(Function(p) p.IndicativoAptidao).NotEmpty.WithMessage("Indicativo de aptidão não informado.")
        RuleFor(Function(p) p.IndicativoAcumulacaoCargo).NotEmpty.WithMessage("Indicativo de acumulação de cargo não informado.")
        ' The comparison ignores case, so "S" or "s" enables the four accumulated-post rules;
        ' Nothing, "N" or any other value skips them without error.
        RuleFor(Function(p) p.NomeCargoAcumulado).NotEmpty.WithMessage("Descrição do cargo acumulado não informado.").When(Function(p) String.Equals(p.IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase))
        RuleFor(Function(p) p.CodigoEsferaCargoAcumulado).GreaterThan(0).WithMessage("Código da esfera do cargo acumulado não informado.").When(Function(p) String.Equals(p.IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase))
        RuleFor(Function(p) p.TipoCargaHoraria).GreaterThan(0).WithMessage("Carga horária do cargo acumulado não informado.").When(Function(p) String.Equals(p.IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase))
        RuleFor(Function(p) p.QtdCargaHoraria_I).GreaterThan(0).WithMessage("Quantidade numérica conforme a carga horária descrita para o cargo acumulado não informada.").When(Function(p) String.Equals(p.IndicativoAcumulacaoCargo, "S", StringComparison.InvariantCultureIgnoreCase))
        RuleFor(Function(p) p.IndicativoQuitacaoEleitoral).NotEmpty.WithMessage("Indicativo de quitação eleitoral não informado.")
        RuleFor(Function(p) p.DataDeclaracaoBens).GreaterThan(New Date).WithMessage("Data da declaração de bens apresentada pelo servidor admitido ou nomeado não informada.")
        RuleFor(Function(p) p.IndicativoPenalidadeDisciplinar).NotEmpty.WithMessage("Indicativo de penalidade disciplinar não informado.")
        ' Must receives the whole DTO and the property value, and checks the DTO's number with
        ' ValidarNumeroProcessoJudicial. Because of the When, a blank number is accepted and only
        ' a filled-in one is checked for format.
        RuleFor(Function(p) p.NumeroDecisaoJudicial).Must(Function(o, NumeroDecisaoJudicial) Validacoes.ValidarNumeroProcessoJudicial(o.NumeroDecisaoJudicial)).WithMessage("Número da decisão judicial inválida. Preencher conforme a Resolução nº. 65 do Conselho Nacional de Justiça.").When(Function(p) Not String.IsNullOrWhiteSpace(p.NumeroDecisaoJudicial))
        ' The decision date is required only when a decision number is present, following the same
        ' condition as the format check above.
        RuleFor(Function(p) p.DataDecisaoJudicial).GreaterThan(New Date).WithMessage("Data da decisão judicial não informada.").When(Function(p) Not String.IsNullOrWhiteSpace(p.NumeroDecisaoJudicial))
    End Sub
End Class
