''' <summary>
''' Company size code; it starts at 1, so no member is 0.
''' </summary>
Public Enum enuPorteEmpresa
    NaoEspecificado = 1
    ME_MicroEmpresa = 2
    EPP_EmpresaPequenoPorte = 3
End Enum
