''' <summary>
''' Destination groups: revenue 1 to 4, deductions 5 to 8 and expenses 10 to 12, with no member at
''' 9. For example, ReceitasOrdinarias 2 pairs with DeducoesOrdinarias 6 and DespesasOrdinarias 10.
''' </summary>
Public Enum enuGrupoDestinacao
    ReceitasOrcamentarias = 1
    ReceitasOrdinarias = 2
    ReceitasVinculadasTit = 3
    ReceitasVinculadas = 4
    DeducoesTitulo = 5
    DeducoesOrdinarias = 6
    DeducoesVinculadasTit = 7
    DeducoesVinculadas = 8
    DespesasOrdinarias = 10
    DespesasVinculadasTit = 11
    DespesasVinculadas = 12


End Enum
