''' <summary>
''' Economic index codes 1 to 8 for Audesp process data, with Outro at 8; zero is unnamed.
''' </summary>
Public Enum enuTipoIndiceEconomico_ProcessoAudesp
    CapitalSocialMinimo = 1
    EndividamentoCurtoPrazo = 2
    EndividamentoTotal = 3
    LiquidezCorrente = 4
    LiquidezGeral = 5
    LiquidezImediata = 6
    LiquidezSeca = 7
    Outro = 8
End Enum
