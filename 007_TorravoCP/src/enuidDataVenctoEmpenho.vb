''' <summary>
''' How a commitment's due date is given: day count, description, or date.
''' </summary>
Public Enum enuidDataVenctoEmpenho
    enuVenctoEmpenhoNroDias = 1
    enuVenctoEmpenhoDescricao = 2
    enuVenctoEmpenhoData = 3
End Enum
