Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Public Class clrGeraEspecifico

    ' The run's yes/no states as the generation keeps them in Short fields (locCancela,
    ' locRejeita): active is VB's True (-1), inactive False (0), as clrGeraLiquidos writes them.
    Private Const mpAtivo As Short = -1
    Private Const mpInativo As Short = 0

    ' The blocked-credit history of the employee being written (HistoricoCreditoBloqueado), and
    ' whether that history rejects the row (mpAtivo) or lets it through (mpInativo).
    Dim snpbloqueado As DAORecordset
    Dim locRejeita As Short

    ' The branch code last handled by MskCdFilial's lookup, and whether the lookup was reached
    ' without the consult button.
    Dim locMskcdfilial As String
    Dim locNaoAcionadoBotaoConsulta As Boolean

End Class
