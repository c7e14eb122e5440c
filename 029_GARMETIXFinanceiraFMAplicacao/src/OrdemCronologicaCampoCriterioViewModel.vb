' Holds one filter criterion as plain properties: its id, an owning record's id, an
' enuCamposDoFiltro code with text content and description, and FluentValidation result and
' cascade slots.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class OrdemCronologicaCampoCriterioViewModel
    Public Property Id As Integer
    Public Property IdOrdemCronologica As Integer
    Public Property CodigoCampo As enuCamposDoFiltro
    Public Property Conteudo As String
    Public Property Descricao As String
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
End Class
