''' <summary>
''' Revenue-nature group type with a single member, valued 1.
''' </summary>
Public Enum EnuTipoGrupoNaturezaReceita
    enuTGRAplicacaoFinanceira = 1
End Enum
