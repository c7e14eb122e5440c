''' <summary>
''' Whether retention slips are issued: no as 1, yes as 2.
''' </summary>
Public Enum enuidEmiteGuiaRetencao
    enuNaoUsaGuiaRetencao = 1
    enuUsaGuiaRetencao = 2
End Enum
