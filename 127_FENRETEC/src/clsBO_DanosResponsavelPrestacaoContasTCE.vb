''' <summary>
''' Reads a fixed-width text file of responsible parties and the amounts attributed to them, one
''' 174-character record per GetLine call. Each call overwrites the eight string properties with
''' that line's columns. The path is built from clsBO_ParametrosSistema.enderecoArquivoXML. The call
''' order is OpenFile, then IsEOF and GetLine in a loop, then CloseFile. _IsFileOpen is the shared
''' state that lets the later calls raise an error when OpenFile was skipped. The date column is
''' reshaped into hyphen-separated form, or left empty when blank.
''' </summary>
Public Class clsBO_DanosResponsavelPrestacaoContasTCE

    Private _tipoProcesso As String
    Private _nrProcesso As String
    Private _tipoPessoaResponsavel As String
    Private _cicResponsavel As String
    Private _nomeResponsavel As String
    Private _vabrariMexSolidario As String
    Private _vabrariMexIndividual As String
    Private _dataVabrariMexApurado As String

#Region "Methods - Definição Arquivo"

    Public ReadOnly Property FileName() As String
        Get
            ' Rebuilt on each access, so the path follows later changes to enderecoArquivoXML.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\DanosResponsavelPrestacaoContasTCE.txt"
        End Get
    End Property

#End Region

#Region "Methods - Manipulação Arquivo"

    ''' <summary>
    ''' Gate flag set by OpenFile and cleared by CloseFile; IsEOF, GetLine and CloseFile raise while
    ''' it is False.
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

    Public Property tipoPessoaResponsavel() As String
        Get
            tipoPessoaResponsavel = _tipoPessoaResponsavel
        End Get
        Set(ByVal Value As String)
            _tipoPessoaResponsavel = Value
        End Set
    End Property

    Public Property cicResponsavel() As String
        Get
            cicResponsavel = _cicResponsavel
        End Get
        Set(ByVal Value As String)
            _cicResponsavel = Value
        End Set
    End Property

    Public Property nomeResponsavel() As String
        Get
            nomeResponsavel = _nomeResponsavel
        End Get
        Set(ByVal Value As String)
            _nomeResponsavel = Value
        End Set
    End Property

    Public Property vabrariMexSolidario() As String
        Get
            vabrariMexSolidario = _vabrariMexSolidario
        End Get
        Set(ByVal Value As String)
            _vabrariMexSolidario = Value
        End Set
    End Property

    Public Property vabrariMexIndividual() As String
        Get
            vabrariMexIndividual = _vabrariMexIndividual
        End Get
        Set(ByVal Value As String)
            _vabrariMexIndividual = Value
        End Set
    End Property

    Public Property dataVabrariMexApurado() As String
        Get
            dataVabrariMexApurado = _dataVabrariMexApurado
        End Get
        Set(ByVal Value As String)
            _dataVabrariMexApurado = Value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        If Not IsFileExists() Then
            Err.Raise(-2147221504, "[clsBO_DanosResponsavelPrestacaoContasTCE.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 yields one character per byte, so the fixed column offsets in GetLine stay
        ' aligned with the file's bytes.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        _IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DanosResponsavelPrestacaoContasTCE.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()

        _IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DanosResponsavelPrestacaoContasTCE.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Reports whether the reader has consumed all input; callers use it to stop before GetLine
        ' raises at end of stream.
        Return locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim locHString As New clsHelper_String

        Dim linha As String

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DanosResponsavelPrestacaoContasTCE.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Guarding before ReadLine keeps a read past the last record from reaching RemoveAcentos
        ' with Nothing.
        If locStreamReader.EndOfStream Then
            Err.Raise(-2147221504, "[clsBO_DanosResponsavelPrestacaoContasTCE.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        linha = locHString.RemoveAcentos(locStreamReader.ReadLine)

        ' The column widths 2+16+2+14+100+16+16+8 sum to 174. Any other length after RemoveAcentos
        ' means the offsets below would not match, so the line is rejected.
        If Len(linha) <> 174 Then
            Err.Raise(-2147221504, "[clsBO_DanosResponsavelPrestacaoContasTCE.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Mid is 1-based: the columns are 1-2, 3-18, 19-20, 21-34, 35-134, 135-150, 151-166 and
        ' 167-174. Fields are kept with their padding.
        tipoProcesso = Mid(linha, 1, 2)
        nrProcesso = Mid(linha, 3, 16)
        tipoPessoaResponsavel = Mid(linha, 19, 2)
        cicResponsavel = Mid(linha, 21, 14)
        nomeResponsavel = Mid(linha, 35, 100)
        vabrariMexSolidario = Mid(linha, 135, 16)
        vabrariMexIndividual = Mid(linha, 151, 16)
        ' Columns 167-174 are split four, two and two and rejoined with hyphens, so characters
        ' AAAAMMDD become AAAA-MM-DD. If any of the eight characters is a space, an empty string
        ' is stored instead. IIf evaluates both branches, so the Mid calls run either way, which
        ' does not fail on a 174-character line.
        dataVabrariMexApurado = IIf(Mid(linha, 167, 8).Contains(" "), "", Mid(linha, 167, 4) & "-" & Mid(linha, 171, 2) & "-" & Mid(linha, 173, 2))

    End Sub

#End Region

End Class
