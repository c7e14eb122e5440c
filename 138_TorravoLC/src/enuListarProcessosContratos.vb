''' <summary>
''' Which processes or contracts a listing shows, coded 0 to 2.
''' </summary>
Public Enum enuListarProcessosContratos
    EmAndamento = 0
    ComEventoEncerramento = 1
    Todos = 2
End Enum
