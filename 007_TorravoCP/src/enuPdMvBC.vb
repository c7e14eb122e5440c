''' <summary>
''' Os grupos de assunto do plano de contas que o Anexo 14 (modAnexo14) lê, pelo código que o nome
''' de cada um traz (_0065_ = 65): os de enuCodigoGruposAssuntoPlano.
''' </summary>
Public Enum enuPdMvBCGrupoAssunto
    _0065_Oper_Finan_Ativo_Potencial = enuCodigoGruposAssuntoPlano.enuCGA_RelAtosPotenciaisAtivos
    _0066_Oper_Finan_Passivo_Potencial = enuCodigoGruposAssuntoPlano.enuCGA_RelAtosPotenciaisPassivos
    _0075_Patrimonial_Patrimonial_Resultado = enuCodigoGruposAssuntoPlano.enuCGA_SuperavitDeficitFinanceiro
End Enum

''' <summary>
''' Os tipos de movimento (cdTipoMovimento) que o Anexo 14 soma no saldo anterior, pelo código que o
''' nome de cada um traz.
''' </summary>
Public Enum enuPdMvBCTipoMovimento
    _0460_Credito_FonteOrcamentaria = 460
    _0461_Credito_CancelamentoFonteOrcamentaria = 461
End Enum
