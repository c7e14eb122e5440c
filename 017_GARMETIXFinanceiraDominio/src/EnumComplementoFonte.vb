''' <summary>
''' Values run 0 to 16 with no gaps, and an unset value reads as NaoSeAplica.
''' </summary>
Public Enum EnumComplementoFonte As Integer

    NaoSeAplica = 0

    BeneficiosPrevidenciariosPExecPlanoPrev = 1

    BeneficiosPrevidenciariosPExecPlanoFin = 2

    EmendasParlamentaresIndividuais = 3

    EmendasParlamentaresBancada = 4

    EmendasParlamentaresIndividuais_COVID19 = 5

    EmendasParlamentaresBancada_COVID19 = 6

    COVID19 = 7

    'PO 871255 - código 008 - RO
    BeneficiosPrevidenciáriosPLegPlanoPrevidenciario = 8

    'PO 871250 - código 009 - RO
    'Obs.: A partir de 19/04/2021 o código 09 (Excesso) não será mais utilizado
    EmendaNaoImpositiva = 9

    IdentificacaoDespesasMDE = 10

    IdentificacaoDespesasASPS = 11

    IdentificacaoProfissionaisEducBasicaFUNDEB = 12

    'PO 944915 - códigos 13 a 16
    BeneficiosPrevidenciariosPExecFundoCapPlanoPrev = 13

    ''' <summary>
    ''' Together with 13 above, these continue the benefit codes 1, 2 and 8.
    ''' </summary>
    BeneficiosPrevidenciariosPLegFundoCapPlanoPrev = 14

    BeneficiosPrevidenciariosPExecFundoReparticaoPlanoFinanc = 15

    BeneficiosPrevidenciariosPLegFundoReparticaoPlanoFinanc = 16

End Enum
