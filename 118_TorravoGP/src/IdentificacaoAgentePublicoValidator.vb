' Runs the item validator on each entry of Items, alongside rules from the EventoDtoValidator
' base.
Imports FluentValidation

Public Class IdentificacaoAgentePublicoValidator
    Inherits EventoDtoValidator(Of IdentificacaoAgentePublicoJSonRootDto)

    Public Sub New()
        RuleForEach(Function(p) p.Items).SetValidator(New IdentificacaoAgentePublicoItemDtoValidator())
    End Sub
End Class
