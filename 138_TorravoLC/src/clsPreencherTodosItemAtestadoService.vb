''' <summary>
''' Enforces an upper bound on a percentage and converts a percentage into a quantity, using the
''' item count that the repository's SQL selects for the given process, lot and item.
''' </summary>
Public Class clsPreencherTodosItemAtestadoService

    Friend Shared Sub ValidaPercentual(percentual As Decimal)
        ' Only values above 100 interrupt, so exactly 100 passes.
        If percentual > 100 Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("O percentual do Objeto Licitado não pode ultrapassar 100,00%.", Nothing)
        End If
    End Sub

    Friend Shared Function CalculaQuantidadePorPercentual(idProcessoLicitatorio As Integer, nR_LOTE As Short, nR_ITEM As Short, percentual As Decimal) As Decimal
        Dim qtEstimativa As Decimal = 0

        Using rsQtItemObjeto As New Global.[AS].Comum.clsQuery("", Nothing)
            rsQtItemObjeto.SQL = clsPreencherTodosItemAtestadoRepository.RetornaSQLQuantidadeItem(idProcessoLicitatorio, nR_LOTE, nR_ITEM)
            rsQtItemObjeto.Open("", -1)
            rsQtItemObjeto.Iterate(Sub()
                                       ' Scales each returned row's quantity, so 25% of 40 gives
                                       ' 10. With several rows the last one wins, and with no rows
                                       ' 0 is returned.
                                       qtEstimativa = (percentual / 100) * rsQtItemObjeto.Field("qtItemObjeto").AsDecimal
                                   End Sub)
        End Using

        Return qtEstimativa
    End Function

End Class
