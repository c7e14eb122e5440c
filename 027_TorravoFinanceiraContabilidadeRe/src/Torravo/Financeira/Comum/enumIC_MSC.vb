Namespace Global.Torravo.Financeira.Comum
    ''' <summary>
    ''' The complementary information items (informações complementares) of the MSC, matriz de
    ''' saldos contábeis, numbered in the order of the list the MSC repository serves. The sigla of
    ''' each item is given by CodigoInformacaoComplementar.Sigla and follows the digit description
    ''' of that list (an IC* name is older than that description). The names after the first eleven
    ''' are those the XBRL importer and generator use; each stands for the same item.
    ''' </summary>
    Public Enum enumIC_MSC
        ''' <summary>PO: poder e órgão.</summary>
        ICPoderExecutivo = 1
        ''' <summary>FP: atributo do superávit financeiro (1 financeiro, 2 permanente).</summary>
        ICAtributosDoSaldoPotencialmentePermanente = 2
        ''' <summary>DC: dívida consolidada.</summary>
        ICDividaConsolidada = 3
        ''' <summary>FR: exercício (1 digit) and fonte ou destinação de recursos.</summary>
        ICExercicioDoSaldoFinanceiro = 4
        ''' <summary>NR: natureza da receita.</summary>
        ICCelulaDaDespesa = 5
        ''' <summary>ND: natureza da despesa.</summary>
        ICCelulaDaReceita = 6
        ''' <summary>FS: função and subfunção.</summary>
        ICFonteDeRecurso = 7
        ''' <summary>AI: ano da inscrição dos restos a pagar.</summary>
        ICAnoDaInscricao = 8
        ''' <summary>ES: despesas com MDE e ASPS.</summary>
        ICPrevalenciadeMDEeASPS = 9
        ''' <summary>CF: complemento da fonte de recursos, up to 2021.</summary>
        ICEntidadesDoArtigo23LDO = 10
        ''' <summary>CO: código de acompanhamento da execução orçamentária, from 2022 on.</summary>
        ICRestosAPagarPrevisaoIngressoRPPS = 11

        PoderOrgao = ICPoderExecutivo
        AtributoSuperavitFP = ICAtributosDoSaldoPotencialmentePermanente
        AtributoFP = ICAtributosDoSaldoPotencialmentePermanente
        DividaConsolidada = ICDividaConsolidada
        FonteDestinacao = ICExercicioDoSaldoFinanceiro
        CodigoFonteDestinacao = ICExercicioDoSaldoFinanceiro
        NaturezaReceita = ICCelulaDaDespesa
        NaturezaDespesa = ICCelulaDaReceita
        ClassificacaoFuncional = ICFonteDeRecurso
        FuncaoSubfuncao = ICFonteDeRecurso
        AnoInscricaoRestosAPagar = ICAnoDaInscricao
        InscricaoRestos = ICAnoDaInscricao
        DespesasMDEeASPS = ICPrevalenciadeMDEeASPS
        MDE_ASPS = ICPrevalenciadeMDEeASPS
        ComplementoFonte = ICEntidadesDoArtigo23LDO
        ComplementoDoComplemento = ICEntidadesDoArtigo23LDO
        CodigoFonteSuperior = ICEntidadesDoArtigo23LDO
        CodigoExecucao = ICRestosAPagarPrevisaoIngressoRPPS
        ComplementoDoComplemento2 = ICRestosAPagarPrevisaoIngressoRPPS
        CodigoFonteInferior = ICRestosAPagarPrevisaoIngressoRPPS
    End Enum
End Namespace
