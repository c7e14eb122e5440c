' Property bag of a unit code, path, version number and integer status. It has validation result
' slots but no validation logic.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class ParametrosIntegracaoPPViewModel

    Public Property cdUnidadeGestora() As Short
    Public Property dsCaminho() As String
    Public Property nrVersao() As Int32
    Public Property Status() As Int32
    Public Property ValidationResult() As ValidationResult
    Public Property CascadeMode() As CascadeMode

End Class
