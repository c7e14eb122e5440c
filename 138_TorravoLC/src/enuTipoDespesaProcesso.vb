''' <summary>
''' The expense set kind IProcessoDespesas.TipoDespesa returns, with implicit values 0 and 1.
''' </summary>
Public Enum enuTipoDespesaProcesso
    tdpProcessoDespesa
    tdpProcessoExtraOrcamentario
End Enum
