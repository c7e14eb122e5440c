''' <summary>
''' Declared in reverse order: zero means not used, and enabled is 2.
''' </summary>
Public Enum StatusIntegracao As Integer
    HABILITADA = 2
    DESABILITADA = 1
    NAO_UTILIZA = 0
    ' An integration in use.
    Integrado = HABILITADA
    ' Names of the PM integration: integrated, or still in its natural (unused) state.
    IntegracaoOK = HABILITADA
    Natural = NAO_UTILIZA
    ' Other names callers give these members
    NaoUtiliza = NAO_UTILIZA
End Enum
