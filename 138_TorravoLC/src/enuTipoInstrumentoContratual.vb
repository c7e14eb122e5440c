''' <summary>
''' Only Contrato and CartaContrato share numbers, 1 and 2, with
''' enuTipoInstrumentoContratualLinhaTempo.
''' </summary>
Public Enum enuTipoInstrumentoContratual
    Contrato = 1
    CartaContrato = 2
    Autorizacao = 3
    OrdemServico = 4
End Enum
