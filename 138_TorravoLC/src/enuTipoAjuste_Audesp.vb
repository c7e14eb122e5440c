''' <summary>
''' TermoAditivo takes 2, pushing NotaEmpenho to 3, unlike enuTipoAjuste_ProcessoAudesp.
''' </summary>
Public Enum enuTipoAjuste_Audesp
    Contrato = 1
    TermoAditivo = 2
    NotaEmpenho = 3
    ' The commitment note under the names the Audesp screens give it.
    Empenho = NotaEmpenho
    TP_AJUSTE_PEDIDO_EMPENHO = NotaEmpenho
    emAjusteEmpenho = NotaEmpenho
End Enum
