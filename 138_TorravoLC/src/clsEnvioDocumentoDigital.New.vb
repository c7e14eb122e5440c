Partial Public Class clsEnvioDocumentoDigital

    Partial Class clsAssinantes

        ''' <summary>The signer's full name, the payload's "nome".</summary>
        Property NomeCompleto As String
            Get
                Return nome
            End Get
            Set(value As String)
                nome = value
            End Set
        End Property

        ''' <summary>The signer's place in the signing order (the contract signer's inSequencia).</summary>
        Property SequenciaAssinatura As Integer

        ''' <summary>
        ''' A signer can be sent when it has a name and an e-mail address the service can reach it
        ''' by (the service matches its signers back by e-mail).
        ''' </summary>
        Function EhValido() As Boolean
            Return Not String.IsNullOrWhiteSpace(nome) AndAlso
                   Not String.IsNullOrWhiteSpace(email) AndAlso
                   Text.RegularExpressions.Regex.IsMatch(email.Trim(), "^[^@\s]+@[^@\s]+\.[^@\s]+$")
        End Function

    End Class

End Class
