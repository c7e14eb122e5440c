Imports System.Net.Mail
Imports AutoMapper
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Every list starts empty, so a month with no records of a kind yields an empty list, not
''' Nothing. ANO_MES is free text, and no format is checked here.
''' </summary>
Public Class RegistroContabilMunicipalWebServiceViewModel
    Public Property ANO_MES As String

    Public Property APLICACOES_FINANCEIRAS As New List(Of AplicacaoFinanceiraPlanoUnicoViewModel)
    Public Property CONCILIACOES_BANCARIAS As New List(Of ConciliacaoBancariaViewModel)
    Public Property CONTAS_BANCARIAS As New List(Of ContaBancariaViewModel)
    Public Property DIVIDAS As New List(Of DividaViewModel)
    'Empenhos, Liquidações e Pagamentos
    Public Property LANCAMENTOS_CONTABEIS As New List(Of LancamentoContabilPlanoUnicoViewModel)
    Public Property SALDOS_BANCARIOS As New List(Of SaldoBancarioViewModel)
End Class
Public Class AplicacaoFinanceiraPlanoUnicoViewModel
    Public Property CODIGO_CONTA_CONTABIL As String
    'Código da conta Contábil, conta 10000 - Caixa Equivalente de Caixa, relativa à aplicação financeira.
    Public Property CONTA_CORRENTE_CONTABIL As String
    '        Contas Correntes Contábil indica CPF/CNPJ/Tipo de Recurso (R/F/V) /No Processo /
    Public Property VALOR_APLICADO As Decimal
    '        Valor da movimentação contábil da Aplicação financeira.
    Public Property VALOR_RESGATADO As Decimal
    '  Valor da movimentação contábil do Resgate da aplicação financeiro.
    Public Property VALOR_RENDIMENTO As Decimal
    '  Valor da movimentação contábil do Rendimento da aplicação financeiro.
End Class


Public Class ConciliacaoBancariaViewModel
    ''' <summary>
    ''' Int16 caps these codes at 32767. With VB's default overflow checking, assigning a larger
    ''' Integer throws OverflowException. Numeric codes also drop leading zeros ("0041" becomes
    ''' 41), unlike the String account code.
    ''' </summary>
    Property CODIGO_BANCO As Int16 '4
    Property CODIGO_AGENCIA_BANCARIA As Int16 '4
    Property CODIGO_CONTA_BANCARIA As String '20
    Property NUMERO_SEQUENCIAL_OPERACAO_CONCILIACAO As Int16 '4
    Property TIPO_OPERACAO As Int32
    Property DATA_OPERACAO As Date
    ''' <summary>
    ''' An unset date stays at Date.MinValue, because Date cannot be Nothing.
    ''' </summary>
    Property DATA_REGULARIZACAO As Date
    Property VALOR_OPERACAO As Decimal
    Property TIPO_DOCUMENTO_CONCILIACAO As Int32
    Property NUMERO_DOCUMENTO As String
    Property DESCRICAO_OPERACAO As String
End Class
