''' <summary>
''' Requires a positive AnoMes and applies QuadroDeVagasItemsValidator to every QuadroVagas entry.
''' </summary>
Public Class QuadroDeVagasValidator
  Inherits EventoDtoValidator(Of QuadroDeVagasJSonRootDto)

  Public Sub New()

    RuleFor(Function(p) p.AnoMes).GreaterThan(0).WithMessage("Ano e mês não informado.")

    RuleForEach(Function(p) p.QuadroVagas).
      SetValidator(New QuadroDeVagasItemsValidator)

  End Sub

End Class
