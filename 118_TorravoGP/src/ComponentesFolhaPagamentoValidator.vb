''' <summary>
''' Runs ComponentesFolhaPagamentoDtoValidator on every component in the root's list.
''' </summary>
Public Class ComponentesFolhaPagamentoValidator
    Inherits EventoDtoValidator(Of ComponentesFolhaPagamentoJSonRootDto)

    Sub New()
        RuleForEach(Function(p) p.ComponentesFolhaPagamento).SetValidator(New ComponentesFolhaPagamentoDtoValidator())
    End Sub

End Class
