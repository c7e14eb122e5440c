''' <summary>
''' Carries one fonte de recurso: ID, code, formatted code, description and vigência. Copia copies
''' only code and description, and Equals compares by Id alone.
''' </summary>
Public Class FonteRecursoDTO
    Public Id As Integer

    Public cdFonte As Integer

    Public cdFonteFormatada As String = ""


    Public dsFonte As String = ""


    Public dtVigencia As Date


    Public Function Copia(parOrigem As FonteRecursoDTO)
        cdFonte = parOrigem.cdFonte
        dsFonte = parOrigem.dsFonte
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return TypeOf obj Is FonteRecursoDTO AndAlso CType(obj, FonteRecursoDTO).Id = Id
    End Function
End Class
