''' <summary>
''' Looks up a key in an INI file next to the executable and returns the lowercased text after "="
''' on the first matching line.
''' </summary>
Public Class FileIni


    ''' <summary>
    ''' The file must sit in the application's startup folder.
    ''' </summary>
    Private Shared Function ObterCaminhoAquivo() As String
        Return Application.StartupPath() & "\GPCETIL.ini"
    End Function

    Public Shared Function Ler(ByVal nomeChave As String) As String
        Dim nomeArquivo = ObterCaminhoAquivo()

        Using SR = New IO.StreamReader(nomeArquivo)
            Dim linha = SR.ReadLine

            While linha IsNot Nothing
                linha = linha.ToLower
                ' Skips blank lines and lines starting with an apostrophe.
                If String.IsNullOrEmpty(linha) = False AndAlso linha(0) <> "'" Then
                    ' Matches if the key appears anywhere in the line, ignoring case.
                    If linha.Contains(nomeChave.ToLower) Then
                        linha = linha.Trim()
                        Dim resultado As String = linha.Split("=")(1).ToLower.Trim
                        Return resultado
                    End If
                End If
                ' If no line matches, the function returns Nothing.
                linha = SR.ReadLine()
            End While
        End Using


    End Function
End Class
