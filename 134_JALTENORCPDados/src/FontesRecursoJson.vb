''' <summary>
''' Pairs codigoFonteRecursos with valorFonteRecurso; the value stays unparsed text.
''' </summary>
Public Class FontesRecursoJson
    Public Property codigoFonteRecursos As String
    Public Property valorFonteRecurso As String
End Class
