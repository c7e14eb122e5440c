''' <summary>
''' Holds a fonte de recurso code with an aplicação code, empty by default; Copia copies both
''' fields.
''' </summary>
Public Class FonteRecursoDetalhadaDTO
    Public cdFonteRecurso As Integer

    Public cdAplicacao As String = ""

    Public Function Copia(parOrigem As FonteRecursoDetalhadaDTO)
        cdFonteRecurso = parOrigem.cdFonteRecurso
        cdAplicacao = parOrigem.cdAplicacao
    End Function
End Class
