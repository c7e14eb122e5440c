' Registers the default contract validation rules used when no state-specific validator applies.
' ObterRegras adds one rule chain per Contrato field through the inherited RuleFor. The chains
' cover the identifying fields, then the description, then the dates, and they cross-check fields
' against each other: Ano against AnoProcesso and the signature year, and DataTermino against the
' other dates and the latest movement. The constructor only forwards its arguments to the base.
' The rules exist only after ObterRegras has run, so callers must invoke it before validating.
Imports FluentValidation
Imports FluentValidation.Results
Imports FluentValidation.Validators
Imports GARMETIX.Financeira.Dominio

Public Class ValidarContratoPadrao
    Inherits ValidarContratoBase


    Public Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub
    Public Overrides Sub ObterRegras()
        ' GreaterThanOrEqualTo 0 lets a code of zero pass, so only negative codes produce this
        ' message.
        DefaultValidatorOptions.WithMessage(Of Contrato, Integer)(DefaultValidatorExtensions.GreaterThanOrEqualTo(Of Contrato, Integer)(MyBase.RuleFor(Function(x) x.CodigoUnidadeGestora), 0), "A Unidade Gestora é obrigatória.")
        DefaultValidatorOptions.WithMessage(Of Contrato, Integer)(DefaultValidatorExtensions.GreaterThan(Of Contrato, Integer)(MyBase.RuleFor(Function(x) x.Ano), 0), "O Ano do Contrato é obrigatório.")
        DefaultValidatorOptions.WithMessage(Of Contrato, String)(DefaultValidatorExtensions.NotEmpty(Of Contrato, String)(MyBase.RuleFor(Function(x) x.Numero)), "O Número do Contrato é obrigatório.")
        DefaultValidatorOptions.WithMessage(Of Contrato, Integer)(DefaultValidatorExtensions.GreaterThan(Of Contrato, Integer)(MyBase.RuleFor(Function(x) x.CodigoTipoContratacao), 0), "O Tipo de Contratação é obrigatório.")
        ' NotEqual 0 rejects only zero, so a negative supplier code passes.
        DefaultValidatorOptions.WithMessage(Of Contrato, Integer)(DefaultValidatorExtensions.NotEqual(Of Contrato, Integer)(MyBase.RuleFor(Function(x) x.CodigoFornecedor), 0), "O Fornecedor é obrigatório.")
        ' The When condition skips blank process numbers, so an empty value is accepted. Otherwise
        ' every character must be an ASCII letter or digit: "123/2020" fails on the slash, and
        ' accented letters also fail.
        DefaultValidatorOptions.WithMessage(Of Contrato, String)(DefaultValidatorOptions.When(Of Contrato, String)(DefaultValidatorExtensions.Matches(Of Contrato)(MyBase.RuleFor(Function(x) x.NumeroProcesso), "^[a-zA-Z0-9]*$"), Function(x) Not String.IsNullOrWhiteSpace(x.NumeroProcesso)), "O Número do Processo poderá ser formado apenas por letras ou números.")
        ' Applies only when a process year is set. For example, AnoProcesso 2021 with Ano 2020
        ' fails, while 2020 with 2020 passes.
        DefaultValidatorOptions.WithMessage(Of Contrato, Integer)(DefaultValidatorOptions.When(Of Contrato, Integer)(DefaultValidatorExtensions.LessThanOrEqualTo(Of Contrato, Integer)(MyBase.RuleFor(Function(x) x.AnoProcesso), Function(x) x.Ano), Function(x) x.AnoProcesso > 0), "O Ano do Processo não pode ser maior que o Ano do Contrato.")
        ' Both checks sit on one chain: a nine-character text passes NotEmpty but fails the
        ' ten-character minimum.
        DefaultValidatorOptions.WithMessage(Of Contrato, String)(DefaultValidatorExtensions.MinimumLength(Of Contrato)(DefaultValidatorOptions.WithMessage(Of Contrato, String)(DefaultValidatorExtensions.NotEmpty(Of Contrato, String)(MyBase.RuleFor(Function(x) x.DescricaoObjeto)), "A Descrição do Contrato é obrigatória."), 10), "A Descrição do Contrato deve possuir no mínimo 10 caracteres.")
        ' For a Date, NotEmpty fails on the default value (Date.MinValue). The range check then
        ' confines the date to the years 1950 through 2050, both ends included.
        DefaultValidatorOptions.WithName(Of Contrato, Date)(DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.InclusiveBetween(Of Contrato, Date)(DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.NotEmpty(Of Contrato, Date)(MyBase.RuleFor(Function(x) x.DataAssinatura)), "A Data de Assinatura é obrigatória."), New Date(1950, 1, 1), New Date(2050, 12, 31)), "A Data de Assinatura deverá estar entre 01/01/1950 e 31/12/2050."), "Data de Assinatura")
        ' Compares only the year part. A signature on 30/12/2019 for a contract with Ano 2020
        ' fails, and an unset date (year 1) always fails here.
        DefaultValidatorOptions.WithMessage(Of Contrato, Integer)(DefaultValidatorExtensions.Equal(Of Contrato, Integer)(MyBase.RuleFor(Function(x) x.DataAssinatura.Year), Function(x) x.Ano), "O Ano da Data de Assinatura do Contrato não pode ser diferente do Ano do Contrato.")
        DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.LessThanOrEqualTo(Of Contrato, Date)(DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.NotEmpty(Of Contrato, Date)(MyBase.RuleFor(Function(x) x.DataInicioVigencia)), "A Data de Início da Vigência é obrigatória."), Function(x) x.DataTermino), "A Data de Início da Vigência não pode ser maior que a Data de Término da Vigência do contrato.")
        ' One chain on DataTermino: it must be present, on or after both the signature and
        ' vigência start dates, and inside the 1950 to 2050 range. Each failing link adds its own
        ' message.
        DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.InclusiveBetween(Of Contrato, Date)(DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.GreaterThanOrEqualTo(Of Contrato, Date)(DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.GreaterThanOrEqualTo(Of Contrato, Date)(DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.NotEmpty(Of Contrato, Date)(MyBase.RuleFor(Function(x) x.DataTermino)), "A Data de Término é obrigatória."), Function(x) x.DataAssinatura), "A Data de Término não pode ser menor que a Data de Assinatura."), Function(x) x.DataInicioVigencia), "A Data de Término não pode ser menor que a Data de Início da Vigência."), New Date(1950, 1, 1), New Date(2050, 12, 31)), "A Data de Término deverá estar entre 01/01/1950 e 31/12/2050.")
        ' The When sits between the two comparisons, so by default it guards only the start-date
        ' check. The end-date check always runs, but an unset rescission date (Date.MinValue) is
        ' never later than DataTermino, so it still passes.
        DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorExtensions.LessThanOrEqualTo(Of Contrato, Date)(DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorOptions.When(Of Contrato, Date)(DefaultValidatorExtensions.GreaterThanOrEqualTo(Of Contrato, Date)(MyBase.RuleFor(Function(x) x.DataRescisao), Function(x) x.DataInicioVigencia), Function(x) Not x.DataRescisao.Equals(Date.MinValue)), "A Data de Rescisão não pode ser menor que a Data de Início do Contrato."), Function(x) x.DataTermino), "A Data de Rescisão não pode ser maior que a Data de Término do Contrato.")
        ' Checked only for contracts from the FINANCEIRO system that have movements. The Any test
        ' keeps First from running on an empty list. The message lambda runs only when the rule
        ' fails, and by then Any was already true.
        DefaultValidatorOptions.WithMessage(Of Contrato, Date)(DefaultValidatorOptions.When(Of Contrato, Date)(DefaultValidatorExtensions.GreaterThanOrEqualTo(Of Contrato, Date)(MyBase.RuleFor(Function(x) x.DataTermino), Function(x) x.Movimento.OrderByDescending(Function(t) t.DataMovimento).First().DataMovimento), Function(x) x.Movimento.Any AndAlso x.SistemaOrigem = enumSistemaOrigem.FINANCEIRO), Function(x) String.Format("Data do término inferior a data do último movimento do contrato ({0})!", x.Movimento.OrderByDescending(Function(t) t.DataMovimento).First().DataMovimento))
    End Sub
End Class
