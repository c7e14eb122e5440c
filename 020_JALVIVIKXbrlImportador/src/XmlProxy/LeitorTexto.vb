Imports System.IO
Imports System.Text

Namespace Global.JALVIVIK.Xbrl.XmlProxy

    ''' <summary>
    ''' Line reader of a text file (the CSV of the balance matrix). Inicializar opens the file;
    ''' Reader gives its lines; Finalizar releases the file. The encoding comes from the byte
    ''' order mark, UTF-8 when there is none.
    ''' </summary>
    Public Class LeitorTexto

        Private glfReader As StreamReader

        Public ReadOnly Property Reader As TextReader
            Get
                Return glfReader
            End Get
        End Property

        ''' <summary>Opens parArquivo for reading. A file already open is closed first.</summary>
        Public Sub Inicializar(ByVal parArquivo As String)
            If String.IsNullOrEmpty(parArquivo) Then
                Throw New ArgumentException("Nome do arquivo texto não informado (LeitorTexto).", "parArquivo")
            End If
            Finalizar()
            glfReader = New StreamReader(parArquivo, Encoding.UTF8, True)
        End Sub

        ''' <summary>Closes the file. Safe to call when nothing was opened.</summary>
        Public Sub Finalizar()
            If glfReader IsNot Nothing Then
                glfReader.Dispose()
                glfReader = Nothing
            End If
        End Sub

    End Class

End Namespace
