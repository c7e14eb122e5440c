''' <summary>
''' UI event that reached a handler: click, key press, key down, other, row change, row delete or
''' got focus, 1 to 7.
''' </summary>
Public Enum enuTipoEvento
    enuTEClick = 1
    enuTEKeyPress = 2
    enuTEKeyDown = 3
    enuTEOutrosEventos = 4
    enuTERowChange = 5
    enuTEExcluirLinha = 6
    enuTEGotFocus = 7
End Enum
