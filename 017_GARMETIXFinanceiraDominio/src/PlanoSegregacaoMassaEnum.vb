''' <summary>
''' Segregation plans; NaoOptante is 0, the Integer default.
''' </summary>
Public Enum PlanoSegregacaoMassaEnum

    NaoOptante = 0
    PlanoFinanceiro = 1
    PlanoPrevidenciario = 2
    TaxaAdministracao = 3

End Enum
