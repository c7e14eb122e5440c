''' <summary>
''' Adjustment kind; NotaEmpenho is 2 here but 3 in enuTipoAjuste_Audesp.
''' </summary>
Public Enum enuTipoAjuste_ProcessoAudesp
    Contrato = 1
    NotaEmpenho = 2
End Enum
