''' <summary>
''' Module selector: 1 is processes and 2 is instruments; zero names neither.
''' </summary>
Public Enum enu_Modulo
    enu_Modulo_Processo = 1
    enu_Modulo_Instrumento = 2
End Enum
