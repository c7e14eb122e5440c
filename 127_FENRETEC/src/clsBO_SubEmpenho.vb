''' <summary>
''' Reads the fixed-width records of SubEmpenho.txt in the configured folder, one line per GetLine
''' call, into this object's properties. Calls must come in order: OpenFile, then IsEOF before each
''' GetLine with the properties read after it, then CloseFile. The shared reader field and the
''' IsFileOpen flag carry state between these calls. From accounting year 2016 a line is 2109
''' characters with a 2048-character history; earlier years use 316 characters with a 255-character
''' history. Every failure raises an error instead of returning a value.
''' </summary>
Public Class clsBO_SubEmpenho

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _nrSubEmpenho As String
    Private _valorSubEmpenho As String
    Private _dsHistorico As String
    Private _dataEmissao As String
    ''' <summary>
    ''' Only OpenFile and CloseFile set this flag, and every read method checks it before using the
    ''' reader.
    ''' </summary>
    Private _IsFileOpen As Boolean = False

    Public ReadOnly Property FileName() As String
        Get
            ' The path is rebuilt on every access, so OpenFile and the error messages use whatever
            ' folder is configured at that moment.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "SubEmpenho.txt"
        End Get
    End Property

    Public Property IsFileOpen() As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    Public Property cdUnidadeOrcamentaria() As String
        Get
            Return _cdUnidadeOrcamentaria
        End Get
        Set(ByVal value As String)
            _cdUnidadeOrcamentaria = value
        End Set
    End Property

    Public Property nrEmpenho() As String
        Get
            Return _nrEmpenho
        End Get
        Set(ByVal value As String)
            _nrEmpenho = value
        End Set
    End Property

    Public Property nrSubEmpenho() As String
        Get
            Return _nrSubEmpenho
        End Get
        Set(ByVal value As String)
            _nrSubEmpenho = value
        End Set
    End Property

    Public Property valorSubEmpenho() As String
        Get
            Return _valorSubEmpenho
        End Get
        Set(ByVal value As String)
            _valorSubEmpenho = value
        End Set
    End Property

    Public Property dsHistorico() As String
        Get
            Return _dsHistorico
        End Get
        Set(ByVal value As String)
            _dsHistorico = value
        End Set
    End Property

    Public Property dataEmissao() As String
        Get
            Return _dataEmissao
        End Get
        Set(ByVal value As String)
            _dataEmissao = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' IsEOF, GetLine and CloseFile all read this reader, and it stays Nothing until OpenFile runs.
    ''' </summary>
    Dim locStreamReader As System.IO.StreamReader
    'Abre arquivo em modo read-only
    Public Sub OpenFile()

        ' Err.Raise throws, so when the file is missing neither the reader nor the flag is set.
        If Not IsFileExists() Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_SubEmpenho.OpenFile]", Description:="O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 decodes one byte into one character, so the character length of a line
        ' matches its byte width in the fixed layout.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_SubEmpenho.CloseFile]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' The flag is cleared after closing, so a second CloseFile raises instead of closing
        ' again.
        locStreamReader.Close()
        IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_SubEmpenho.IsEOF]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Callers should test this before each GetLine, because GetLine raises at end of file
        ' instead of returning.
        Return locStreamReader.EndOfStream()

    End Function

    Public Sub GetLine()

        Dim linha As String
        Dim hStr As New clsHelper_String

        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_SubEmpenho.CloseFile]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_SubEmpenho.GetLine]", Description:="Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Accents are stripped before the length check, so the widths below apply to the cleaned
        ' line.
        linha = hStr.RemoveAcentos(locStreamReader.ReadLine())

        ' CDbl raises if anoContabil is not numeric. The check expects 5+16+16+16+2048+8 = 2109
        ' characters from 2016 on, and 5+16+16+16+255+8 = 316 before that.
        If CDbl(clsBO_ParametrosSistema.anoContabil) >= 2016 Then

            If (Len(linha) <> 2109) Then
                Err.Raise(Number:=vbObjectError, Source:="[clsBO_SubEmpenho.GetLine]", Description:="Estrutura do arquivo inválida para envio! " & FileName & "!")
            End If

        Else

            If (Len(linha) <> 316) Then
                Err.Raise(Number:=vbObjectError, Source:="[clsBO_SubEmpenho.GetLine]", Description:="Estrutura do arquivo inválida para envio! " & FileName & "!")
            End If

        End If

        With Me
            ' Mid is 1-based, and the fields are not trimmed, so they keep the padding they have
            ' in the file.
            .cdUnidadeOrcamentaria = Mid(linha, 1, 5)                                  ' Campo 2 - Numérico - 5 
            .nrEmpenho = Mid(linha, 6, 16)                                             ' Campo 3 - Numérico - 16
            .nrSubEmpenho = Mid(linha, 22, 16)                                             ' Campo 3 - Numérico - 16
            .valorSubEmpenho = Mid(linha, 38, 16)                                             ' Campo 3 - Numérico - 16
            If CDbl(clsBO_ParametrosSistema.anoContabil) >= 2016 Then
                .dsHistorico = Mid(linha, 54, 2048)                                  ' Campo 4 - Alfanumérico - 2048 (@conter transmissao=REAL)
                ' The eight characters at 2102-2109 are read as yyyymmdd and reshaped: 20160315
                ' becomes 2016-03-15. If any of the eight is a space, the date is an empty string.
                .dataEmissao = IIf(Mid(linha, 2102, 8).Contains(" "), "", Mid(linha, 2102, 4) & "-" & Mid(linha, 2106, 2) & "-" & Mid(linha, 2108, 2))     ' Campo 5 - Numérico - 10
            Else
                .dsHistorico = Mid(linha, 54, 255)                                  ' Campo 4 - Alfanumérico - 255 (@conter transmissao=REAL)
                .dataEmissao = IIf(Mid(linha, 309, 8).Contains(" "), "", Mid(linha, 309, 4) & "-" & Mid(linha, 313, 2) & "-" & Mid(linha, 315, 2))     ' Campo 5 - Numérico - 10
            End If
        End With

        If CDbl(clsBO_ParametrosSistema.anoContabil) >= 2016 Then
            ' The history is filtered with RemoveNaoAlfanumerico and then capped with Left at its
            ' slot width, 2048 or 255.
            Me.dsHistorico = Left(hStr.RemoveNaoAlfanumerico(Me.dsHistorico), 2048)
        Else
            Me.dsHistorico = Left(hStr.RemoveNaoAlfanumerico(Me.dsHistorico), 255)
        End If

    End Sub

End Class
