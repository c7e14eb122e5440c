' Six grid styles, numbered implicitly from Estilo1 = 0 to Estilo6 = 5.
Imports VBLibrary

<VB6ObjectAttribute("asGridPaginadaP.enuEstiloGridPaginada")> _
Public Enum enuEstiloGridPaginada
    Estilo1
    Estilo2
    Estilo3
    Estilo4
    Estilo5
    Estilo6
End Enum
