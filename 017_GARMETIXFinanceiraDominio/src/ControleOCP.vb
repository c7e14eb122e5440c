''' <summary>
''' Starts at 1 with no zero member; every value other than NAO_UTILIZA applies the OCP rule.
''' </summary>
Public Enum ControleOCP

    'não utiliza a regra de ocp
    NAO_UTILIZA = 1
    'utiliza a regra de ocp, e bloqueia o pagamento de empenhos que estão em desconformidade
    UTILIZA_BLOQUEIA_PAGAMENTO = 2
    'utiliza a regra de ocp, e obriga que se informe uma justificativa obrigatória para a inclusao da ordem de pagamento
    UTILIZA_PERMITE_JUSTIFICATIVA_OBRIGATORIA = 3
    'utiliza a regra de ocp, e obriga que se informe uma justificativa opcional para a inclusao da ordem de pagamento
    UTILIZA_PERMITE_JUSTIFICATIVA_OPCIONAL = 4

End Enum
