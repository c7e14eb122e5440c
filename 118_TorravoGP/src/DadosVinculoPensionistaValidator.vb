''' <summary>
''' Applies the item rules to every entry of the root's Items list.
''' </summary>
Public Class DadosVinculoPensionistaValidator
    Inherits EventoDtoValidator(Of DadosVinculoPensionistaJSonRootDto)

    Public Sub New()

        RuleForEach(Function(p) p.Items).SetValidator(New DadosVinculoPensionistaItemDtoValidator)

    End Sub

End Class
