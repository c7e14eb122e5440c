''' <summary>
''' Numbers four execution modes from 0, so an unset variable reads as AmbienteIntegrado.
''' </summary>
Public Enum enuTipoExecucao
    AmbienteIntegrado = 0
    FuncaoMDI = 1
    ShowModal = 2
    ShowNormal = 3
End Enum
