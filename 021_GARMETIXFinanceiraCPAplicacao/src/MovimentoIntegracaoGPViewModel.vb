Imports GARMETIX.Financeira.CP.Dominio
''' <summary>
''' Entidade de domínio que representa um MIGP
''' </summary>
Public Class MovimentoIntegracaoGPViewModel

    ''' <summary>
    ''' Identificador do registro
    ''' </summary>
    Public Property Id As Int32


    ''' <summary>
    ''' Situação do registro
    ''' </summary>
    Public Property Situacao As Int16

    ''' <summary>
    ''' Indica o Tipo de Movimento
    ''' </summary>
    Public Property TipoMovimento As TipoMovimentoIntegracaoGP

    ''' <summary>
    ''' Conta Contábil Gerada pelo SIAFI
    ''' </summary>
    Public Property CodigoContaContabil As Int32

    ''' <summary>
    ''' Data do movimento
    ''' </summary>
    Public Property DataMovimento As Date

    ''' <summary>
    ''' Identificador Único para Operação de Pagto – Conta única
    ''' </summary>
    Public Property CodigoDespesa As Int32

    ''' <summary>
    ''' Número do Empenho
    ''' </summary>
    Public Property NumeroEmpenho As String

    ''' <summary>
    ''' Identificação do Credor 
    ''' </summary>
    Public Property CodigoCredor As Int32

    ''' <summary>
    ''' Código da Unidade Financeira 
    ''' </summary>
    Public Property CodigoUnidadeFinanceira As Int32

    ''' <summary>
    ''' Código objeto do Empenho 
    ''' </summary>
    Public Property CodigoObjetoDespesa As Int32

    ''' <summary>
    ''' Indica Tipo de Lançamento – Pagto/Débito/Crédito/Retenção
    ''' </summary>
    Public Property TipoLancamento As Int16

    ''' <summary>
    ''' Código da conta de Pagto considerando Operacionalidade do ExercÁcio Anterior - Conta única
    ''' </summary>
    Public Property CodigoContaExercicioAPagar As Int32

    ''' <summary>
    ''' Código do Banco Caixa
    ''' </summary>
    Public Property CodigoBancoCaixa As Int32


    ''' <summary>
    ''' Valor do Movimento
    ''' </summary>
    Public Property ValorMovimento As Decimal

    ''' <summary>
    ''' Código da Fonte de Recurso
    ''' </summary>
    Public Property CodigoFonteRecurso As Int32

    ''' <summary>
    ''' Código Contra Partida Fonte de Recurso
    ''' </summary>
    Public Property CodigoContraPartidaFonteRecurso As Int32

    ''' <summary>
    ''' Identificação do centro de Custo – Convenio/Vinculação
    ''' </summary>
    Public Property CodigoCentroCusto As Int32

    ''' <summary>
    ''' Código da Unidade Gestora
    ''' </summary>
    Public Property CodigoUnidadeGestora As Int16

    ''' <summary>
    ''' Identificação do credor da retenção
    ''' </summary>
    Public Property CodigoCredorRetencao As Int32

    ''' <summary>
    ''' Número do Convênio
    ''' </summary>
    Public Property NumeroConvenio As String

    ''' <summary>
    ''' Número do Contrato
    ''' </summary>
    Public Property NumeroContrato As String

    ''' <summary>
    ''' Tipo de Educação
    ''' </summary>
    Public Property TipoEducacao As Int32

    ''' <summary>
    ''' Aplicação
    ''' </summary>
    Public Property CodigoAplicacao As Int32

    ''' <summary>
    ''' Código TCE
    ''' </summary>
    Public Property CodigoTCE As Int32

    ''' <summary>
    ''' Tipo de Regime Previdenciário
    ''' </summary>
    Public Property TipoRegimePrevidenciario As Int32

    ''' <summary>
    ''' Tipo de contribuição previdenciária
    ''' </summary>
    Public Property TipoContribuicaoPrevidenciaria As Int32

    ''' <summary>
    ''' Valor percentual da contribuição
    ''' </summary>
    Public Property ValorPercentualContribuicao As Decimal

    ''' <summary>
    ''' Valor da base de cálculo
    ''' </summary>
    Public Property ValorBasedeCalculo As Decimal

    ''' <summary>
    ''' Identificador da integração do Domínio 
    ''' </summary>
    Public Property CodigoIntegracaoApropriacao As Int32

    ''' <summary>
    ''' Identificador de Numero Lançamento (Dom) 
    ''' </summary>
    Public Property NumeroLancamento As Int32

    ''' <summary>
    ''' Identificador de Id Vinculado Lançamento(Dom) 
    ''' </summary>
    Public Property Numero_IdVinculado As Int32

    ''' <summary>
    ''' Identificador de Contador Lançamento(Dom) 
    ''' </summary>
    Public Property Contador As Int32

End Class
