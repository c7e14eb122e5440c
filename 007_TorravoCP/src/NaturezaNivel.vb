' Plain property bag for a numbered level holding an id, a description and mask sizes and text.
' NaturezaVigencia starts as a new instance, so it is not Nothing unless reassigned.
Imports GARMETIX.Financeira.Dominio

Public Class NaturezaNivel

    Public Property Id As Integer

    Public Property Descricao As String

    Public Property IdNaturezaVigencia As Integer

    Public Property NaturezaVigencia As NaturezaVigencia = New NaturezaVigencia

    Public Property NumeroNivel As Integer

    Public Property TamanhoMascara As Integer

    Public Property MascaraNivel As Integer

    Public Property MascaraAteNivel As String

End Class
