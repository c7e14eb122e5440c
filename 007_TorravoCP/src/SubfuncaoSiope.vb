''' <summary>
''' Holds one subfunction's integer id and a description that defaults to empty.
''' </summary>
Public Class SubfuncaoSiope
    Property Id As Integer
    Property Descricao As String = ""
End Class
