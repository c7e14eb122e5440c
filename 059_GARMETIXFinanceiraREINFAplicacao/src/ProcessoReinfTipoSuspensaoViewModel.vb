''' <summary>
''' Pairs a suspension identifier with its description text, one option per instance.
''' </summary>
Public Class ProcessoReinfTipoSuspensaoViewModel
    Public Property ID_SUSPENSAO As String
    Public Property DESCRICAO As String
End Class
