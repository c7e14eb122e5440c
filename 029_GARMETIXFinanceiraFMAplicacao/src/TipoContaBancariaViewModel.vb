' Describes a bank account type code with its state, code, description, validity date and
' one-character active flag, plus validation state.
Imports FluentValidation
Imports FluentValidation.Results

Public Class TipoContaBancariaViewModel
    Public Property Uf As String
    Public Property cdCodigoTCE As Int32
    Public Property dsCodigoTCE As String
    Public Property dtVigenciaTCE As DateTime
    Public Property Ativo As Char
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
End Class
