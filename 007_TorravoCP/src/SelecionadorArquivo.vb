''' <summary>
''' Lets the user pick a file through the supplied VB6CommonDialog and returns its path.
''' localizarArquivo sets the filter, initial folder and title and clears FileName. It then assigns
''' parAction, which opens the dialog, and reads FileName back afterwards. When the path holds a
''' backslash, it is split at the last one into folder and name, and the two are joined again, so
''' the full path is returned. The file's date and size are read, so an unreadable path, like any
''' other exception in the sequence, makes the method return an empty string.
''' </summary>
Public Class SelecionadorArquivo

    Public Function localizarArquivo(parTitulo As String, parExtensao As String, parDescricaoExtensao As String, parInitDir As String, parAction As Short, parSelecionaArquivo As VBLibrary.VB6CommonDialog) As String

        Dim locRetorno As String
        Dim locPosicao As Short
        Dim locCaminhoCompleto As String = ""
        Dim locDiretorio As String = ""
        Dim locNomeArquivo As String = ""
        Dim locExtensao As String
        Dim locDataArquivo As String
        Dim locTamanho As Double

        Try
            parSelecionaArquivo.FileName = ""
            parSelecionaArquivo.Filter = parDescricaoExtensao & "|" & parExtensao
            parSelecionaArquivo.FilterIndex = 1
            parSelecionaArquivo.CancelError = True
            parSelecionaArquivo.DefaultExt = "*.*"
            parSelecionaArquivo.InitDir = parInitDir
            parSelecionaArquivo.FileName = ""
            parSelecionaArquivo.DialogTitle = parTitulo
            parSelecionaArquivo.Action = parAction

            locCaminhoCompleto = parSelecionaArquivo.FileName

            If InStr(locCaminhoCompleto, "\") = 0 Then
                locNomeArquivo = Mid(locCaminhoCompleto, InStr(locCaminhoCompleto, ".") + 1)
            Else
                locNomeArquivo = ""
                For locPosicao = VBLibrary.VB6Methods.Len6(locCaminhoCompleto) To 0 Step -1
                    If Mid(locCaminhoCompleto, locPosicao, 1) = "\" Then
                        Exit For
                    End If
                Next
                locNomeArquivo = Mid(locCaminhoCompleto, locPosicao + 1)
                locDiretorio = Mid(locCaminhoCompleto, 1, locPosicao)
            End If

            If InStr(locNomeArquivo, ".") > 0 Then
                For locPosicao = VBLibrary.VB6Methods.Len6(locNomeArquivo) To 0 Step -1
                    If Mid(locNomeArquivo, locPosicao, 1) = "." Then
                        Exit For
                    End If
                Next
                locExtensao = Mid(locNomeArquivo, locPosicao + 1)
            End If

            locDataArquivo = CStr(VBLibrary.VB6Methods.FileDateTime6(locCaminhoCompleto))
            locTamanho = FileLen(locCaminhoCompleto)

            locRetorno = locDiretorio & locNomeArquivo
        Catch ex As Exception
            locRetorno = ""
        End Try

        Return locRetorno

    End Function

End Class
