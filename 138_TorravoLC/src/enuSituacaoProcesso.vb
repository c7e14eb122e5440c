''' <summary>
''' Process state; Aberto is 0, so an unset value reads as Aberto.
''' </summary>
Public Enum enuSituacaoProcesso
    Aberto = 0
    Homologado = 1
    Revogado = 2
    Anulado = 3
    Deserto = 4
    Fracassado = 5
    Impugnado = 6
    DeliberacaoSuperiorAprovado = 7
    DeliberacaoSuperiorDesaprovado = 8

End Enum
