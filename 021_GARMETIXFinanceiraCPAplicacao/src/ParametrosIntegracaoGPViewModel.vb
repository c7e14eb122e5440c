' Holds integration parameters whose initializers give a new instance non-zero defaults, such as
' integration 1 and path "C:\", while version and update mode start at zero; validation state is
' kept alongside.
Imports FluentValidation.Results

Public Class ParametrosIntegracaoGPViewModel
    Public Property idIntegracao As Int16 = 1
    Public Property dsCaminho As String = "C:\"
    Public Property nrVersao As Integer
    Public Property idFormaAtualizacao As Int16
    Public Property idFormaGeracaoDoctoExtra As Int16 = 1
    Public Property idFormaEmissaoDoctoExtra As Integer = 1

    ' usados pela validação
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode
End Class
