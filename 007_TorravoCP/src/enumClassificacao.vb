''' <summary>
''' Whether something is own (1) or third-party (2).
''' </summary>
Public Enum enumClassificacao

    enuPropria = 1
    enuTerceiro = 2

End Enum
