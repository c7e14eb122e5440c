''' <summary>
''' Os grupos de contas de gastos com pessoal que frmAtualizacaoTabelasLRF relaciona às despesas,
''' pelo número que o nome traz: os de ConstantesRGFAnexo01.EnumContaGastosComPessoal (1 indenizações
''' por demissão, 3 despesas judiciais, 4 inativos e pensionistas, 5 despesas de exercícios anteriores).
''' </summary>
Public Enum enuTipoContaGastosComPessoal
    enuContaGastosComPessoal_1 = ConstantesRGFAnexo01.EnumContaGastosComPessoal.IndenizacoesDemissao
    enuContaGastosComPessoal_3 = ConstantesRGFAnexo01.EnumContaGastosComPessoal.DespesasJudiciais
    enuContaGastosComPessoal_4 = ConstantesRGFAnexo01.EnumContaGastosComPessoal.InativosPensionistas
    enuContaGastosComPessoal_5 = ConstantesRGFAnexo01.EnumContaGastosComPessoal.DespesasAnteriores
End Enum
