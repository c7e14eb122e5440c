Public Enum DiretorioGeracaoEnum As Integer

    ValidacoesConferencias = 1
    Empenhos = 2
    ArquivoBancosCSV = 3

    ''' <summary>
    ''' Diversos sits at 100, leaving 4 to 99 free for specific folders.
    ''' </summary>
    Diversos = 100

    ' Directories of the bank participants file (PCO) and of the digital processes; they continue
    ' from 4.
    PCO = 4
    PROCESSO_DIGITAL_GD = 5
End Enum
