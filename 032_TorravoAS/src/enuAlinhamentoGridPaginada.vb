' Column alignment values: Nenhum 0, Esquerda 1, Direita 2, Centro 3.
Imports VBLibrary

<VB6ObjectAttribute("asGridPaginadaP.enuAlinhamentoGridPaginada")> _
Public Enum enuAlinhamentoGridPaginada
    Nenhum
    Esquerda
    Direita
    Centro
End Enum
