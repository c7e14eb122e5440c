Imports [AS].Comum

''' <summary>
''' Informações para estorno do subempenho
''' </summary>
Public Class ESfingeInfoEstornoSubEmpenho

#Region "Layout TCE referência"

    ''' <summary>
    ''' Código do Registro Info utilizado para controle
    ''' </summary>
    Public Property CodigoRegistroInfo As String

    ''' <summary>
    ''' dtAnoEmissao has no fallback to the current year: it stays 0 unless assigned, and
    ''' dtEstornoSubEmpenho stays Date.MinValue. nrSubEmpenho is Int32 here, but String in the
    ''' liquidation classes.
    ''' </summary>
    Public Property CodigoControleRetorno As String
#End Region

    ''' <summary>
    ''' Número da Unidade Orçamentária que receberá o serviço.
    ''' </summary>
    <AttributeNomeColunaTabelaHtml("UG", 5, System.Windows.Forms.HorizontalAlignment.Left)>
    Public Property ug As String

    ''' <summary>
    ''' Número do empenho que se deseja estornar
    ''' </summary>
    Public Property nrEmpenho As String

    ''' <summary>
    ''' Número do subempenho que se deseja estornar
    ''' </summary>
    Public Property nrSubEmpenho As Int32

    ''' <summary>
    ''' Data em que se está efetuando o estorno.
    ''' </summary>
    Public Property dtEstornoSubEmpenho As Date

    ''' <summary>
    ''' Descrição sobre o motivo do estorno.
    ''' </summary>
    Public Property dsMotivo As String

    ''' <summary>
    ''' Ano fiscal de emissão do Empenho (No Item será o ano da geração, no estorno deve ser informado)
    ''' </summary>
    Public Property dtAnoEmissao As Int32

    ''' <summary>
    ''' Valor do empenho que se deseja estornar
    ''' </summary>
    Public Property vlEstornoSubEmpenho As Decimal
End Class
