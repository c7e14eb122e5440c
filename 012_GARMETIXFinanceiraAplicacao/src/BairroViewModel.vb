' Plain data holder with no logic: identifiers, a name, a municipality key with its nested
' MunicipioViewModel, and FluentValidation result and cascade-mode slots.
Imports FluentValidation.Results
Imports FluentValidation

Public Class BairroViewModel
	Public Property ID As Int32
	Public Property Codigo As Int32
	Public Property Nome As String
	Public Property ID_MUNICIPIO As Int32
	Public Property Municipio As MunicipioViewModel
	Public Property ValidationResult As ValidationResult
	Public Property CascadeMode As CascadeMode
End Class
