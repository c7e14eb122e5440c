''' <summary>
''' Plain data holder for an expense's code, nature description, organ, unit and work-programme
''' codes. It also has slots for a FluentValidation result and cascade mode, which callers must set
''' because the class validates nothing.
''' </summary>
Public Class ContabilizacaoDespesaViewModel



    Public Property CodigoDespesa() As Int16

    Public Property DescricaoNaturezaDespesa() As String

    Public Property CodigoOrgao() As Int16

    Public Property CodigoUnidade() As Int16

    Public Property CodigoProgamaTrabalho() As String

    Public Property Id As Int32

    Public Property ValidationResult() As FluentValidation.Results.ValidationResult

    Public Property CascadeMode() As FluentValidation.CascadeMode
End Class
