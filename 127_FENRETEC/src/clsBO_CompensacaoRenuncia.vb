' Reads a fixed-width text file of 424-character records, one record per line, and exposes the
' fields of the current record through properties. The caller calls OpenFile, then loops on IsEOF
' and GetLine, reading the properties after each GetLine, and finishes with CloseFile. The
' StreamReader and the open flag belong to the instance. IsEOF, GetLine and CloseFile check that
' flag first and raise an error if OpenFile has not run.
Imports JALTENOR.CP.DAL


Public Class clsBO_CompensacaoRenuncia

    Private _AnoLDO As Integer
    Private _NumeroSequencial As Integer
    Private _Descricao As String
    Private _ValorCompensacao As String

#Region " Arquivo "

    Private _IsFileOpen As Boolean = False
    Private locStreamReader As System.IO.StreamReader

    Public Property IsFileOpen() As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    ''' <summary>
    ''' The path is rebuilt on every access from clsBO_ParametrosSistema.enderecoArquivoXML.
    ''' Changing that value redirects the next OpenFile and also changes the name shown in every
    ''' error message.
    ''' </summary>
    ReadOnly Property FileName() As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\CompensacaoRenuncia.txt"
        End Get
    End Property

    Public Property AnoLDO() As Integer
        Get
            AnoLDO = _AnoLDO
        End Get
        Set(ByVal intValue As Integer)
            _AnoLDO = intValue
        End Set
    End Property


    Public Property NumeroSequencial() As Integer
        Get
            NumeroSequencial = _NumeroSequencial
        End Get
        Set(ByVal intValue As Integer)
            _NumeroSequencial = intValue
        End Set
    End Property

    Public Property DescricaoCompensacao() As String
        Get
            DescricaoCompensacao = _Descricao
        End Get
        Set(ByVal value As String)
            _Descricao = value
        End Set
    End Property

    Public Property ValorCompensacao() As String
        Get
            ValorCompensacao = _ValorCompensacao
        End Get
        Set(ByVal value As String)
            _ValorCompensacao = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        IsFileExists = System.IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' Err.Raise throws, so a missing file stops here before any reader is created. The file is
    ''' decoded as ISO-8859-1, one byte per character.
    ''' </summary>
    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_CompensacaoRenuncia.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_CompensacaoRenuncia.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_CompensacaoRenuncia.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function


    ''' <summary>
    ''' Loads the next line into the four properties. If any check fails, the properties keep the
    ''' previous record's values.
    ''' </summary>
    Public Sub GetLine()
        Dim objHelper_String As New clsHelper_String
        Dim strLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_CompensacaoRenuncia.GetLine]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Testing EndOfStream before ReadLine means ReadLine always returns a string here, never
        ' Nothing.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_CompensacaoRenuncia.GetLine]",
                                    "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If
        ' Transforma todos carateres acentuados em não acentuados
        strLine = objHelper_String.RemoveAcentos(locStreamReader.ReadLine())


        ' ReadLine drops the line terminator, so only the record itself is counted. A line of 423
        ' or 425 characters is rejected.
        If Len(strLine) <> 424 Then
            Err.Raise(vbObjectError, "[clsBO_CompensacaoRenuncia.GetLine]",
                        "Estrutura do arquivo inválida para envio! " & FileName + "!")
        End If

        ' Mid is 1-based: positions 1–4 hold the year and 5–8 the sequence. CInt raises on blanks
        ' or letters. If only the second conversion fails, AnoLDO already holds the new line's
        ' year.
        Me.AnoLDO = CInt(Mid(strLine, 1, 4))
        Me.NumeroSequencial = CInt(Mid(strLine, 5, 4))
        ' Positions 9–407, 399 characters, are kept as read, including any trailing padding.
        Me.DescricaoCompensacao = Mid(strLine, 9, 399)
        ' Positions 409–424 end exactly at the 424th character. The value stays text and is not
        ' parsed as a number.
        Me.ValorCompensacao = Mid(strLine, 409, 16)

    End Sub

#End Region


End Class
