''' <summary>
''' Lists the kinds of financial product, each with a Portuguese display label in its Description
''' attribute; values start at 1 for Caixa and rise by one, so OutrasAplicacoesFinanceiras is 7.
''' </summary>
Public Enum TipoProdutoFinanceiro

    <ComponentModel.Description("Caixa (dinheiro em espécie)")> Caixa = 1

    <ComponentModel.Description("Conta Movimento")> ContaMovimento

    <ComponentModel.Description("Títulos Públicos")> TituloPublico

    <ComponentModel.Description("Poupança")> Poupanca

    <ComponentModel.Description("Fundos de Investimento")> FundoInvestimento

    <ComponentModel.Description("Certificado de Deposito Bancário (CDB)")> CertificadoDepositoBancario

    <ComponentModel.Description("Outras Aplicações Financeiras")> OutrasAplicacoesFinanceiras

End Enum
