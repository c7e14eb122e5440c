''' <summary>
''' Material kinds 0 to 4. Kind 4 combines consumable and patrimonial items, and 0 names none.
''' </summary>
Public Enum enumTipoMaterial
    Nenhum = 0
    MaterialConsumo = 1
    BemPatrimonial = 2
    Servico = 3
    MaterialConsumoEItemPatrimonial = 4
End Enum
