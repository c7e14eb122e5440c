''' <summary>
''' Numbers the selectable bank layouts 0 to 7, with -1 meaning none selected.
''' </summary>
Public Enum enuLayoutBanco
    NaoSelecionado = -1
    
    BANESTADO = 0
    BBOBN600 = 1
    CEF = 2
    SICREDI = 3
    BANDEPE = 4
    BANESTES = 5
    BANCOOB = 6
    BANESTESOBM = 7
End Enum
