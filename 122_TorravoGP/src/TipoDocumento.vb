''' <summary>
''' The document kinds the time-of-service reports pass to zzzConsultaIndicadorFuncional as its query
''' number: 49, as clrCertidaoTempoServico, clrCTCEmissao and ClrCertidaoRemocao pass it.
''' </summary>
Public Enum TipoDocumento
    tcCertidaoTempoServico = 49
End Enum
