Imports [AS].Comum

''' <summary>
''' Dados para o Pagamento.
''' </summary>
Public Class ESfingeInfoPagamentoEmpenho

#Region "Layout TCE referência"
    ''' <summary>
    ''' Código do Registro Info utilizado para controle
    ''' </summary>
    Public Property CodigoRegistroInfo As String
    ''' <summary>
    ''' ug is Int32 here but String in the other classes, so an unset unit reads 0 and leading zeros
    ''' are lost: "00123" becomes 123. nrSubEmpenho cannot be Nothing, so an absent subempenho reads
    ''' 0. Unset dates read Date.MinValue.
    ''' </summary>
    Public Property CodigoControleRetorno As String
#End Region

    ''' <summary>
    ''' Unidade Gestora à qual está vinculado o Empenho Subempenho.
    ''' </summary>
    <AttributeNomeColunaTabelaHtml("UG", 5, System.Windows.Forms.HorizontalAlignment.Left)>
    Public Property ug As Int32

    ''' <summary>
    ''' Informar o Número do Empenho vinculado, caso exista.
    ''' </summary>
    Public Property nrEmpenho As String

    ''' <summary>
    ''' Exercício de Emissão do Empenho
    ''' </summary>
    Public Property dtAnoEmissao As Int32


    ''' <summary>
    ''' Data em que se está efetuando o Pagamento da Despesa.
    ''' </summary>
    Public Property dtPagamento As Date

    ''' <summary>
    ''' Informar o Número do Subempenho, caso exista, em que se está efetuando o Pagamento.
    ''' </summary>
    Public Property nrSubEmpenho As Int32


    ''' <summary>
    ''' Valor do Pagamento
    ''' </summary>
    Public Property vlPagamento As Decimal

    ''' <summary>
    ''' Data de Exigibilidade para a Quitação da Despesa
    ''' </summary>
    Public Property dtExigibilidade As Date


    ''' <summary>
    ''' Data de publicação da justificativa
    ''' </summary>
    Public Property dtPublicacaoJustificativa As Date

    ''' <summary>
    ''' Data final da prestação de contas
    ''' </summary>
    Public Property dtPrazoFinalPrestacaoContas As Date

End Class
