''' <summary>
''' Explicit values 1 to 7; zero matches no database.
''' </summary>
Public Enum EBancos
    eCP = 1
    eTC = 2
    eMovto = 3
    epa = 4
    eOR = 5         ' Ordinario e Restos
    eIA = 6         ' Ideal ara Anexos
    eST = 7         ' Sentencas Transitadas em Julgado
End Enum
