''' <summary>
''' Commitment kind: budget commitment or sub-commitment, extra-budget, payables, or payables
''' sub-commitment.
''' </summary>
Public Enum enuidTipoEmpenho
    enuEmpenhoOrcamentario = 1
    enuSubempenhoOrcamentario = 2
    enuEmpenhoExtra = 3
    enuEmpenhoRestos = 4
    enuidTipoEmpenho_SubempenhoRestos = 5
End Enum
