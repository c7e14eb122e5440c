''' <summary>
''' Reads a fixed-width bank-account text file one record at a time. The fields of the last record
''' read are held in the cdBanco, cdAgencia, cdContaBancaria and nomeConta properties. The file path
''' is built from clsBO_ParametrosSistema.enderecoArquivoXML. Callers must call OpenFile, then loop
''' on IsEOF and GetLine, then call CloseFile. IsEOF, GetLine and CloseFile raise an error through
''' Err.Raise when the file is not open, and GetLine also raises at end of stream or when a line is
''' not exactly 280 characters long.
''' </summary>
Public Class clsBO_ContaBancaria

    Private _cdBanco As String
    Private _cdAgencia As String
    Private _cdContaBancaria As String
    Private _nomeConta As String

#Region "Methods - Definição Arquivo"

    Public ReadOnly Property FileName() As String
        Get
            ' Recomputed on every read, so a change to enderecoArquivoXML after construction
            ' changes which file OpenFile checks and opens.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\ContaBancaria.txt"
        End Get
    End Property

#End Region

#Region "Methods - Manipulação Arquivo"

    ''' <summary>
    ''' OpenFile sets this and CloseFile clears it; IsEOF, GetLine and CloseFile test it before
    ''' touching locStreamReader.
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

    Public Property cdBanco() As String
        Get
            cdBanco = _cdBanco
        End Get
        Set(ByVal Value As String)
            _cdBanco = Value
        End Set
    End Property

    Public Property cdAgencia() As String
        Get
            cdAgencia = _cdAgencia
        End Get
        Set(ByVal Value As String)
            _cdAgencia = Value
        End Set
    End Property

    Public Property cdContaBancaria() As String
        Get
            cdContaBancaria = _cdContaBancaria
        End Get
        Set(ByVal Value As String)
            _cdContaBancaria = Value
        End Set
    End Property

    Public Property nomeConta() As String
        Get
            nomeConta = _nomeConta
        End Get
        Set(ByVal Value As String)
            _nomeConta = Value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        If Not IsFileExists() Then
            Err.Raise(-2147221504, "[clsBO_ContaBancaria.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 decodes each byte to exactly one character, so the character columns GetLine
        ' slices match byte columns in the file.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        _IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_ContaBancaria.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()

        _IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_ContaBancaria.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        Return locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim locHString As New clsHelper_String

        Dim linha As String

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_ContaBancaria.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(-2147221504, "[clsBO_ContaBancaria.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' The 280-character check below is made on the text returned by RemoveAcentos, not on the
        ' raw line.
        linha = locHString.RemoveAcentos(locStreamReader.ReadLine)

        If Len(linha) <> 280 Then
            Err.Raise(-2147221504, "[clsBO_ContaBancaria.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Mid is 1-based, so the slices are columns 1-4, 5-10, 11-25 and 26-280, with widths
        ' 4+6+15+255 = 280. Padding spaces are kept in the stored values.
        cdBanco = Mid(linha, 1, 4)
        cdAgencia = Mid(linha, 5, 6)
        cdContaBancaria = Mid(linha, 11, 15)
        nomeConta = Mid(linha, 26, 255)

    End Sub


#End Region

End Class
