' Plain data holder with no logic pairing ID_PPAPROGRAMA with ID_META_DESENVOLVIMENTO_SUSTENTAVEL,
' nesting goal and objective view models, plus FluentValidation result and cascade-mode slots.
Imports FluentValidation.Results
Imports FluentValidation

Public Class PPAPRogramaObjetivoMetaViewModel
	Public Property Id As Int32
	Public Property ID_PPAPROGRAMA As Int32
	Public Property ID_META_DESENVOLVIMENTO_SUSTENTAVEL As Int32
	Public Property Meta As MetaDesenvolvimentoSustentavelViewModel
	Public Property Objetivo As ObjetivoDesenvolvimentoSustentavelViewModel
	Public Property ValidationResult As ValidationResult
	Public Property CascadeMode As CascadeMode
End Class
