Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' The framework's report preview: a report written to a file (NomeArquivo, text as the
''' framework's reports write it) is shown in a window the user reads, scrolls and closes.
''' </summary>
Public Class clsImpressao

    ''' <summary>The report file to show.</summary>
    Public Property NomeArquivo As String = ""

    ''' <summary>Shows the report file in a preview window (modal); a missing file is reported.</summary>
    Public Sub ApresentaVisualizacaoRelatorio()
        If NomeArquivo = "" OrElse Not File.Exists(NomeArquivo) Then
            supSMsgBox("Arquivo do relatório não encontrado: " & NomeArquivo, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Using f = CriaJanela()
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>The preview window over the file's text.</summary>
    Friend Function CriaJanela() As Form
        Dim f As New Form With {.Text = "Visualização - " & Path.GetFileName(NomeArquivo), .Width = 800, .Height = 600,
                                .StartPosition = FormStartPosition.CenterScreen, .KeyPreview = True}
        Dim texto As New TextBox With {.Name = "txtRelatorio", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                       .WordWrap = False, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9),
                                       .Text = File.ReadAllText(NomeArquivo, System.Text.Encoding.Default)}
        f.Controls.Add(texto)
        AddHandler f.KeyDown, Sub(s, e)
                                  If e.KeyCode = Keys.Escape Then f.Close()
                              End Sub
        Return f
    End Function
End Class
