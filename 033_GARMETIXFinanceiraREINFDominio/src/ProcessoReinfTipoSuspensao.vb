''' <summary>
''' Pairs a suspension id string with its description text.
''' </summary>
Public Class ProcessoReinfTipoSuspensao

    Public Property ID_SUSPENSAO As String
    Public Property DESCRICAO As String

End Class
