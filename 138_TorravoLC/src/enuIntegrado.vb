''' <summary>glbinIntegradoCP: 0 when LC is not integrated with CP, -1 (VB's True) when it is.</summary>
Public Enum enuIntegrado
    NaoIntegrado = 0
    Integrado = -1
End Enum
