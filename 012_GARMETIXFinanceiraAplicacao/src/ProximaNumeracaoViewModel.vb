''' <summary>
''' Groups Int16 unit and Exercicio values, table and field names and an Int32 ProximoNumero, plus
''' FluentValidation result and cascade-mode slots.
''' </summary>
Public Class ProximaNumeracaoViewModel
    Public Property CodigoUnidadeGestora As Int16
    Public Property NomeTabela As String
    Public Property NomeCampo As String
    Public Property Exercicio As Int16
    Public Property ProximoNumero As Int32

    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode

End Class
