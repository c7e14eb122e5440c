' Declares the FluentValidation rules for an IngressoEmpregoPublicoJSonRootDto, on top of whatever
' rules the EventoDtoValidator base class registers. The rules are registered once in the
' constructor and are then evaluated against a DTO whenever the validator is run. Most rules treat
' a default value as "not informed": an empty string, Date.MinValue, or zero. Some rules apply
' only under a condition on the same DTO: the EmpregoPublicoOuPrazoDeterminado flag,
' IndicativoAcumulacaoCargo equal to "S", or a non-blank NumeroDecisaoJudicial.
Imports Torravo.Comum.Models
Imports FluentValidation

Public Class IngressoEmpregoPublicoDtoValidator
    Inherits EventoDtoValidator(Of IngressoEmpregoPublicoJSonRootDto)

    Public Sub New()
        ' Runs the base constructor first, so the base class's rules are registered before the
        ' ones below. FluentValidation reports failures in registration order, so any base
        ' messages come ahead of these.
        MyBase.New()

        ' The message lambda receives the DTO as c and is evaluated only when the rule fails. Each
        ' message is prefixed with CdMatricula/SqContrato so that an error in a batch can be
        ' traced back to its record.
        RuleFor(Function(p) p.NumeroAto).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Número do ato não informado.")
        ' GreaterThan(Date.MinValue) treats an unassigned Date as missing. For example, a DTO
        ' whose DataInicioVigenciaAto was never set holds Date.MinValue and fails this rule.
        RuleFor(Function(p) p.DataInicioVigenciaAto).GreaterThan(Date.MinValue).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Data de Data do Início da Vigência do Ato não informada.")
        RuleFor(Function(p) p.DataPublicacaoAto).GreaterThan(Date.MinValue).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Data da Publicação do Ato não informada.")
        RuleFor(Function(p) p.DescricaoFundamentoLegal).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Descrição do Fundamento Legal não informado.")
        RuleFor(Function(p) p.NumeroMatricula).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Número da Matrícula não informada.")
        ' GreaterThan(0) treats both the default 0 and any negative code as not informed.
        RuleFor(Function(p) p.TipoQuadro).GreaterThan(0).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Tipo do quadro não informado.")
        RuleFor(Function(p) p.CodigoCargoEmpregoFuncao).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Código do Cargo/Emprego/Função não informado.")
        RuleFor(Function(p) p.DataInicioVigenciaCargoEmprego).GreaterThan(Date.MinValue).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Data de Início de Vigência do Cargo/Empreg não informada.")
        RuleFor(Function(p) p.DescricaoLotacao).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Descrição da Lotação não informada.")
        RuleFor(Function(p) p.DescricaoLotacao).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Descrição da Lotação não informada.")
        ' The When clause applies only to this rule. When EmpregoPublicoOuPrazoDeterminado is
        ' False, NumeroEdital is not checked at all.
        RuleFor(Function(p) p.NumeroEdital).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Número do Edital não informado.").When(Function(p) p.EmpregoPublicoOuPrazoDeterminado)
        ' Uses 0L so the comparison matches a Long property. Like the rule above, it is skipped
        ' when EmpregoPublicoOuPrazoDeterminado is False.
        RuleFor(Function(p) p.NumeroInscricaoAprovado).GreaterThan(0L).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Número de Inscrição Aprovado não informado.").When(Function(p) p.EmpregoPublicoOuPrazoDeterminado)


        RuleFor(Function(p) p.TipoAto).GreaterThan(0).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Tipo de Ato não informado.")
        RuleFor(Function(p) p.DataAto).GreaterThan(Date.MinValue).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Data do Ato não informado.")
        RuleFor(Function(p) p.DescricaoHabilitacao).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Descrição da Habilitação não informada.")
        RuleFor(Function(p) p.Escolaridade).GreaterThan(0).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Escolaridade não informada.")
        RuleFor(Function(p) p.IndicativoAptidao).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Indicativo de Aptidão não informado.")
        RuleFor(Function(p) p.IndicativoAcumulacaoCargo).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Indicativo de Acumulação de Cargo não informado.")
        ' VB's = on strings is case-sensitive under the default Option Compare Binary, so "s" does
        ' not trigger this rule. It also treats Nothing as "", so a null indicator simply skips
        ' the rule instead of throwing.
        RuleFor(Function(p) p.NomeCargoAcumulado).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Nome do Cargo Acumulado não informado.").When(Function(w) w.IndicativoAcumulacaoCargo = "S")
        RuleFor(Function(p) p.CodigoEsferaCargoAcumulado).GreaterThan(0).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Código da Esfera Cargo Acumulado não informado.").When(Function(w) w.IndicativoAcumulacaoCargo = "S")
        ' The carga horária type and its quantity are required only when a cargo is being
        ' accumulated, because both rules share the same IndicativoAcumulacaoCargo = "S"
        ' condition.
        RuleFor(Function(p) p.TipoCargaHoraria).GreaterThan(0).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Tipo da Carga Horária não informado.").When(Function(w) w.IndicativoAcumulacaoCargo = "S")
        RuleFor(Function(p) p.QuantidadeCargaHoraria_I).GreaterThan(0).WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Quantidade da Carga Horária não informada.").When(Function(w) w.IndicativoAcumulacaoCargo = "S")
        RuleFor(Function(p) p.IndicativoQuitacaoEleitoral).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Indicativo de Quitação Eleitoral não informada.")
        RuleFor(Function(p) p.IndicativoPenalidadeDisciplinaresExercicioFuncaoPublica).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Indicativo de Penalidade disciplinares no exercício de função pública não informada.")
        RuleFor(Function(p) p.IndicativoPenalidadeDisciplinaresExercicioFuncaoPublica).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Indicativo de Penalidade disciplinares no exercício de função pública não informada.")


        ' Must passes the whole DTO as o, and the check reads o.NumeroDecisaoJudicial. The When
        ' clause skips the check for a null or whitespace number, so an absent decision is
        ' accepted. This message has no matrícula prefix.
        RuleFor(Function(p) p.NumeroDecisaoJudicial).Must(Function(o, NumeroDecisaoJudicial) Validacoes.ValidarNumeroProcessoJudicial(o.NumeroDecisaoJudicial)).WithMessage("Número da decisão judicial inválida. Preencher conforme a Resolução nº. 65 do Conselho Nacional de Justiça.").When(Function(p) Not String.IsNullOrWhiteSpace(p.NumeroDecisaoJudicial))
        ' The decision date is required only when a decision number is present. The condition
        ' mirrors the rule above, so the two fields are validated together.
        RuleFor(Function(p) p.DataDecisaoJudicial).GreaterThan(Date.MinValue).WithMessage("Data da decisão judicial não informada.").When(Function(p) Not String.IsNullOrWhiteSpace(p.NumeroDecisaoJudicial))
    End Sub

End Class
