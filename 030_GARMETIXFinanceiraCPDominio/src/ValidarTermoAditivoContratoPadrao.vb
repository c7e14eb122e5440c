' Supplies the standard amendment-term rules on top of the three registered by the base
' constructor. Most rules compare the term with its parent Contrato. The term may not be signed
' before the contract, must end after the contract's end and after the latest existing term's end,
' and its year may not precede the contract's. The checks that the publication date is present and
' not before the term's own signature apply only to contracts whose SistemaOrigem is US.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio

Public Class ValidarTermoAditivoContratoPadrao
  Inherits ValidarTermoAditivoContratoBase

  Public Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)

    MyBase.New(parExercicio, parametroMovimento)

  End Sub

  ''' <summary>
  ''' The validation service calls this immediately before each Validate; the constructor does not.
  ''' A validator used without this call checks only the base rules.
  ''' </summary>
  Public Overrides Sub ObterRegras()

    RuleFor(Function(x) x.Contrato.CodigoUnidadeGestora).GreaterThanOrEqualTo(0).WithMessage("A Unidade Gestora é obrigatória.")
    RuleFor(Function(x) x.Contrato.Ano).GreaterThan(0).WithMessage("O ano do contrato é obrigatório.")
    RuleFor(Function(x) x.Contrato.Numero).NotEmpty().WithMessage("O número do contrato é obrigatório.")
    RuleFor(Function(x) x.Numero).NotEmpty.WithMessage("O Número do Termo Aditivo é obrigatório.")
    RuleFor(Function(x) x.DataAssinatura).NotEmpty().WithMessage("A Data de Assinatura é obrigatória.")
    RuleFor(Function(x) x.DataAssinatura).GreaterThanOrEqualTo(Function(x) x.Contrato.DataAssinatura).WithMessage("A Data de Assinatura do Termo Aditivo não pode ser inferior a Data de Assinatura do Contrato.")
    RuleFor(Function(x) x.DataTermino).NotEmpty().WithMessage("A Data de Término do Termo Aditivo é obrigatória.")
    RuleFor(Function(x) x.DataTermino).GreaterThan(Function(x) x.Contrato.DataTermino).WithMessage("A Data de Término do Termo Aditivo deve ser maior que a Data de Término do Contrato.")
    RuleFor(Function(x) x.DataTermino).GreaterThan(Function(x) x.DataAssinatura).WithMessage("A Data de Término do Termo Aditivo deve ser maior que a Data de Assinatura do Termo Aditivo.")
    RuleFor(Function(x) x.Valor).GreaterThan(0).WithMessage("O valor do Termo Aditivo do Contrato é obrigatório.")
    RuleFor(Function(x) x.DataInicioVigencia).NotEmpty().WithMessage("A data de início é obrigatória")
    ' The start is compared strictly with the term's own DataTermino, so equal dates fail.
    RuleFor(Function(x) x.DataInicioVigencia).LessThan(Function(x) x.DataTermino).WithMessage("A Data de Início não pode ser maior que a Data de Término do Contrato.")
    RuleFor(Function(x) x.Descricao).NotEmpty().WithMessage("A Descrição do Termo Aditivo de Contrato é Obrigatória.")
    RuleFor(Function(x) x.Ano).GreaterThan(0).WithMessage("O Ano do Termo Aditivo é obrigatório.")
    RuleFor(Function(x) x.Ano).GreaterThanOrEqualTo(Function(x) x.Contrato.Ano).WithMessage("O Ano do Termo Aditivo de Contrato não pode ser menor que o Ano do Contrato.")
    RuleFor(Function(x) x.DataPublicacao).NotEmpty().When(Function(x) x.Contrato.SistemaOrigem = enumSistemaOrigem.US).WithMessage("A Data de Publicação é obrigatória.")
    RuleFor(Function(x) x.DataPublicacao).GreaterThanOrEqualTo(Function(x) x.DataAssinatura).When(Function(x) x.Contrato.SistemaOrigem = enumSistemaOrigem.US).WithMessage("A Data de Publicação não pode ser menor que a Data de Assinatura.")
    ' Unlike the two rules above, these comparisons with the contract carry no When clause, so
    ' they apply whatever the SistemaOrigem.
    RuleFor(Function(x) x.DataPublicacao).GreaterThanOrEqualTo(Function(x) x.Contrato.DataAssinatura).WithMessage("A Data de Publicação não pode ser inferior a Data de Assinatura do Contrato.")
    RuleFor(Function(x) x.DataPublicacao).GreaterThanOrEqualTo(Function(x) x.Contrato.DataPublicacao).WithMessage("A Data de Publicação não pode ser inferior a Data de Publicação do Contrato.")
    ' Orders the contract's existing terms by end date, newest first, and takes the first. The
    ' When guard keeps First from running on an empty list. If existing terms end in two and in
    ' three years, the new term must end later than three years.
    RuleFor(Function(x) x.DataTermino).GreaterThan(Function(x) (From t In x.Contrato.TermosAditivos Order By t.DataTermino Descending).First().DataTermino).When(Function(x) x.Contrato.TermosAditivos.Any()).WithMessage("Data de Término não pode ser inferior a Data de Término do Termo Aditivo anterior")

  End Sub

End Class
