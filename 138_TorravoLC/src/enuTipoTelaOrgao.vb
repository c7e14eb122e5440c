''' <summary>
''' Screen variant: 0 shows every field and 1 leaves out dtAnoExercicio.
''' </summary>
Public Enum enuTipoTelaOrgao
    TodosCampos = 0
    SemDtAnoExercicio = 1
End Enum
