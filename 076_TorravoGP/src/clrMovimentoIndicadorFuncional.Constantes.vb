Partial Public Class clrMovimentoIndicadorFuncional

    ' The report's flags and totals: Sim sets a flag (True), Nada zeroes a total or a level;
    ' Preto is the grid's text colour (black).
    Private Const Sim As Short = -1
    Private Const Nada As Short = 0
    Private Const Preto As Integer = 0

End Class
