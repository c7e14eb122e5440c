Public Enum enumCdRelatoriosLei4320
    Todos = 0
    Anexo13 = 175
    Anexo14 = 179
End Enum
