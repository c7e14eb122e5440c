Imports GARMETIX.Financeira.Dominio
Imports FluentValidation.Results
Imports FluentValidation

''' <summary>
''' Pairs an enuCodigoGruposAssuntoPlano code with its description, and also carries a
''' FluentValidation result and cascade mode.
''' </summary>
Public Class GrupoNaturezaReceitaViewModel
    Public Property Codigo As enuCodigoGruposAssuntoPlano
    Public Property Descricao As String

    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
End Class
