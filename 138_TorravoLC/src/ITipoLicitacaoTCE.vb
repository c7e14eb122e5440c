' MontaSql builds a query string for a process type and modality. ValidaTipoPorModalFinal checks a
' licitation type code against a purpose and modality, and reports through the ByRef pMensagem.
Imports [AS].Comum

Public Interface ITipoLicitacaoTCE

    Function MontaSql(pTipoProcesso As modEnuProcessoLC.enuTipoProcesso,
                      pTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As String

    Function ValidaTipoPorModalFinal(ByRef pMensagem As String,
                                     ByVal pCdFinalidadeProcesso As Short,
                                     ByVal pCdTipoLicitacao As Short,
                                     pTipoProcesso As modEnuProcessoLC.enuTipoProcesso,
                                     pTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As Boolean

End Interface
