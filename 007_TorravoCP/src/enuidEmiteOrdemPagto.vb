''' <summary>
''' Whether payment orders are issued: no as 1, yes as 2.
''' </summary>
Public Enum enuidEmiteOrdemPagto
    enuNaoUsaOrdemPagto = 1
    enuEmiteOrdemPagto = 2
End Enum
