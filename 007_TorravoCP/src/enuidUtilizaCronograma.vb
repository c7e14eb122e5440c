''' <summary>
''' Schedule use: off, on, or broken down by body, unit and department.
''' </summary>
Public Enum enuidUtilizaCronograma
    enuNaoUsaCronograma = 1
    enuUsaCronograma = 2
    enuUsaCronogramaOrgao = 3
    enuUsaCronogramaOrgaoUnidade = 4
    enuUsaCronogramaOrgaoUnidadeDepartamento = 5
End Enum
