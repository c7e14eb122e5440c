''' <summary>
''' Groups four process enums. In TP_CLASSIFICACAO the global ranking is 0, and so the default,
''' while lot is 1 and unit price is 2. The other three enums use 1 and 2 and leave zero unnamed.
''' </summary>
Public Module modEnuProcesso
    Enum TP_CLASSIFICACAO
        ID_MENORPRECO_UNITARIO = 2
        ID_MENORPRECO_GLOBAL = 0
        ID_MENORPRECO_PORLOTE = 1
    End Enum
    Public Enum enuNaturezaDespesaModalidade
        BloqueiaDigitacaoDespesa = 1
        Avisa = 2
    End Enum
    Enum enuOrdemFasesPropostaHabilitacao
        Habilitacao_Proposta = 1
        Proposta_Habilitacao = 2
    End Enum

    Public Enum enuTipoDesclassificacao
        HABILITACAO = 1
        PROPOSTA = 2
    End Enum
End Module
