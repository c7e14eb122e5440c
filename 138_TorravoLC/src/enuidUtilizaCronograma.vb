''' <summary>
''' Schedule use runs from 1 (none) to 5, adding org, unit and department levels.
''' </summary>
Public Enum enuidUtilizaCronograma
    enuNaoUsaCronograma = 1
    enuUsaCronograma = 2
    enuUsaCronogramaOrgao = 3
    enuUsaCronogramaOrgaoUnidade = 4
    enuUsaCronogramaOrgaoUnidadeDepartamento = 5
End Enum
