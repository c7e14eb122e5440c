''' <summary>
''' Tabela de Origen da Fonte de Destinação
''' </summary>
Public Enum enuOrigemFonteDestinacao
    ''' <summary>
    ''' Values are not contiguous: 0, 1, 3 and 4 have no member.
    ''' </summary>
    enuOrigemFonteDestinacao_Siconfi = 2
    enuOrigemFonteDestinacao_Sigfis = 5
    enuOrigemFonteDestinacao_FonteRecursoPR = 6
End Enum
