' Sends a budget-change payload to the "/planejamento/alteracaoorcamentaria/enviar" endpoint and
' returns the server's JSON reply as a RetornoARQJson, or Nothing after reporting a failure.
Imports System.Net
Imports Newtonsoft.Json
Imports [AS].Comum

Public Module AlteracoesOrcamentariasServico

    Public Function AlteracoesOrcamentarias(ByVal WebClient As WebClient,
                                        ByVal Parametros As AlteracoesOrcamentariasDTOJson) As RetornoARQJson
        Try
            ' Parametros is serialized as indented JSON, and the raw string that ExecutaPost
            ' returns is parsed directly into RetornoARQJson.
            Return JsonConvert.DeserializeObject(Of RetornoARQJson)(WebClient.ExecutaPost("/planejamento/alteracaoorcamentaria/enviar", JsonConvert.SerializeObject(Parametros, Formatting.Indented), True))
        Catch ex As Exception
            ' Any exception from serializing, posting or parsing ends up here, and its message is
            ' placed on a new line after the fixed text.
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados da Alteração Orçamentária.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            Return Nothing
        End Try
    End Function

End Module
