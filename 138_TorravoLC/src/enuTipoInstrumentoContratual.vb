''' <summary>
''' Only Contrato and CartaContrato share numbers, 1 and 2, with
''' enuTipoInstrumentoContratualLinhaTempo.
''' </summary>
Public Enum enuTipoInstrumentoContratual
    Contrato = 1
    CartaContrato = 2
    Autorizacao = 3
    OrdemServico = 4
    ' The instruments that bind a commitment, as the request-annulment query names them.
    ContratoEmpenho = Contrato
    PropostaAdesao = CartaContrato
End Enum
