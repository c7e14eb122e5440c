Imports Newtonsoft.Json

''' <summary>
''' Totalizadores exclusivos do evento de Folha de Pagamento
''' </summary>
Public Class FolhaPagamentoJSonTotalizadoresDto
    Inherits FinalizarEnvioPacoteDto

    ''' <summary>
    ''' Descontos totals come from entries marked D and proventos totals from entries marked P.
    ''' For example, two P entries of 100.00 and 50.50 give quantidadeRegistrosProventos 2 and
    ''' somatorioProventos 150.50.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Quantidade de registros com a tag Folha(Item) enviados
    ''' </summary>
    <JsonProperty("quantidadeRegistrosEnviados")>
    Public Property QuantidadeRegistrosEnviados As Integer

    ''' <summary>
    ''' Quantidade de lançamentos do tipo D, para validar com grupo contido no Item do Pacote de envio
    ''' </summary>
    <JsonProperty("quantidadeRegistrosDescontos")>
    Public Property QuantidadeRegistrosDescontos As Integer

    ''' <summary>
    ''' Quantidade de lançamentos do tipo P, para validar com grupo contido no Item do Pacote de envio
    ''' </summary>
    <JsonProperty("quantidadeRegistrosProventos")>
    Public Property QuantidadeRegistrosProventos As Integer

    ''' <summary>
    ''' Somatário dos lançamentos do tipo D, para validar com componente da tag informacao_arquivo
    ''' </summary>
    <JsonProperty("somatorioDescontos")>
    Public Property SomatorioDescontos As Decimal

    ''' <summary>
    ''' Somatário dos lançamentos do tipo P, para validar com componente da tag informacao_arquivo
    ''' </summary>
    <JsonProperty("somatorioProventos")>
    Public Property SomatorioProventos As Decimal

End Class
