''' <summary>
''' Mass segregation option: not opting (0), financial plan (1), pension plan (2) or administration
''' fee (3).
''' </summary>
Public Enum enuSegregacaoMassas
    enuSegregacaoMassas_Nao_Optante = 0
    enuSegregacaoMassas_Plano_Financeiro = 1
    enuSegregacaoMassas_Plano_Previdenciario = 2
    enuSegregacaoMassas_Taxa_Administracao = 3
End Enum
