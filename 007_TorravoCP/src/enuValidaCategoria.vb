''' <summary>
''' Which category is validated: PPA or LDO, each as estimate or as value.
''' </summary>
Public Enum enuValidaCategoria
    enuPPAEstimativa = 1
    enuPPAValor = 2
    enuLDOEstimativa = 3
    enuLDOValor = 4
End Enum
