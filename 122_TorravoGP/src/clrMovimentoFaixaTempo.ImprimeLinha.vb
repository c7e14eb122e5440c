Partial Public Class clrMovimentoFaixaTempo

    ''' <summary>A line of the report with no format, as the rest of this class prints through supImprimeLinha.</summary>
    Private Sub ImprimeLinha(ByVal parLinha As String)
        supImprimeLinha(parLinha, "")
    End Sub

End Class
