Imports System.Xml

Namespace Global.JALVIVIK.Xbrl.XmlProxy

    ''' <summary>
    ''' Forward-only reader of an XBRL instance document. Inicializar opens the file and positions
    ''' Reader before the first node; the caller walks the nodes through Reader and calls
    ''' Finalizar to release the file. Insignificant whitespace (indentation) is not handed on.
    ''' </summary>
    Public Class LeitorXML

        Private glfReader As XmlReader

        Public ReadOnly Property Reader As XmlReader
            Get
                Return glfReader
            End Get
        End Property

        ''' <summary>Opens parArquivo for reading. A reader already open is closed first.</summary>
        Public Sub Inicializar(ByVal parArquivo As String)
            If String.IsNullOrEmpty(parArquivo) Then
                Throw New ArgumentException("Nome do arquivo XML não informado (LeitorXML).", "parArquivo")
            End If
            Finalizar()
            Dim locSettings As New XmlReaderSettings With {
                .DtdProcessing = DtdProcessing.Prohibit,
                .IgnoreWhitespace = True,
                .XmlResolver = Nothing,
                .CloseInput = True
            }
            glfReader = XmlReader.Create(parArquivo, locSettings)
        End Sub

        ''' <summary>Closes the file. Safe to call when nothing was opened.</summary>
        Public Sub Finalizar()
            If glfReader IsNot Nothing Then
                glfReader.Close()
                glfReader = Nothing
            End If
        End Sub

    End Class

End Namespace
