''' <summary>
''' Period basis for LRF restos-a-pagar figures: four-month (1), six-month (2) or up to the final
''' month (3).
''' </summary>
Public Enum enuLRFPeriodoRestos
    enuLRFQuadrimestral = 1
    enuLRFSemestral = 2
    enuLRFAteMesFinal = 3
End Enum
