''' <summary>
''' Holds eight settable string properties with no validation, and its only logic is
''' montaTagsRetorno. That function emits three indented lines, each ending in CRLF: an idRetorno
''' element containing montaIdRetorno, followed by empty mensagemProcessamento and
''' codigoProcessamento elements. The id is inserted as is, without escaping, so it must not contain
''' XML markup characters if the result is to stay well-formed.
''' </summary>
Public Class MensagemTransmissaoService
    Private _locBody As String, _locBodyTransmitir As String, _montaArquivo As String, _montaIdRetorno As String, _endPoint As String, _XmlnsURL As String, _Xmlns As String, _arquivo As String


    Public Property locBody As String
        Get
            Return _locBody
        End Get
        Set(value As String)
            _locBody = value
        End Set
    End Property
    Public Property locBodyTransmitir As String
        Get
            Return _locBodyTransmitir
        End Get
        Set(value As String)
            _locBodyTransmitir = value
        End Set
    End Property
    Public Property montaArquivo As String
        Get
            Return _montaArquivo
        End Get
        Set(value As String)
            _montaArquivo = value
        End Set
    End Property
    Public Property montaIdRetorno As String
        Get
            Return _montaIdRetorno
        End Get
        Set(value As String)
            _montaIdRetorno = value
        End Set
    End Property
    Public Property endPoint As String
        Get
            Return _endPoint
        End Get
        Set(value As String)
            _endPoint = value
        End Set
    End Property

    Public Property XmlnsURL As String
        Get
            Return _XmlnsURL
        End Get
        Set(value As String)
            _XmlnsURL = value
        End Set
    End Property

    Public Property Xmlns As String
        Get
            Return _Xmlns
        End Get
        Set(value As String)
            _Xmlns = value
        End Set
    End Property

    Public Property arquivo As String
        Get
            Return _arquivo
        End Get
        Set(value As String)
            _arquivo = value
        End Set
    End Property


    Public Function montaTagsRetorno() As String
        Return "   <idRetorno>" + _montaIdRetorno + "</idRetorno>" & vbCrLf & _
"   <mensagemProcessamento></mensagemProcessamento>" & vbCrLf & _
"   <codigoProcessamento></codigoProcessamento>" & vbCrLf
    End Function

End Class
