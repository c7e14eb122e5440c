Imports [AS].Comum

''' <summary>
''' Dados para o estorno da liquidação.
''' </summary>
Public Class ESfingeInfoEstornoLiquidacao

#Region "Layout TCE referência"

    ''' <summary>
    ''' Código do Registro Info utilizado para controle
    ''' </summary>
    Public Property CodigoRegistroInfo As String

    ''' <summary>
    ''' nrSubempenho is a String here, unlike the Int32 in the payment and sub-commitment classes.
    ''' dtLiquidacao and dtEstorno are both non-nullable and read Date.MinValue when unset.
    ''' </summary>
    Public Property CodigoControleRetorno As String

#End Region

    ''' <summary>
    ''' Unidade Gestora à qual está Liquidando a Despesa.
    ''' </summary>
    <AttributeNomeColunaTabelaHtml("UG", 5, System.Windows.Forms.HorizontalAlignment.Left)>
    Public Property ug As String

    ''' <summary>
    ''' Código do empenho a ser estornado
    ''' </summary>
    Public Property nrEmpenho As String

    ''' <summary>
    ''' Código do subempenho para estorno.
    ''' </summary>
    Public Property nrSubempenho As String

    ''' <summary>
    ''' Exercício de Emissão do Empenho.
    ''' </summary>
    Public Property dtAnoEmissao As Int32

    ''' <summary>
    ''' Data em que se está efetuando a liquidação.
    ''' </summary>
    Public Property dtLiquidacao As Date

    ''' <summary>
    ''' Data do estorno da liquidação.
    ''' </summary>
    Public Property dtEstorno As Date

    ''' <summary>
    ''' Valor estornado da liquidação.
    ''' </summary>
    Public Property vlEstornoLiquidacao As Decimal

End Class
