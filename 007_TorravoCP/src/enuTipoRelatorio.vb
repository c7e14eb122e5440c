''' <summary>
''' Annexes V, VI and VII map to 1, 2 and 3 in that order.
''' </summary>
Public Enum enuTipoRelatorio
    trAnexoV = 1
    trAnexoVI = 2
    trAnexoVII = 3
End Enum
