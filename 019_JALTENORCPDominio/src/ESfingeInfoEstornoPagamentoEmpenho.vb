Imports [AS].Comum

''' <summary>
''' Empenho: Estorno do Pagamento
''' </summary>
Public Class ESfingeInfoEstornoPagamentoEmpenho

#Region "Layout TCE referência"
    ''' <summary>
    ''' Código do Registro Info utilizado para controle
    ''' </summary>
    Public Property CodigoRegistroInfo As String
    ''' <summary>
    ''' Nothing in this class checks that vlEstornoPagamento does not exceed the payment value. ug
    ''' and nrEmpenho are strings here, while ESfingeInfoPagamentoEmpenho holds ug as Int32. Unset
    ''' dates read Date.MinValue.
    ''' </summary>
    Public Property CodigoControleRetorno As String
#End Region

    ''' <summary>
    ''' Unidade Gestora à qual esta vinculado o Empenho.
    ''' </summary>
    <AttributeNomeColunaTabelaHtml("UG", 5, System.Windows.Forms.HorizontalAlignment.Left)>
    Public Property ug As String

    ''' <summary>
    '''  Número do Empenho que se deseja Estornar o Pagamento
    ''' </summary>
    Public Property nrEmpenho As String

    ''' <summary>
    ''' Exercício de Emissão do Empenho
    ''' </summary>
    Public Property dtAnoEmissao As Int32

    ''' <summary>
    ''' Data do Pagamento que se deseja estornar
    ''' </summary>
    Public Property dtPagamento As Date

    ''' <summary>
    ''' Número do Item do Empenho
    ''' </summary>
    Public Property nrSubEmpenho As Int32

    ''' <summary>
    ''' Valor do estorno de Pagamento que deve ser menor ou igual ao valor de Pagamento
    ''' </summary>
    Public Property vlEstornoPagamento As Decimal

    ''' <summary>
    '''  Data referente ao estorno Pagamento.
    ''' </summary>
    Public Property dtEstornoPagamento As Date
End Class
