Imports [AS].Comum

''' <summary>
''' Informações do subempenho.
''' </summary>
Public Class ESfingeInfoSubEmpenho

#Region "Layout TCE referência"
    ''' <summary>
    ''' Código do Registro Info utilizado para controle
    ''' </summary>
    Public Property CodigoRegistroInfo As String
    ''' <summary>
    ''' These are plain properties with no checks. Unset fields read 0 for dtAnoEmissao,
    ''' nrSubEmpenho and vlSubEmpenho, and Date.MinValue for dtEmissaoSubEmpenho, all of which look
    ''' like real values.
    ''' </summary>
    Public Property CodigoControleRetorno As String
#End Region

    ''' <summary>
    ''' Número da Unidade Orçamentária que receberá o serviço.
    ''' </summary>
    <AttributeNomeColunaTabelaHtml("UG", 5, System.Windows.Forms.HorizontalAlignment.Left)>
    Public Property ug As String

    ''' <summary>
    ''' Número do Empenho que se deseja realizar a operação
    ''' </summary>
    Public Property nrEmpenho As String

    ''' <summary>
    ''' Ano fiscal de emissão do Empenho
    ''' </summary>
    Public Property dtAnoEmissao As Int32

    ''' <summary>
    ''' Número sequencial do subempenho.
    ''' </summary>
    Public Property nrSubEmpenho As Int32

    ''' <summary>
    ''' Valor do Item para o empenho
    ''' </summary>
    Public Property vlSubEmpenho As Decimal

    ''' <summary>
    ''' Texto que identifica um complemento da descrição do empenho.
    ''' </summary>
    Public Property dsHistorico As String

    ''' <summary>
    ''' Data de emissão de um Subempenho.
    ''' </summary>
    Public Property dtEmissaoSubEmpenho As Date

End Class
