''' <summary>
''' Whether expense objects are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidUtilizaObjetoDespesa
    enuNaoUsaObjetoDespesa = 1
    enuUsaObjetoDespesa = 2
End Enum
