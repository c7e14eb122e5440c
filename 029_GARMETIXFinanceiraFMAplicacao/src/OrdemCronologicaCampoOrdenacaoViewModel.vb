' Holds one entry as plain properties: its id, an owning record's id, an enuCamposDoFiltro code
' and a Short Ordem, plus FluentValidation result and cascade slots.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class OrdemCronologicaCampoOrdenacaoViewModel
    Public Property Id As Integer
    Public Property IdOrdemCronologica As Integer
    Public Property CodigoCampo As enuCamposDoFiltro
    Public Property Ordem As Short
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
End Class
