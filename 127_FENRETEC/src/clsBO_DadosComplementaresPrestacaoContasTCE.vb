''' <summary>
''' Reads a fixed-width text file of supplementary accountability data one record at a time. The six
''' fields of the most recent line are exposed as string properties. The file path comes from
''' clsBO_ParametrosSistema.enderecoArquivoXML. A caller opens the file with OpenFile, repeats IsEOF
''' and GetLine, and finishes with CloseFile. Every reading step is guarded by the _IsFileOpen flag
''' and reports problems through Err.Raise instead of return values. Each line must be exactly 692
''' characters after RemoveAcentos, or GetLine raises.
''' </summary>
Public Class clsBO_DadosComplementaresPrestacaoContasTCE

    Private _tipoProcesso As String
    Private _nrProcesso As String
    Private _rendimentoAplicacaoFinanceira As String
    Private _tipoContraPartida As String
    Private _valorContraPartida As String
    Private _dsContraPartida As String

#Region "Methods - Definição Arquivo"

    Public ReadOnly Property FileName() As String
        Get
            ' Evaluated on every access, so OpenFile always uses the current enderecoArquivoXML
            ' value.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\DadosComplementaresPrestacaoContasTCE.txt"
        End Get
    End Property

#End Region

#Region "Methods - Manipulação Arquivo"

    ''' <summary>
    ''' Shared by OpenFile, CloseFile, IsEOF and GetLine; only OpenFile makes it True, and CloseFile
    ''' resets it.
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

    Public Property tipoProcesso() As String
        Get
            tipoProcesso = _tipoProcesso
        End Get
        Set(ByVal Value As String)
            _tipoProcesso = Value
        End Set
    End Property

    Public Property nrProcesso() As String
        Get
            nrProcesso = _nrProcesso
        End Get
        Set(ByVal Value As String)
            _nrProcesso = Value
        End Set
    End Property

    Public Property rendimentoAplicacaoFinanceira() As String
        Get
            rendimentoAplicacaoFinanceira = _rendimentoAplicacaoFinanceira
        End Get
        Set(ByVal Value As String)
            _rendimentoAplicacaoFinanceira = Value
        End Set
    End Property

    Public Property tipoContraPartida() As String
        Get
            tipoContraPartida = _tipoContraPartida
        End Get
        Set(ByVal Value As String)
            _tipoContraPartida = Value
        End Set
    End Property

    Public Property valorContraPartida() As String
        Get
            valorContraPartida = _valorContraPartida
        End Get
        Set(ByVal Value As String)
            _valorContraPartida = Value
        End Set
    End Property

    Public Property dsContraPartida() As String
        Get
            dsContraPartida = _dsContraPartida
        End Get
        Set(ByVal Value As String)
            _dsContraPartida = Value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        ' Missing files are reported through Err.Raise before any reader is created, so
        ' locStreamReader stays as it was.
        If Not IsFileExists() Then
            Err.Raise(-2147221504, "[clsBO_DadosComplementaresPrestacaoContasTCE.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 maps one byte to one character, which keeps the fixed column positions used
        ' by GetLine aligned with the bytes on disk.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        _IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DadosComplementaresPrestacaoContasTCE.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()

        _IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DadosComplementaresPrestacaoContasTCE.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        Return locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim locHString As New clsHelper_String

        Dim linha As String

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DadosComplementaresPrestacaoContasTCE.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Checked before ReadLine, so a call past the last line raises instead of passing Nothing
        ' to RemoveAcentos.
        If locStreamReader.EndOfStream Then
            Err.Raise(-2147221504, "[clsBO_DadosComplementaresPrestacaoContasTCE.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        linha = locHString.RemoveAcentos(locStreamReader.ReadLine)

        ' The widths 2+16+16+2+16+640 add up to 692. A shorter or longer line means the columns
        ' below would be misaligned, so it is rejected.
        If Len(linha) <> 692 Then
            Err.Raise(-2147221504, "[clsBO_DadosComplementaresPrestacaoContasTCE.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Mid is 1-based: the columns are 1-2, 3-18, 19-34, 35-36, 37-52 and 53-692. Values are
        ' stored untrimmed, so the numeric fields keep their padding as text.
        tipoProcesso = Mid(linha, 1, 2)
        nrProcesso = Mid(linha, 3, 16)
        rendimentoAplicacaoFinanceira = Mid(linha, 19, 16)
        tipoContraPartida = Mid(linha, 35, 2)
        valorContraPartida = Mid(linha, 37, 16)
        dsContraPartida = Mid(linha, 53, 640)

    End Sub


#End Region

End Class
