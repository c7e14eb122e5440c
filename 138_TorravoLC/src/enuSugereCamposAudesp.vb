''' <summary>
''' Suggestion mode for Audesp fields; Nao is another name for 0.
''' </summary>
Public Enum enuSugereCamposAudesp
    Nao_sugerir = 0
    Sugerir = 1
    Confirmar = 2
    Nao = Nao_sugerir
End Enum
