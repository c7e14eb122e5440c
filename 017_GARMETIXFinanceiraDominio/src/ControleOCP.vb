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

    ' Names used by the FM application's chronological order (029): by history the rule is not applied;
    ' the strict control refuses the payment; the flexible ones ask a justification.
    PorHistorico = NAO_UTILIZA
    ControleRestrito = UTILIZA_BLOQUEIA_PAGAMENTO
    ControleFlexivelVinculacao = UTILIZA_PERMITE_JUSTIFICATIVA_OBRIGATORIA
    ControleFlexivel = UTILIZA_PERMITE_JUSTIFICATIVA_OPCIONAL
    Sim = UTILIZA_BLOQUEIA_PAGAMENTO
    ' CP's name for the rule not applied.
    NaoControla = NAO_UTILIZA
    ' The automatic control: a break in the order always blocks the payment (CPGeralss).
    Automatico = UTILIZA_BLOQUEIA_PAGAMENTO

End Enum
