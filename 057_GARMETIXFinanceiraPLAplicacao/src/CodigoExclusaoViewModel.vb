' Carries an exclusion-code record for a managing unit, with its legal reference and description,
' alongside a FluentValidation result and cascade mode. No error text is built here.
Imports FluentValidation.Results
Imports FluentValidation

Public Class CodigoExclusaoViewModel

    Public Property CodigoUnidadeGestora() As Short

    Public Property CodigoControleExclusao() As Short

    Public Property CodigoTipoExclusao() As Short

    Public Property IdConsideraLimite() As Short

    Public Property TipoLei() As Short

    Public Property NumeroArtigo() As String

    Public Property DataMesInclusao() As Short

    Public Property ValidationResult() As ValidationResult

    Public Property CascadeMode() As CascadeMode

    Public Property Descricao() As String

End Class
