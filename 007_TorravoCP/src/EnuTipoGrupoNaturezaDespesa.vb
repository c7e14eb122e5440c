''' <summary>
''' Expense-nature group type with a single member, valued 1.
''' </summary>
Public Enum EnuTipoGrupoNaturezaDespesa
    enuTGDTeste = 1
End Enum
