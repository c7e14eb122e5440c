''' <summary>
''' Field number of the year-end closing complement, the only member, valued 2.
''' </summary>
Public Enum enumCamposEncerramentoExercicio

    enuCamposEEComplemento = 2

End Enum
