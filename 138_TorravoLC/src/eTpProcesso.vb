''' <summary>
''' What funSnapshot_LocalEntrega reads the place of delivery of. A contract's kinds are the
''' TPINSTRUMENTOCONTRATUAL codes that the query is filtered by (a contract, an authorisation of
''' supply); the survey and the bidding come after them.
''' </summary>
Public Enum eTpProcesso
    Contrato = enuTipoInstrumentoContratual.Contrato
    ContratoAF = enuTipoInstrumentoContratual.Autorizacao
    Pesquisa = 5
    Licitacao = 6
End Enum
