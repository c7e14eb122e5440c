Imports [AS].Comum

''' <summary>
''' Dados para a Liquidação.
''' </summary>
Public Class ESfingeInfoLiquidacao


#Region "Layout TCE referência"

    ''' <summary>
    ''' Código do Registro Info utilizado para controle
    ''' </summary>
    Public Property CodigoRegistroInfo As String

    ''' <summary>
    ''' nrSubempenho is a String, unlike the Int32 in the payment classes. Unset fields read 0 for
    ''' dtAnoEmissao and vlLiquidacao, and Date.MinValue for dtLiquidacao.
    ''' </summary>
    Public Property CodigoControleRetorno As String

#End Region

    ''' <summary>
    ''' Unidade Gestora à qual está Liquidando a Despesa.
    ''' </summary>
    <AttributeNomeColunaTabelaHtml("UG", 5, System.Windows.Forms.HorizontalAlignment.Left)>
    Public Property ug As String

    ''' <summary>
    ''' Código do empenho para a liquidação.
    ''' </summary>
    Public Property nrEmpenho As String

    ''' <summary>
    ''' Código de identificação do subempenho.
    ''' </summary>
    Public Property nrSubempenho As String

    ''' <summary>
    ''' Exercício de Emissão do Empenho.
    ''' </summary>
    Public Property dtAnoEmissao As Int32

    ''' <summary>
    ''' Data de Liquidação da Empenho
    ''' </summary>
    Public Property dtLiquidacao As Date

    ''' <summary>
    ''' Valor da Liquidação
    ''' </summary>
    Public Property vlLiquidacao As Decimal


End Class
