''' <summary>
''' Whether collection slips are issued: no as 1, yes as 2.
''' </summary>
Public Enum enuidEmiteGuiaRecolhimento
    enuNaoUsaGuiaRecolhimento = 1
    enuUsaGuiaRecolhimento = 2
End Enum
