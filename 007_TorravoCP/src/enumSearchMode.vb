''' <summary>
''' Search mode: default 0 or advanced 1.
''' </summary>
Public Enum enumSearchMode

    smPadrao = 0
    smAvancada = 1

End Enum
