''' <summary>
''' Art17 is 1 and Art16 is 2; NaoSeEnquadra (3) means neither applies.
''' </summary>
Public Enum enuTipoAtendimentoLRF_ProcessoAudesp
    Art17 = 1
    Art16 = 2
    NaoSeEnquadra = 3
End Enum
