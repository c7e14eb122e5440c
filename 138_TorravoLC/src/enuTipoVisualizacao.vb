''' <summary>
''' Not flags: enuVisItens Or enuVisItemXDespesa gives 3, which is enuVisDespesa, not 4.
''' </summary>
Public Enum enuTipoVisualizacao
    'Lote - Item - Descrição
    '      - ItemXDespesas
    '      - Despesas
    'Lote - Item - Despesas
    enuVisItens = 1
    enuVisItemXDespesa = 2
    enuVisDespesa = 3

    'Lote+Item+Descrição de Item
    enuVisItens_ItemXDespesa = 4
    enuVisItens_Despesa = 5
    enuVisItemXDespesa_Despesa = 6
    enuVisTodas = 7
End Enum
