''' <summary>
''' Subject group codes for accounts. They cover bank movement and investment accounts, SICOM and
''' TCEMG account kinds, cash, and the patrimonial, budget and control classes. They also cover
''' transfer and payment schedules, restos a pagar and the qualitative variation groups. All values
''' are explicit, and 27 and 29 have no member, so the codes run 1 to 26, then 28, then 30 to 54,
''' and a stored 27 matches no name. The last eight codes come in two halves, 47 to 50 for Receita
''' and 51 to 54 for Despesa. Each half follows the order IncorporacaoAtivo, DesincorporacaoPassivo,
''' IncorporacaoPassivo, DesincorporacaoAtivo.
''' </summary>
Public Enum enuCodigoGruposAssuntoPlano
    enuCGA_BancosContaMovimento = 1
    enuCGA_BancosContaAplicacaoFinanceira = 2
    enuCGA_ContaDepositoPR = 3
    enuCGA_TransferenciasFinanceirasConcedidas = 4
    enuCGA_TransferenciasFinanceirasRecebidas = 5
    enuCGA_FonteDeRecursos = 6
    enuCGA_ElencoPadraoTCERJ = 7
    enuCGA_TipoContaSICOM = 8
    enuCGA_TipoContaSICOMDepositoDiversasOrigens = 9
    enuCGA_TipoContaSICOMTransfFinanceirasRecebidas = 10
    enuCGA_TipoContaSICOMTransfFinanceirasConcedidas = 11
    enuCGA_TipoContaSICOMRealizavel = 12
    enuCGA_Caixa = 13
    enuCGA_Realizavel = 14
    enuCGA_ContaFundoTCEMG = 15
    enuCGA_ControleRetencoes = 16
    enuCGA_BancosControlesEspecificos = 17
    enuCGA_ClassePatrimonial = 18
    enuCGA_ClasseOrcamentaria = 19
    enuCGA_ClasseControle = 20
    enuCGA_TransferenciasFinanceirasConcedidasCronog = 21
    enuCGA_TransferenciasFinanceirasRecebidasCronog = 22
    enuCGA_AtivoFinanceiro = 23
    enuCGA_DocumentoExtra = 24
    enuCGA_CronogramaDesembolsodisponivel = 25
    enuCGA_CronogramaDesembolsoIndisponivel = 26
    enuCGA_CronogramaDesembolsoFixacaoInicial = 28
    enuCGA_CronogramaDesembolsoAlteracaoAdicional = 30
    enuCGA_CronogramaDesembolsoReducaoOrcamentaria = 31
    enuCGA_CronogramaDesembolsoEmpenhado = 32
    enuCGA_CronogramaDesembolsoReservado = 33
    enuCGA_RepassesPrevidenciarios = 34
    enuCGA_ProgramacaoFinanceiraPrevisaoInicialReceita = 35
    enuCGA_ProgramacaoFinanceiraPrevisaoAdicionalReceita = 36
    enuCGA_ProgramacaoFinanceiraPrevisaoDeducaoReceita = 37
    enuCGA_ProgramacaoFinanceiraAnulacaoPrevisaoReceita = 38
    enuCGA_RestosAPagar = 39
    enuCGA_CancelamentoPassivoFinanceiro = 40
    enuCGA_DividaFundada = 41
    enuCGA_DevolucaoTransferenciasFinanceirasConcedidas = 42
    enuCGA_DevolucaoTransferenciasFinanceirasRecebidas = 43
    enuCGA_RPProcessadosAPagarVencimentos = 44
    enuCGA_RPNaoProcessadosLiquidadosAPagarVencimentos = 45
    enuCGA_ContaAutenticacao = 46
    enuCGA_VariacoesQualitativasIncorporacaoAtivoReceita = 47
    enuCGA_VariacoesQualitativasDesincorporacaoPassivoReceita = 48
    enuCGA_VariacoesQualitativasIncorporacaoPassivoReceita = 49
    enuCGA_VariacoesQualitativasDesincorporacaoAtivoReceita = 50
    enuCGA_VariacoesQualitativasIncorporacaoAtivoDespesa = 51
    enuCGA_VariacoesQualitativasDesincorporacaoPassivoDespesa = 52
    enuCGA_VariacoesQualitativasIncorporacaoPassivoDespesa = 53
    enuCGA_VariacoesQualitativasDesincorporacaoAtivoDespesa = 54
End Enum
