Partial Public Class frmDemonstrativoFolhaAnual

    ' The calculation kinds the screen names when a kind is chosen: "Todos" leaves the report
    ' unfiltered (the queries filter tpCalculo only when it is above 0), and the simulated monthly
    ' payroll is kind 11, the one whose label the other piece of this check shows.
    Private Const TodosTiposCalculo As Short = 0
    Private Const CalculoSimulado As Short = 11

End Class
