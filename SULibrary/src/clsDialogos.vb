Imports System.Windows.Forms

''' <summary>The framework's file and folder dialogs: the file chosen, or "" when cancelled.</summary>
Public Class clsDialogos

    ''' <summary>The files offered ("*.pdf, *.txt", or a dialog filter "Texto|*.txt").</summary>
    Public Property Filtro As String = ""
    Public Property Titulo As String = ""
    ''' <summary>The folder the dialogs open in ("" for the usual one).</summary>
    Public Property Pasta As String = ""

    ''' <summary>Asks the user for a file to open (parJanela: the owner's handle, 0 for none).</summary>
    Public Function SelecionaArquivo(ByVal parJanela As Integer) As String
        Using dialogo As New OpenFileDialog With {.Title = Titulo, .CheckFileExists = True, .InitialDirectory = Pasta}
            If Filtro <> "" Then dialogo.Filter = If(Filtro.Contains("|"), Filtro, "Arquivos (" & Filtro & ")|" & String.Join(";", Filtro.Split(","c, ";"c).Select(Function(f) f.Trim())))
            Return If(dialogo.ShowDialog() = DialogResult.OK, dialogo.FileName, "")
        End Using
    End Function

    ''' <summary>Asks the user for a folder.</summary>
    Public Function SelecionaPasta(ByVal parJanela As Integer) As String
        Using dialogo As New FolderBrowserDialog With {.Description = Titulo}
            If Pasta <> "" AndAlso IO.Directory.Exists(Pasta) Then dialogo.SelectedPath = Pasta
            Return If(dialogo.ShowDialog() = DialogResult.OK, dialogo.SelectedPath, "")
        End Using
    End Function
End Class
