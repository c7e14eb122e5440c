''' <summary>
''' Checks a prorrogação DTO. Edital and act numbers must be non-empty, and both dates must be later
''' than Date.MinValue, the value an unset Date holds.
''' </summary>
Public Class ProrrogacaoConcursoPublicoValidator
  Inherits EventoDtoValidator(Of ProrrogacaoConcursoPublicoJSonRootDto)

  Public Sub New()
    RuleFor(Function(p) p.NumeroEdital).NotEmpty.WithMessage("Número do edital não informado.")
    RuleFor(Function(p) p.NumeroAtoProrrogacao).NotEmpty.WithMessage("Número do Ato que concedeu a prorrogação do concursonão informado.")
    RuleFor(Function(p) p.DataProrrogacao).GreaterThan(Date.MinValue).WithMessage("Data do ato que concedeu a prorrogação do concurso não informada.")
    RuleFor(Function(p) p.DataValidade).GreaterThan(Date.MinValue).WithMessage("Data final de validade do concurso após a prorrogação não informada.")
  End Sub
End Class
