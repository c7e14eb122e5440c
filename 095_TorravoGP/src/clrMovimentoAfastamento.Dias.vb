Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAfastamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The days of a leave from its start to its end, both counted (as VerificarAfastamentoO3P3
    ''' counts the new leave's), so the recurring leaves add up alike.
    ''' </summary>
    Private Function DiferencaDias(ByVal parDtInicio As Date, ByVal parDtFim As Date) As Long
        Return VB6VariantMethods.DateDiff6("d", parDtInicio, parDtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
    End Function

End Class
