' Carries one standardized-entry configuration: an id, an effective DateTime, an
' enumTipoLancamentoPadronizado option, a Short type, and validation state.
Imports GARMETIX.Financeira.Dominio

Public Class PPALancamentoPadronizadoConfiguracoesViewModel

    Public Property idLancamento As Integer
    Public Property dtVigencia As DateTime
    Public Property idOpcao As enumTipoLancamentoPadronizado
    Public Property idTipo As Short

    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode

End Class
