''' <summary>
''' Plain data holder for a code, validity date, short status and description.
''' </summary>
Public Class GrupoFonteRecursoViewModel

    Public Property Codigo As Integer
    Public Property Vigencia As DateTime
    Public Property Situacao As Short
    Public Property Descricao As String

End Class
