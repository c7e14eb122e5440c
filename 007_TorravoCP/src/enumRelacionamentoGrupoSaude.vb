''' <summary>
''' Health expense group: tied to tax revenue, or paid with added resources.
''' </summary>
Public Enum enumRelacionamentoGrupoSaude
    DespesasVinculadasAsReceitasDeImpostos15 = 1
    DespesasComRecursosAdicionais100 = 2
End Enum
