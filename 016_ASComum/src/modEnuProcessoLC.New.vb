Partial Public Module modEnuProcessoLC

  ''' <summary>
  ''' Subject codes of the e-Sfinge (TCE-SC) transmission records (CODIGO_ASSUNTO of
  ''' VW_FENRETEC_REGESFINGE_ULT_OCORRE): 1 the bidding's edital, 6 a contract, as LC's repositories
  ''' read them.
  ''' </summary>
  Public Enum enuFENRETEC_REGESFINGE_Assunto
    licitacao = 1
    contrato = 6
  End Enum

End Module
