' Plain data holder for three Double amounts, a FluentValidation result and a cascade mode.
' Nothing in the class fills ValidationResult or applies CascadeMode.
Imports FluentValidation
Imports FluentValidation.Results

Public Class ValoresMovimentoViewModel

#Region "Propriedades com notificação de alteração"

    Public Property ValorCredito As Double
    Public Property ValorReducao As Double
    Public Property ValorReestimativa As Double

#End Region

#Region "Métodos de validação do FluentValidation"
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode() As Global.FluentValidation.CascadeMode
#End Region

End Class
