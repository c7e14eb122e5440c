''' <summary>
''' Reads a fixed-width text file of 316-character records one line at a time and splits each line
''' into string properties. The file is EstornoEmpenho.txt in the folder held by the shared setting
''' clsBO_ParametrosSistema.enderecoArquivoXML. The instance keeps one StreamReader and an open
''' flag, so calls must follow this order: OpenFile, then IsEOF and GetLine in a loop, reading the
''' properties after each GetLine, then CloseFile. IsEOF, GetLine and CloseFile raise an error if
''' the flag is False, and GetLine also raises at end of file or when a line has the wrong length.
''' </summary>
Public Class clsBO_EstornoEmpenho

#Region "Variáveis"
    Dim loccdUnidadeOrcamentaria As String
    Dim locnrEmpenho As String
    Dim locnrEstorno As String
    Dim locdataEstorno As String
    Dim locdsMotivoEstorno As String
    Dim locvalorEstorno As String

    ''' <summary>
    ''' Guard flag checked by CloseFile, IsEOF and GetLine. OpenFile sets it only after the reader
    ''' is built, so a failed open leaves it False.
    ''' </summary>
    Dim locIsFileOpen As Boolean = False
    Dim locStreamReader As IO.StreamReader
#End Region

#Region "Propriedades"
    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\EstornoEmpenho.txt"
        End Get
    End Property

    Public Property IsFileOpen() As Boolean
        Set(value As Boolean)
            locIsFileOpen = value
        End Set
        Get
            IsFileOpen = locIsFileOpen
        End Get
    End Property
    Public Property cdUnidadeOrcamentaria() As String
        Set(value As String)
            loccdUnidadeOrcamentaria = value
        End Set
        Get
            cdUnidadeOrcamentaria = loccdUnidadeOrcamentaria
        End Get
    End Property
    Public Property nrEmpenho() As String
        Set(value As String)
            locnrEmpenho = value
        End Set
        Get
            nrEmpenho = locnrEmpenho
        End Get
    End Property
    Public Property nrEstorno() As String
        Set(value As String)
            locnrEstorno = value
        End Set
        Get
            nrEstorno = locnrEstorno
        End Get
    End Property

    Public Property dataEstorno() As String
        Set(value As String)
            locdataEstorno = value
        End Set
        Get
            dataEstorno = locdataEstorno
        End Get
    End Property
    Public Property dsMotivoEstorno() As String
        Set(value As String)
            locdsMotivoEstorno = value
        End Set
        Get
            dsMotivoEstorno = locdsMotivoEstorno
        End Get
    End Property
    Public Property valorEstorno() As String
        Set(value As String)
            locvalorEstorno = value
        End Set
        Get
            valorEstorno = locvalorEstorno
        End Get
    End Property
#End Region


    Function IsFileExists() As Boolean
        IsFileExists = IO.File.Exists(FileName)
    End Function

    Sub OpenFile()
        If Not IsFileExists() Then
            ' Err.Raise throws, so a missing file stops here and no reader is created.
            Err.Raise(vbObjectError, "[clsBO_EstornoEmpenho.OpenFile]", "O arquivo " & FileName & " não foi localizado!", "")
        End If

        ' The file is decoded as ISO-8859-1, so each byte becomes one character, accented letters
        ' included, before GetLine strips the accents.
        locStreamReader = New IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoEmpenho.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!", "")
        End If
        ' Clearing the flag after Close makes any later IsEOF or GetLine raise until OpenFile is
        ' called again.
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoEmpenho.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!", "")
        End If
        Return locStreamReader.EndOfStream()
    End Function

    Sub GetLine()
        Dim locLine As String

        Dim locRemoveAcentos As New clsHelper_String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoEmpenho.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!", "")
        End If

        If locStreamReader.EndOfStream() Then
            Err.Raise(vbObjectError, "[clsBO_EstornoEmpenho.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!", "")
        End If

        ' The length check below runs on the text returned by RemoveAcentos, not on the raw line.
        locLine = locRemoveAcentos.RemoveAcentos(locStreamReader.ReadLine())

        ' The record layout is 5 + 16 + 16 + 8 + 255 + 16 = 316 characters. A blank, shorter or
        ' longer line raises here, and no property changes for that line.
        If Len(locLine) <> 316 Then
            Err.Raise(vbObjectError, "[clsBO_EstornoEmpenho.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!", "")
        End If

        cdUnidadeOrcamentaria = Mid$(locLine, 1, 5)
        nrEmpenho = Mid$(locLine, 6, 16)
        nrEstorno = Mid$(locLine, 22, 16)
        ' Characters 38-45 hold a date as year, month and day digits. If any of them is a space,
        ' the result is "". Otherwise hyphens are inserted, so "12345678" becomes "1234-56-78".
        dataEstorno = IIf(Mid$(locLine, 38, 8).Contains(" "), "", Mid$(locLine, 38, 4) & "-" & Mid$(locLine, 42, 2) & "-" & Mid$(locLine, 44, 2))
        dsMotivoEstorno = Mid$(locLine, 46, 255)
        ' The amount stays as its 16 raw characters. It is neither parsed nor trimmed.
        valorEstorno = Mid$(locLine, 301, 16)

        ' After non-alphanumeric characters are removed, the text is cut to 255 characters again,
        ' so it never exceeds the width of its source field.
        dsMotivoEstorno = Left(locRemoveAcentos.RemoveNaoAlfanumerico(dsMotivoEstorno), 255)

    End Sub

End Class
