' Gives callers simple entry points to a remote API. Each one joins a base address, "api/" and a
' controller name, then hands a JSON payload to Integrar and returns its decoded response text. A
' shared helper expands one known connection-failure message into a longer explanation of possible
' causes.
Namespace PregaoEletronico
Public Class Envio

    ''' <summary>
    ''' The base url must end with a slash, because only "api/" is appended to it; each call creates
    ''' its own Integrar.
    ''' </summary>
    Public Function RealizarEnvio(ByVal listValue As String, ByVal url As String, ByVal controller As String) As String
        Dim integrar As New Integrar
        Return integrar.Enviar(url & "api/" & controller, listValue)
    End Function

    Public Function RealizarEnvioFornecedor(ByVal listValue As String, ByVal url As String, ByVal controller As String) As String
        Dim integrar As New Integrar
        Return integrar.EnviarFornecedor(url & "api/" & controller, listValue)
    End Function

    Public Function RealizarRetorno(ByVal listValue As String, ByVal url As String, ByVal controller As String) As String
        Dim integrar As New Integrar
        Return integrar.Retorno(url & "api/" & controller, listValue)
    End Function

    Public Shared Function AcrescentarMensagemErroPadrao(msg As String) As String
        ' Only an exact match of this message is expanded; any other text, including Nothing, is
        ' returned unchanged.
        If msg = "Não foi possivel se comunicar com o serviço de terceiro da Paradigma! Contate o terceiro." Then
            Return "Não foi possivel se comunicar com o serviço de terceiro da Paradigma!" & Environment.NewLine & Environment.NewLine &
                "Possíveis causas:" & Environment.NewLine &
                "- Falha de comunicação com a Internet." & Environment.NewLine &
                "- Configuração incorreta do WebServices." & Environment.NewLine &
                "- Protocolo de Segurança desativado no Servidor."
        Else
            Return msg
        End If
    End Function

End Class
End Namespace
