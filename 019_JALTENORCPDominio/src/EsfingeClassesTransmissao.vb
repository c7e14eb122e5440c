' Defines the shapes of JSON replies read with Newtonsoft.Json: a success reply with restrictions,
' an error reply whose error entries carry a payload of caller-chosen type T, a field-validation
' reply and a server-error reply. Property names follow the JSON keys, and clsASColuna tags only
' some properties with a column caption.
Imports Newtonsoft.Json
Public Module EsfingeClassesTransmissao


    Public Class EsfingeRetornoTransmissaoSucesso

        Public Property codigoRegistroInformacao As String
        ''' <summary>
        ''' Null when the reply has no restriction list, since Newtonsoft leaves missing properties
        ''' unset.
        ''' </summary>
        Public Property restricoesCONs As List(Of EsfingeRestricoesCONs)

    End Class

    Public Class EsfingeRestricoesCONs

        <Torravo.[AS].clsASColuna("Código", Tamanho:=8)>
        Public Property codigoRestricao As String
        Public Property descricaoAssunto As String
        <Torravo.[AS].clsASColuna("Descrição")>
        Public Property descricaoRestricao As String
        Public Property complementoMensagem As String
        <Torravo.[AS].clsASColuna("Impeditiva")>
        Public Property indicativoRestricaoImpeditivo As String
        ''' <summary>
        ''' Uses descricaoAssunto and complementoMensagem, not the code or descricaoRestricao.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("Restricao: {0} - {1}", descricaoAssunto, complementoMensagem)
        End Function
    End Class


    ''' <summary>
    ''' T is the type each error's objetoErro is read as, fixed by whoever deserializes the reply.
    ''' </summary>
    Public Class EsfingeRetornoTransmissaoErro(Of T)

        Public Property status As String

        <Torravo.[AS].clsASColuna("Mensagem")>
        Public Property mensagem As String

        Public Property erros As List(Of EsfingeErroTransmissao(Of T))

        Public Property objetoErro As List(Of EsfingeRestricoesCONs)

    End Class


    Public Class EsfingeErroTransmissao(Of T)

        Public Property etapaErro As String
        Public Property identificador As Integer

        <Torravo.[AS].clsASColuna("Mensagem")>
        Public Property mensagem As String

        Public Property acao As String
        Public Property categoria As Integer
        Public Property severidade As Integer
        Public Property objetoErro As T

        ''' <summary>
        ''' Null fields format as empty text; categoria prints as its number.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("Etapa: {0} - Ação: {1} - Categoria: {2} - {3}", etapaErro, acao, categoria, mensagem)
        End Function

    End Class


    Public Class EsfingeRetornoTransmissaoValidacoesCampos

        Public Property timestamp As Long
        Public Property status As Integer
        Public Property statusCode As Integer
        Public Property erro As String

        ''' <summary>
        ''' JsonProperty maps the JSON key error here, because Error is a reserved word in Visual
        ''' Basic and cannot name a property unbracketed.
        ''' </summary>
        <Torravo.[AS].clsASColuna("Mensagem")>
        <JsonProperty(PropertyName:="error")>
        Public Property error_ As String
        Public Property caminho As String
        Public Property mensagem As String
        Public Property mensagenValidacaoCampos As List(Of EsfingeMensagenValidacaoCamposTransmissao)

    End Class

    Public Class EsfingeMensagenValidacaoCamposTransmissao

        <Torravo.[AS].clsASColuna("Nome do Campo", Tamanho:=50)>
        Public Property nomeCampo As String

        Public Property mensagem As String

        Public Overrides Function ToString() As String
            Return String.Format("Campo: {0} - {1}", nomeCampo, mensagem)
        End Function
    End Class


    Public Class EsfingeRetornoTransmissaoErroServidor

        Public Property statusCode As Integer
        ''' <summary>
        ''' Same error key mapping as in the validation reply.
        ''' </summary>
        <Torravo.[AS].clsASColuna("Mensagem")>
        <JsonProperty(PropertyName:="error")>
        Public Property error_ As String

    End Class

End Module
