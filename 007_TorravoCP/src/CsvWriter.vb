' Writes a semicolon-separated text file one line at a time. Inicializar builds the full path and
' creates or empties the file. Every later write reopens that same path in append mode, writes one
' line and closes it again, so Inicializar has to run first. Container records are turned into
' lines field by field before being appended.
Imports SULibrary

' funções de apoio para geração de arquivo CSV
Friend Class CsvWriter

    ''' <summary>
    ''' Full path set by Inicializar and read by every append; it stays empty until Inicializar
    ''' runs.
    ''' </summary>
    Private glfCaminhoArquivoComNome As String = ""

    Public Function Inicializar(ByVal parCaminhoArquivo As String, ByVal parNomeArquivo As String, ByRef parMensagemErro As String) As Boolean

        Dim lcFileNum As Short

        Try
            lcFileNum = FreeFile()
            ' Output mode creates the file or truncates an existing one, so closing it at once
            ' leaves an empty file for later appends; e.g. "C:\saida" and "siope" give
            ' "C:\saida\siope.csv".
            glfCaminhoArquivoComNome = parCaminhoArquivo & "\" & parNomeArquivo & ".csv"
            FileOpen(lcFileNum, glfCaminhoArquivoComNome, OpenMode.Output)
            FileClose(lcFileNum)

            Inicializar = True
        Catch ex As Exception
            ' On failure the function keeps its default False result and reports the path it
            ' tried.
            parMensagemErro = "Não foi possível abrir o arquivo " & glfCaminhoArquivoComNome
        End Try
    End Function

    Public Sub AdicionarLinhasDoContainerNoArquivo(ByVal parContainer As clsContainer)

        Dim llCamposConcatenados As String

        ' Rewinds first, so every record is written wherever the caller left the cursor, and the
        ' container ends at EOF.
        parContainer.MoveFirst()
        Do While (Not parContainer.EOF)
            llCamposConcatenados = funRetornaCamposComPontoEVirgula(parContainer)

            Call IncrementaArquivo(llCamposConcatenados)
            parContainer.MoveNext()
        Loop

    End Sub

    Public Sub AdicionarLinhaNoArquivo(ByVal parConteudo As String)
        
        Call IncrementaArquivo(parConteudo)

    End Sub

    Private Function funRetornaCamposComPontoEVirgula(ByVal parContainer As clsContainer) As String

        Dim lcCampoIndice As Short
        Dim llCampos As String = ""

        For lcCampoIndice = 1 To parContainer.FieldCount
            ' While nothing has accumulated yet, values go in with no separator and always through
            ' AsString, even for a currency field.
            If (llCampos = "") Then
                llCampos = parContainer.Field(lcCampoIndice).AsString
            Else
                If (parContainer.Field(lcCampoIndice).DataType = enuContainerDataType.enuCurrency) Then
                    ' Currency fields get exactly two decimals, e.g. 1234.5 becomes 1234.50, using
                    ' the current culture's decimal separator.
                    llCampos = llCampos & ";" & CDec(parContainer.Field(lcCampoIndice).Value).ToString("0.00")
                Else
                    llCampos = llCampos & ";" & parContainer.Field(lcCampoIndice).AsString
                End If
            End If
        Next

        funRetornaCamposComPontoEVirgula = llCampos
    End Function

    Private Sub IncrementaArquivo(ByVal parConteudo As String)

        Dim lcArquivo As String = glfCaminhoArquivoComNome
        Dim lcFileNum As Short

        lcFileNum = FreeFile()
        ' The file is opened and closed for each line, so each line is flushed by the close;
        ' PrintLine adds the line terminator.
        FileOpen(lcFileNum, lcArquivo, OpenMode.Append)
        PrintLine(lcFileNum, parConteudo)
        FileClose(lcFileNum)

    End Sub

End Class
