' Menu placement options: MelhorPosicao 0, Acima 1, Abaixo 2, by implicit numbering.
Imports VBLibrary

<VB6ObjectAttribute("asGridPaginadaP.enuPosicaoPadraoMenuGridPaginada")> _
Public Enum enuPosicaoPadraoMenuGridPaginada
    MelhorPosicao
    Acima
    Abaixo
End Enum
