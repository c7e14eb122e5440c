' Shows a returned file in a web browser control and highlights the idretorno element that holds
' the shared idRetorno value. Loading points the browser at frmVisualizarRetorno.EnderecoFisico.
' When the document is complete, Search runs forward for the literal tag text through the
' browser's late-bound HTML document, using its selection and text ranges.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Public Class OpenXML
    ''' <summary>
    ''' Must be set before the form loads, because both search calls build the tag text from it.
    ''' </summary>
    Public Shared idRetorno As String
    'Here we do a basic search, it is delibratly simple: just search a document for the text...
    Private Sub OpenXML_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            ' A bad path or URI string throws here and is only reported in a message box, and the
            ' wait cursor is still reset afterwards.
            WebBrowser1.Url = New Uri(frmVisualizarRetorno.EnderecoFisico)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Cursor.Current = Cursors.Default


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.WebBrowser1.ReadyState = WebBrowserReadyState.Complete Then
            Search("<idretorno>" & idRetorno & "</idretorno>", True, False, False)
        End If
    End Sub

    Public Function Search(ByVal text As String, ByVal forward As Boolean, ByVal matchWholeWord As Boolean, ByVal matchCase As Boolean) As Boolean
        Dim result As Boolean = False

        If Me.WebBrowser1.Document IsNot Nothing Then
            Dim doc As Object = Me.WebBrowser1.Document.DomDocument
            Dim domBod As Object = doc.body

            If domBod IsNot Nothing Then
                Dim selectedText As Object

                'Create the selected text.
                If doc.selection IsNot Nothing Then
                    ' With an existing selection the search starts from it. The range is shrunk by
                    ' one character so the current hit is not found again.
                    selectedText = doc.selection.createRange()

                    'Dont allow it to find repeatly any current hit.
                    If forward Then
                        selectedText.moveStart("character", 1)
                    Else
                        selectedText.moveEnd("character", -1)
                    End If

                Else
                    selectedText = domBod.createTextRange()
                End If

                'These are flags to search with.
                Dim flags As Integer = 0

                ' The flags add together, so whole word plus match case gives 6.
                If matchWholeWord Then
                    flags += 2
                End If
                If matchCase Then
                    flags += 4
                End If

                'Now find!
                result = selectedText.findText(text, If(forward, 999999, -999999), flags)

                ' findText was given a large character count, negative when searching backward. On
                ' success the range is selected and scrolled into view, aligned to the top when
                ' searching forward.
                If result Then
                    selectedText.[select]()
                    selectedText.scrollIntoView(Not forward)
                End If
            End If
        End If

        Return result
    End Function


    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' The search runs only when the browser reports the whole document as complete.
        If Me.WebBrowser1.ReadyState = WebBrowserReadyState.Complete Then
            Search("<idretorno>" & idRetorno & "</idretorno>", True, False, False)
        End If
    End Sub

End Class
