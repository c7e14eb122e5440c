' Id, code and description record with FluentValidation result and cascade slots, but no
' constructor logic.
Imports FluentValidation
Imports FluentValidation.Results

Public Class TipoTermoAditivoConvenioViewModel

    Public Property Id() As Int16
    Public Property Codigo() As Short
    Public Property Descricao() As String
    Public Property ValidationResult() As ValidationResult
    Public Property CascadeMode() As CascadeMode

End Class
