''' <summary>
''' Reads a fixed-width debt text file, one 88-character record per GetLine call, into seven string
''' properties. The path is built from clsBO_ParametrosSistema.enderecoArquivoXML. Callers must go
''' through OpenFile, then IsEOF and GetLine in a loop, then CloseFile. The _IsFileOpen flag carries
''' the open state between these calls, and violations raise through Err.Raise. GetLine trims the
''' first two fields and turns the contract date into hyphenated form.
''' </summary>
Public Class clsBO_Divida
    Private _nrLeiAutorizadora As String
    Private _CNPJouCPF As String
    Private _tipoDivida As String
    Private _nrContrato As String
    Private _dataContrato As String
    Private _valorAutorizado As String
    Private _valorContratado As String

#Region "Methods - Definição Arquivo"

    Public ReadOnly Property FileName() As String
        Get
            ' Re-evaluated on each access, so the file opened follows the current
            ' enderecoArquivoXML.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\DIVIDA.txt"
        End Get
    End Property

#End Region

#Region "Methods - Manipulação Arquivo"

    ''' <summary>
    ''' Set True only by OpenFile and back to False by CloseFile; IsEOF, GetLine and CloseFile raise
    ''' while it is False.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    '     ****************************************************************************
    '     *** Variaveis de Point
    Dim locStreamReader As System.IO.StreamReader
    '     *
    '     *** Propriedades
    '     ****************************************************************************
    Public Property IsFileOpen() As Boolean
        Get
            IsFileOpen = _IsFileOpen
        End Get
        Set(ByVal Value As Boolean)
            _IsFileOpen = Value
        End Set
    End Property

    Public Property nrLeiAutorizadora() As String
        Get
            nrLeiAutorizadora = _nrLeiAutorizadora
        End Get
        Set(ByVal Value As String)
            _nrLeiAutorizadora = Value
        End Set
    End Property

    Public Property CNPJouCPF() As String
        Get
            CNPJouCPF = _CNPJouCPF
        End Get
        Set(ByVal Value As String)
            _CNPJouCPF = Value
        End Set
    End Property

    Public Property tipoDivida() As String
        Get
            tipoDivida = _tipoDivida
        End Get
        Set(ByVal Value As String)
            _tipoDivida = Value
        End Set
    End Property

    Public Property nrContrato() As String
        Get
            nrContrato = _nrContrato
        End Get
        Set(ByVal Value As String)
            _nrContrato = Value
        End Set
    End Property

    Public Property dataContrato() As String
        Get
            dataContrato = _dataContrato
        End Get
        Set(ByVal Value As String)
            _dataContrato = Value
        End Set
    End Property

    Public Property valorAutorizado() As String
        Get
            valorAutorizado = _valorAutorizado
        End Get
        Set(ByVal Value As String)
            _valorAutorizado = Value
        End Set
    End Property

    Public Property valorContratado() As String
        Get
            valorContratado = _valorContratado
        End Get
        Set(ByVal Value As String)
            _valorContratado = Value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        If Not IsFileExists() Then
            Err.Raise(-2147221504, "[clsBO_Divida.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 decodes one byte as one character, keeping GetLine's fixed column offsets
        ' aligned with the file contents.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        _IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_Divida.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()

        _IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_Divida.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Lets the read loop stop before GetLine raises at end of stream.
        Return locStreamReader.EndOfStream

    End Function

    ''' <summary>
    ''' Returns True whenever it returns at all; every problem is signalled through Err.Raise
    ''' instead of a False result.
    ''' </summary>
    Public Function GetLine() As Boolean

        Dim locHString As New clsHelper_String

        Dim linha As String

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_Divida.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(-2147221504, "[clsBO_Divida.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        linha = locHString.RemoveAcentos(locStreamReader.ReadLine)

        ' The widths 16+14+2+16+8+16+16 sum to 88, checked after RemoveAcentos. Any other length
        ' would shift every column, so the line is rejected.
        If Len(linha) <> 88 Then
            Err.Raise(-2147221504, "[clsBO_Divida.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Mid is 1-based: the columns are 1-16, 17-30, 31-32, 33-48, 49-56, 57-72 and 73-88. Only
        ' the first two fields are trimmed; the rest keep their padding.
        nrLeiAutorizadora = Trim(Mid(linha, 1, 16))
        CNPJouCPF = Trim(Mid(linha, 17, 14))
        tipoDivida = Mid(linha, 31, 2)
        nrContrato = Mid(linha, 33, 16)
        ' Columns 49-56 are regrouped as four, two and two characters joined by hyphens, so
        ' AAAAMMDD gives AAAA-MM-DD. If a space appears anywhere in the eight characters,
        ' dataContrato becomes an empty string.
        dataContrato = IIf(Mid(linha, 49, 8).Contains(" "), "", Mid(linha, 49, 4) & "-" & Mid(linha, 53, 2) & "-" & Mid(linha, 55, 2))
        valorAutorizado = Mid(linha, 57, 16)
        valorContratado = Mid(linha, 73, 16)

        Return True

    End Function

#End Region

End Class
