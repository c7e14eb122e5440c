Public Enum DiretorioGeracaoEnum As Integer

    ValidacoesConferencias = 1
    Empenhos = 2
    ArquivoBancosCSV = 3

    ''' <summary>
    ''' Diversos sits at 100, leaving 4 to 99 free for specific folders.
    ''' </summary>
    Diversos = 100

End Enum
