Imports Newtonsoft.Json

''' <summary>
''' Json Dto para finalizara o envio.
''' </summary>
Public Class FinalizarEnvioPacoteDto

    ''' <summary>
    ''' Chave de identificação do pacote.
    ''' </summary>
    ''' <value>String</value>
    <JsonProperty("chavePacote")>
    Public Property ChavePacote As String

    ''' <summary>
    ''' Quantidade total de registros no pacote.
    ''' </summary>
    ''' <value>Inteiro</value>
    <JsonProperty("quantidadeRegistros")>
    Public Property QuantidadeRegistros As Integer

End Class
