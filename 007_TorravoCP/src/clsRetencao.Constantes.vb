Option Explicit On

Partial Public Class clsRetencao

    ' The zero amount the apportionment grid's currency fields are cleared to and compared with.
    Private Const decZero As Decimal = 0D

End Class
