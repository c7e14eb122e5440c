''' <summary>stProcesso values (enuSituacaoProcesso) as the turn-of-year reports name them.</summary>
Public Enum TipoStatusProcessoId
    AguardandoFinalizar = enuSituacaoProcesso.Aberto
    Cancelado = enuSituacaoProcesso.Revogado
    Anulado = enuSituacaoProcesso.Anulado
End Enum
