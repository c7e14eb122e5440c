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

  ''' <summary>
  ''' The scenarios of a contract (clsContrato.RetornaTipoCenario): 1 an ordinary process, 3 a leilão or an
  ''' alienation (modalities 5 to 7); a price registry gives 2 (PR, MG, SP) or 4 (other states)
  ''' without the largest-discount table, 6 (PR, MG, SP) or 5 (other states) with it.
  ''' </summary>
  Public Enum enuTipoCenario As Short
    enuCen1 = 1
    enuCen2 = 2
    enuCen3 = 3
    enuCen4 = 4
    enuCen5 = 5
    enuCen6 = 6
  End Enum

End Module
