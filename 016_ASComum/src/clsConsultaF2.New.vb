Partial Public Class clsConsultaF2

    ''' <summary>
    ''' The lookup over its SQL and listed columns, in the paged grid (as ExecutaConsulta with
    ''' GridPaginada).
    ''' </summary>
    Public Sub ExecutaConsulta()
        ExecutaConsulta(enuTipoConsultaF2.GridPaginada)
    End Sub

End Class
