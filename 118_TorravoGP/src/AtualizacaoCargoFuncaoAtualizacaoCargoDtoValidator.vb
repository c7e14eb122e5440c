' Validates one job-position update record with FluentValidation, registering every rule in the
' constructor so one validator checks a record against all of them. CodigoCargo and the start date
' are required in every case. The other rules depend on TipoAtualizacao: 1 requires the
' descriptive fields, 3 requires an end date, and any value other than 3 requires workload data.
' Each message after the first embeds CodigoCargo so a failure in a batch points back to its
' record.
Imports FluentValidation

Public Class AtualizacaoCargoFuncaoAtualizacaoCargoDtoValidator
   Inherits AbstractValidator(Of AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto)

   Public Sub New()
      RuleFor(Function(p) p.CodigoCargo).
         GreaterThan(0).
         WithMessage(Function(c, p) $"Código do Cargo, Emprego ou Função não informado.")
      RuleFor(Function(p) p.TipoQuadro).
         NotEmpty().
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Tipo de Quadro do cargo não informado.").
         When(Function(c) c.TipoAtualizacao = 1)
      ' An unset DateTime holds DateTime.MinValue, so GreaterThan rejects a date that was never
      ' filled in.
      RuleFor(Function(p) p.DataInicioVigenciaCargo).
         GreaterThan(DateTime.MinValue).
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Data do Início da Vigência do Cargo ou Função não informada.")
      RuleFor(Function(p) p.NomeCargo).
         NotEmpty().
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Nome do Cargo ou Função não informado.").
         When(Function(c) c.TipoAtualizacao = 1)
      RuleFor(Function(p) p.DataFimVigenciaCargo).
         GreaterThan(DateTime.MinValue).
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Data do Fim da Vigência do Cargo ou Função não informada.").
         When(Function(c) c.TipoAtualizacao = 3)
      RuleFor(Function(p) p.TipoCargo).
         GreaterThan(0).
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Tipo de Cargo ou Função não informado.").
         When(Function(c) c.TipoAtualizacao = 1)
      ' The condition is <> 3, so any TipoAtualizacao other than 3, such as 2 or 0, still requires
      ' the workload type and quantity.
      RuleFor(Function(p) p.TipoCargaHoraria).
         NotEmpty().
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Tipo de Carga Horária não informada.").
         When(Function(c) c.TipoAtualizacao <> 3)
      RuleFor(Function(p) p.QuantidadeCargaHoraria_I).
         GreaterThan(0).
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Quantidade da Carga Horária não informada.").
         When(Function(c) c.TipoAtualizacao <> 3)
      RuleFor(Function(p) p.CodigoTipoCargoAcumulacao).
         GreaterThan(0).
         WithMessage(Function(c, p) $"Cargo: {c.CodigoCargo} - Tipo de Cargo para fins de Acumulação não informado.").
         When(Function(c) c.TipoAtualizacao = 1)
   End Sub
End Class
