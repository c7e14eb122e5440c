' Common abstract base for event DTO validators, with no rules.
Imports FluentValidation

Public MustInherit Class EventoDtoValidator(Of T)
    Inherits AbstractValidator(Of T)
    Protected Sub New()
    End Sub
End Class
