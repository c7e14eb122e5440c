''' <summary>
''' Application use: 0 unused (the default), 1 application code, 2 resource source detail.
''' </summary>
Public Enum enuidAplicacao
    enuNaoUtiliza = 0
    enuUtilizaCodigoAplicacao = 1
    enuUtilizaDetalhamentoFonteRecursos = 2
End Enum
