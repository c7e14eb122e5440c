' Plain data holder with no logic: identifiers, a reduced code, name and federative-unit text,
' plus FluentValidation result and cascade-mode properties.
Imports FluentValidation.Results
Imports FluentValidation

Public Class MunicipioViewModel
	Public Property ID As Int32
	Public Property Codigo As Int32
	Public Property CodigoReduzido As Int32
	Public Property Nome As String
	Public Property UnidadeFederacao As String
	Public Property ValidationResult As ValidationResult
	Public Property CascadeMode As CascadeMode
End Class
