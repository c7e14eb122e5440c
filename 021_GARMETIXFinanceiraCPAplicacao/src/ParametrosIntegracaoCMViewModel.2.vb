' Holds integration parameters for one management unit, and keeps the FluentValidation result and
' cascade mode on the same object so that a validator's outcome travels with the data.
Imports FluentValidation.Results

Public Class ParametrosIntegracaoCMViewModel
    Public Property cdUnidadeGestora As Int16
    Public Property idIntegracao As Int16
    Public Property dsCaminho As String
    Public Property nrVersao As Int32
    Public Property idFormaAtualizacao As Int16
    Public Property idLancaLiquidacao As Int16
    Public Property cdContaAPagar As Double

    ' usados pela validação
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode
End Class
