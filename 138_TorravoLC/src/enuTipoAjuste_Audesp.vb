''' <summary>
''' TermoAditivo takes 2, pushing NotaEmpenho to 3, unlike enuTipoAjuste_ProcessoAudesp.
''' </summary>
Public Enum enuTipoAjuste_Audesp
    Contrato = 1
    TermoAditivo = 2
    NotaEmpenho = 3
End Enum
