''' <summary>
''' Reads four fixed-width text files from the folder held in
''' clsBO_ParametrosSistema.enderecoArquivoXML, one class per file, and exposes the fields of the
''' current line as properties. Each class follows the same cycle. OpenFile builds an ISO-8859-1
''' StreamReader on FileName and sets IsFileOpen, and IsEOF reports whether lines remain. GetLine
''' reads one line, checks its length against the layout and slices it with 1-based Mid$ into the
''' properties, and CloseFile releases the reader. IsFileOpen is the only state the read methods
''' test, so IsEOF, GetLine and CloseFile raise a vbObjectError error when called before OpenFile or
''' after CloseFile. A caller loops on GetLine while IsEOF is False and reads the properties after
''' each call, since every call overwrites them.
''' </summary>
Public Class clsBO_AudienciaPublica
    Private _NumeroSequencial As Integer
    Private _anoPeriodo As Integer
    Private _tipoAudiencia As String
    Private _dataPrimeiraConvocacao As String
    Private _dataAudiencia As String
    Private _localAudiencia As String
    Private _tipoMeioComunicacao As String
    Private _nomeVeiculoComunicacao As String
    ''' <summary>
    ''' Starts False, so IsEOF, GetLine and CloseFile raise an error until OpenFile has created the
    ''' reader.
    ''' </summary>
    Private _IsFileOpen As Boolean = False

    ''' <summary>
    ''' Created by OpenFile and released by CloseFile; each GetLine call advances it by one line,
    ''' and IsEOF only inspects its position.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader


    Public Property IsFileOpen() As Boolean
        Get
            IsFileOpen = _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            ' The read methods take this flag as proof that locStreamReader is open, so setting it
            ' by hand changes what they accept without opening or closing anything.
            _IsFileOpen = value
        End Set
    End Property


    ''' <summary>
    ''' Nome do arquvio Audiencias Publicas
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            ' Computed on each access from the shared folder setting, so it follows any change to
            ' enderecoArquivoXML; the backslash is added here, giving the folder value followed by
            ' \AudienciasPublicas.txt.
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\AudienciasPublicas.txt"
        End Get
    End Property

    ''' <summary>
    ''' Exercicio - Ano do periodo/remessa do arquivo (posic. 1/4)
    ''' </summary>
    Public Property AnoReferencia() As Integer
        Get
            ' Zero until the first GetLine, the only member here that assigns it after
            ' construction.
            AnoReferencia = _anoPeriodo
        End Get
        Set(ByVal value As Integer)
            _anoPeriodo = value
        End Set
    End Property

    ''' <summary>
    ''' TipoAudiencia (posic 5/6)
    ''' </summary>
    Public Property TipoAudiencia() As String
        Get
            ' Two characters kept exactly as read, including any spaces.
            TipoAudiencia = _tipoAudiencia
        End Get
        Set(ByVal value As String)
            _tipoAudiencia = value
        End Set
    End Property

    ''' <summary>
    ''' DataPrimeiraConvocacao (posic 7/14)
    ''' </summary>
    Public Property DataPrimeiraConvocacao() As String
        Get
            ' Either an empty string or the hyphenated form built by GetLine, never the raw eight
            ' characters.
            DataPrimeiraConvocacao = _dataPrimeiraConvocacao
        End Get
        Set(ByVal value As String)
            _dataPrimeiraConvocacao = value
        End Set
    End Property

    ''' <summary>
    ''' DataAudiencia (posic 15/22)
    ''' </summary>
    Public Property DataAudiencia() As String
        Get
            DataAudiencia = _dataAudiencia
        End Get
        Set(ByVal value As String)
            _dataAudiencia = value
        End Set
    End Property

    ''' <summary>
    ''' LocalAudiencia (posic 23/72)
    ''' </summary>
    Public Property LocalAudiencia() As String
        Get
            ' Keeps the trailing padding of its fixed 50-character slice, because GetLine does not
            ' trim.
            LocalAudiencia = _localAudiencia
        End Get
        Set(ByVal value As String)
            _localAudiencia = value
        End Set
    End Property

    ''' <summary>
    ''' TipoMeioComunicacao (posic 73/74)
    ''' </summary>
    Public Property TipoMeioComunicacao() As String
        Get
            TipoMeioComunicacao = _tipoMeioComunicacao
        End Get
        Set(ByVal value As String)
            _tipoMeioComunicacao = value
        End Set
    End Property

    ''' <summary>
    ''' nomeVeiculoComunicacao (posic 75/174)
    ''' </summary>
    Public Property NomeVeiculoComunicacao() As String
        Get
            ' Up to 100 characters including any trailing padding from the line.
            NomeVeiculoComunicacao = _nomeVeiculoComunicacao
        End Get
        Set(ByVal value As String)
            _nomeVeiculoComunicacao = value
        End Set
    End Property

    ''' <summary>
    ''' Retorna se houver arquivo de processamento
    ''' </summary>
    Public Function IsFileExists() As Boolean
        ' Checks existence only at the moment of the call; OpenFile repeats the check itself
        ' before creating the reader.
        Return System.IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' Abre o arquivo
    ''' </summary>
    Public Sub OpenFile()
        ' Raising here keeps the StreamReader constructor from being reached with a missing file
        ' and leaves IsFileOpen False.
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_AudienciaPublica.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        ' ISO-8859-1 turns each byte of the file into exactly one character, so the line that
        ' GetLine measures has one character per byte position.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        ' Set only after the reader exists, so a failed open leaves the object in the closed
        ' state.
        IsFileOpen = True
    End Sub

    ''' <summary>
    ''' Fecha o arquivo
    ''' </summary>
    Public Sub CloseFile()
        ' Guards against closing a reader that was never created or was already closed.
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_AudienciaPublica.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        locStreamReader.Close()
        ' From here on, IsEOF and GetLine raise until OpenFile is called again, which reopens the
        ' file from its first line.
        IsFileOpen = False
    End Sub

    ''' <summary>
    ''' retorna se atingiu o final do arquvio
    ''' </summary>
    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_AudienciaPublica.IsEOF]",
                      "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        ' EndOfStream is True right after opening an empty file, so a loop on Not IsEOF reads no
        ' lines in that case.
        IsEOF = locStreamReader.EndOfStream
    End Function

    ''' <summary>
    ''' Lê uma linha do arquvio e preenche as propriedades correspondentes
    ''' </summary>
    Public Sub GetLine()
        ' A new helper instance is created on every call; only RemoveAcentos is used from it.
        Dim stringClass As New clsHelper_String
        Dim Line As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_AudienciaPublica.GetLine]",
                      "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Repeats the IsEOF test, so GetLine fails with its own message instead of reading past
        ' the end when the caller has not checked IsEOF first.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_AudienciaPublica.GetLine]",
                      "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' ReadLine drops the line terminator, and the length check that follows measures the text
        ' returned by RemoveAcentos, not the raw line.
        Line = stringClass.RemoveAcentos(locStreamReader.ReadLine())
        ' The seven fields span 4+2+8+8+50+2+100 = 174 characters; a line of any other length
        ' raises before any property is assigned, so the properties still hold the previous line's
        ' values.
        If Len(Line) <> 174 Then
            Err.Raise(vbObjectError, "[clsBO_AudienciaPublica.GetLine]",
                      "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Positions 1-4 are converted to Integer; non-numeric text such as spaces raises a
        ' conversion error here, even though the length check has passed.
        AnoReferencia = CType(Mid$(Line, 1, 4), Integer)
        TipoAudiencia = Mid$(Line, 5, 2)
        ' Any space in the eight characters at 7-14 gives an empty string; otherwise the digits
        ' are regrouped 4-2-2 with hyphens, so 12345678 becomes 1234-56-78. IIf builds both
        ' results before choosing, which is harmless because Mid$ cannot fail on this line.
        DataPrimeiraConvocacao = IIf(Mid$(Line, 7, 8).Contains(" "), "", CStr(Mid$(Line, 7, 4) & "-" & Mid$(Line, 11, 2) & "-" & Mid$(Line, 13, 2)))
        ' Same rule as the first convocation date, applied to positions 15-22.
        DataAudiencia = IIf(Mid$(Line, 15, 8).Contains(" "), "", CStr(Mid$(Line, 15, 4) & "-" & Mid$(Line, 19, 2) & "-" & Mid$(Line, 21, 2)))
        ' Mid$ is 1-based, so a start of 23 with a length of 50 covers positions 23-72 and keeps
        ' trailing spaces.
        LocalAudiencia = Mid$(Line, 23, 50)
        TipoMeioComunicacao = Mid$(Line, 73, 2)
        ' Ends exactly at position 174, the last character the length check allows.
        NomeVeiculoComunicacao = Mid$(Line, 75, 100)
    End Sub

End Class

'''''''''''''''''''''''''''''''''''''''''
'Leiaute 2.06: Ações do Plano Plurianual
'''''''''''''''''''''''''''''''''''''''''
Public Class clsBO_AcaoPPA

#Region "File processing..."

    ''' <summary>
    ''' Sum of the field widths sliced in GetLine: 2+2+16+4+4+2+6+255+16+2+3 = 312.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Int16 = 312
    ''' <summary>
    ''' Drives the file name and the error source labels built below, so the file name is set in
    ''' this one place.
    ''' </summary>
    Private Const defaultFileName As String = "AcaoPpa"

    ''' <summary>
    ''' Built once per instance from the constant; the leading backslash separates the folder from
    ''' the name when FileName joins them.
    ''' </summary>
    Dim fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Dim fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Dim fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    ''' <summary>
    ''' Created by OpenFile and released by CloseFile; GetLine advances it one line per call.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader
    Private _TipoAtualizacao As String
    Private _TipoTextoJuridico As String
    Private _NumeroTextoJuridico As String
    Private _AnoInicioPPA As String
    Private _CodigoPrograma As String
    Private _TipoAcao As String
    Private _CodigoAcao As String
    Private _DescricaoAcao As String
    Private _ValorGlobalAcao As String
    Private _Funcao As String
    Private _SubFuncao As String

    ''' <summary>
    ''' Starts False; OpenFile and CloseFile toggle it, and the other file methods test it before
    ''' touching the reader.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Public Property IsFileOpen() As Boolean
        Get
            IsFileOpen = _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    ''' <summary>
    ''' Get file name
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            ' Re-evaluated on each access, so error messages report the folder setting in effect
            ' when the error is raised.
            FileName = String.Format("{0}{1}", clsBO_ParametrosSistema.enderecoArquivoXML, fileNameWithExtension)
        End Get
    End Property

    ''' <summary>
    ''' Check file existence
    ''' </summary>
    Public Function IsFileExists() As Boolean
        Return IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' Open file
    ''' </summary>
    Public Sub OpenFile()
        ' Raising here leaves IsFileOpen False and no reader created.
        If Not IsFileExists() Then
            'arquivo nao foi localizado
            Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        End If
        ' ISO-8859-1 gives one character per file byte, keeping character positions aligned with
        ' the byte positions of the layout.
        locStreamReader = New IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    ''' <summary>
    ''' Close file
    ''' </summary>
    Public Sub CloseFile()
        If Not IsFileOpen Then
            'arquivo ainda nao foi aberto
            Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        ' After closing, IsFileOpen is cleared so later IsEOF and GetLine calls raise instead of
        ' using the closed reader.
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    ''' <summary>
    ''' Check EOF
    ''' </summary>
    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            'arquivo ainda não foi aberto
            Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        ' Reports True immediately for an empty file.
        IsEOF = locStreamReader.EndOfStream
    End Function

    ''' <summary>
    ''' Get file line
    ''' </summary>
    Public Sub GetLine()
        Dim stringClass As New clsHelper_String
        Dim Line As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If

        ' Lets GetLine fail with its own message when the caller has skipped IsEOF.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If


        ' Length is taken after RemoveAcentos, so the check applies to the helper's output.
        Line = stringClass.RemoveAcentos(locStreamReader.ReadLine())
        ' Any line whose length differs from 312 raises before the properties are touched, so they
        ' keep the previous line's values.
        If Len(Line) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If

        ' Every field stays a String with its padding; nothing is converted to a number here.
        TipoAtualizacao = Mid$(Line, 1, 2)
        TipoTextoJuridico = Mid$(Line, 3, 2)
        NumeroTextoJuridico = Mid$(Line, 5, 16)
        AnoInicioPPA = Mid$(Line, 21, 4)
        CodigoPrograma = Mid$(Line, 25, 4)
        TipoAcao = Mid$(Line, 29, 2)
        CodigoAcao = Mid$(Line, 31, 6)
        ' 255 characters starting at 37 end at 291, so the next field begins at 292.
        DescricaoAcao = Mid$(Line, 37, 255)
        ' The 16 raw characters at 292-307, with no numeric parsing.
        ValorGlobalAcao = Mid$(Line, 292, 16)
        Funcao = Mid$(Line, 308, 2)
        ' Starts at 310 with a length of 3 and ends at 312, the last position the length check
        ' allows.
        SubFuncao = Mid$(Line, 310, 3)
    End Sub

#End Region

    ''' <summary>
    ''' TipoAtualizacao (posic. 1-2)
    ''' </summary>
    Public Property TipoAtualizacao() As String
        Get
            TipoAtualizacao = _TipoAtualizacao
        End Get
        Set(ByVal value As String)
            _TipoAtualizacao = value
        End Set
    End Property

    ''' <summary>
    ''' TipoTextoJuridico (posic. 3-4)
    ''' </summary>
    Public Property TipoTextoJuridico() As String
        Get
            TipoTextoJuridico = _TipoTextoJuridico
        End Get
        Set(ByVal value As String)
            _TipoTextoJuridico = value
        End Set
    End Property

    ''' <summary>
    ''' NumeroTextoJuridico (posic. 5-20)
    ''' </summary>
    Public Property NumeroTextoJuridico() As String
        Get
            NumeroTextoJuridico = _NumeroTextoJuridico
        End Get
        Set(ByVal value As String)
            _NumeroTextoJuridico = value
        End Set
    End Property

    ''' <summary>
    ''' AnoInicioPPA (posic. 21-24)
    ''' </summary>
    Public Property AnoInicioPPA() As String
        Get
            AnoInicioPPA = _AnoInicioPPA
        End Get
        Set(ByVal value As String)
            _AnoInicioPPA = value
        End Set
    End Property

    ''' <summary>
    ''' CodigoPrograma (posic. 25-28)
    ''' </summary>
    Public Property CodigoPrograma() As String
        Get
            CodigoPrograma = _CodigoPrograma
        End Get
        Set(ByVal value As String)
            _CodigoPrograma = value
        End Set
    End Property

    ''' <summary>
    ''' TipoAcao (posic. 29-30)
    ''' </summary>
    Public Property TipoAcao() As String
        Get
            TipoAcao = _TipoAcao
        End Get
        Set(ByVal value As String)
            _TipoAcao = value
        End Set
    End Property

    ''' <summary>
    ''' CodigoAcao (posic. 31-36)
    ''' </summary>
    Public Property CodigoAcao() As String
        Get
            CodigoAcao = _CodigoAcao
        End Get
        Set(ByVal value As String)
            _CodigoAcao = value
        End Set
    End Property

    ''' <summary>
    ''' DescricaoAcao (posic. 37-291)
    ''' </summary>
    Public Property DescricaoAcao() As String
        Get
            DescricaoAcao = _DescricaoAcao
        End Get
        Set(ByVal value As String)
            _DescricaoAcao = value
        End Set
    End Property


    ''' <summary>
    ''' ValorGlobalAcao (posic. 292-307)
    ''' </summary>
    Public Property ValorGlobalAcao() As String
        Get
            ' Holds the raw 16-character text; any numeric parsing is left to the caller.
            ValorGlobalAcao = _ValorGlobalAcao
        End Get
        Set(ByVal value As String)
            _ValorGlobalAcao = value
        End Set
    End Property

    ''' <summary>
    ''' Funcao (posic. 308-309)
    ''' </summary>
    Public Property Funcao() As String
        Get
            Funcao = _Funcao
        End Get
        Set(ByVal value As String)
            _Funcao = value
        End Set
    End Property

    ''' <summary>
    ''' Subfuncao (posic. 310-312)
    ''' </summary>
    Public Property SubFuncao() As String
        Get
            ' Nothing until the first successful GetLine; each later call replaces it.
            SubFuncao = _SubFuncao
        End Get
        Set(ByVal value As String)
            _SubFuncao = value
        End Set
    End Property

End Class


'''''''''''''''''''''''''''''
'Leiaute 2.06: Programa
'''''''''''''''''''''''''''''
Public Class clsBO_Programa
#Region "File processing..."
    ''' <summary>
    ''' 2+2+16+4+4+255+255+16+1+1 = 556, matching the slices in GetLine.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Int16 = 556
    Private Const defaultFileName As String = "Programa"

    ''' <summary>
    ''' Resolves to \Programa.txt, which FileName appends to the folder setting.
    ''' </summary>
    Dim fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Dim fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Dim fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Private locStreamReader As System.IO.StreamReader

    Private _TipoAtualizacao As String
    Private _TipoTextoJuridico As String
    Private _NumeroTextoJuridico As String
    Private _AnoIncioPPA As String
    Private _CodigoPrograma As String
    Private _DescricaoPrograma As String
    Private _DescricaoObjetivo As String
    Private _ValorGlobalPrograma As String
    Private _FonteFinanciamentoFiscal As String
    Private _FonteFinanciamentoSeguridadeSocial As String

    Private _IsFileOpen As Boolean = False
    Public Property IsFileOpen() As Boolean
        Get
            IsFileOpen = _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    ''' <summary>
    ''' Get file name
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            ' Re-evaluated on each access from the shared folder setting.
            FileName = String.Format("{0}{1}", clsBO_ParametrosSistema.enderecoArquivoXML, fileNameWithExtension)
        End Get
    End Property

    ''' <summary>
    ''' Check file existence
    ''' </summary>
    Public Function IsFileExists() As Boolean
        Return IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' Open file
    ''' </summary>
    Public Sub OpenFile()
        If Not IsFileExists() Then
            'arquivo nao foi localizado
            Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        End If
        ' ISO-8859-1 gives one character per file byte, so the length check counts file positions.
        locStreamReader = New IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    ''' <summary>
    ''' Close file
    ''' </summary>
    Public Sub CloseFile()
        If Not IsFileOpen Then
            'arquivo ainda nao foi aberto
            Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    ''' <summary>
    ''' Check EOF
    ''' </summary>
    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            'arquivo ainda não foi aberto
            Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        ' True at once for an empty file, so a Not IsEOF loop never calls GetLine.
        IsEOF = locStreamReader.EndOfStream
    End Function

    ''' <summary>
    ''' Get file line
    ''' </summary>
    Public Sub GetLine()
        Dim stringClass As New clsHelper_String
        Dim Line As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If

        ' Guards GetLine on its own, independent of whether the caller checked IsEOF.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If


        ' Length is measured on the RemoveAcentos result rather than on the raw line.
        Line = stringClass.RemoveAcentos(locStreamReader.ReadLine())
        ' Lines that are not exactly 556 characters raise before any property changes.
        If Len(Line) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If

        TipoAtualizacao = Mid$(Line, 1, 2)
        TipoTextoJuridico = Mid$(Line, 3, 2)
        NumeroTextoJuridico = Mid$(Line, 5, 16)
        AnoIncioPPA = Mid$(Line, 21, 4)
        CodigoPrograma = Mid$(Line, 25, 4)
        ' The two 255-character descriptions sit back to back: 29-283 and 284-538.
        DescricaoPrograma = Mid$(Line, 29, 255)
        DescricaoObjetivo = Mid$(Line, 284, 255)
        ' Raw 16-character text at 539-554; no numeric conversion takes place.
        ValorGlobalPrograma = Mid$(Line, 539, 16)
        ' Each funding-source flag is a single character: position 555, then 556, the final one.
        FonteFinanciamentoFiscal = Mid$(Line, 555, 1)
        FonteFinanciamentoSeguridadeSocial = Mid$(Line, 556, 1)

    End Sub

#End Region

    ''' <summary>
    ''' TipoAtualizacao (posic. 1-2)
    ''' </summary>
    Public Property TipoAtualizacao() As String
        Get
            TipoAtualizacao = _TipoAtualizacao
        End Get
        Set(ByVal value As String)
            _TipoAtualizacao = value
        End Set
    End Property

    ''' <summary>
    ''' TipoTextoJuridico (posic. 3-4)
    ''' </summary>
    Public Property TipoTextoJuridico() As String
        Get
            TipoTextoJuridico = _TipoTextoJuridico
        End Get
        Set(ByVal value As String)
            _TipoTextoJuridico = value
        End Set
    End Property
    ''' <summary>
    ''' NumeroTextoJuridico (posic. 5-20)
    ''' </summary>
    Public Property NumeroTextoJuridico() As String
        Get
            NumeroTextoJuridico = _NumeroTextoJuridico
        End Get
        Set(ByVal value As String)
            _NumeroTextoJuridico = value
        End Set
    End Property
    ''' <summary>
    ''' AnoIncioPPA (posic. 21-24)
    ''' </summary>
    Public Property AnoIncioPPA() As String
        Get
            ' Spelled AnoIncioPPA in this class, unlike the AnoInicioPPA property of clsBO_AcaoPPA
            ' and clsBO_PlanoPluriAnual, so code shared across these classes cannot use one
            ' property name.
            AnoIncioPPA = _AnoIncioPPA
        End Get
        Set(ByVal value As String)
            _AnoIncioPPA = value
        End Set
    End Property
    ''' <summary>
    ''' CodigoPrograma (posic. 25-28)
    ''' </summary>
    Public Property CodigoPrograma() As String
        Get
            CodigoPrograma = _CodigoPrograma
        End Get
        Set(ByVal value As String)
            _CodigoPrograma = value
        End Set
    End Property
    ''' <summary>
    ''' DescricaoPrograma (posic. 29-283)
    ''' </summary>
    Public Property DescricaoPrograma() As String
        Get
            DescricaoPrograma = _DescricaoPrograma
        End Get
        Set(ByVal value As String)
            _DescricaoPrograma = value
        End Set
    End Property
    ''' <summary>
    ''' DescricaoObjetivo (posic. 284-538)
    ''' </summary>
    Public Property DescricaoObjetivo() As String
        Get
            DescricaoObjetivo = _DescricaoObjetivo
        End Get
        Set(ByVal value As String)
            _DescricaoObjetivo = value
        End Set
    End Property
    ''' <summary>
    ''' ValorGlobalPrograma (posic. 539-554)
    ''' </summary>
    Public Property ValorGlobalPrograma() As String
        Get
            ' Holds the raw text from the line; parsing it as a number is left to the caller.
            ValorGlobalPrograma = _ValorGlobalPrograma
        End Get
        Set(ByVal value As String)
            _ValorGlobalPrograma = value
        End Set
    End Property
    ''' <summary>
    ''' FonteFinanciamentoFiscal (posic. 555-555)
    ''' </summary>
    Public Property FonteFinanciamentoFiscal() As String
        Get
            FonteFinanciamentoFiscal = _FonteFinanciamentoFiscal
        End Get
        Set(ByVal value As String)
            _FonteFinanciamentoFiscal = value
        End Set
    End Property
    ''' <summary>
    ''' FonteFinanciamentoSeguridadeSocial (posic. 556-556)
    ''' </summary>
    Public Property FonteFinanciamentoSeguridadeSocial() As String
        Get
            FonteFinanciamentoSeguridadeSocial = _FonteFinanciamentoSeguridadeSocial
        End Get
        Set(ByVal value As String)
            ' Nothing until the first successful GetLine; afterwards each call replaces it.
            _FonteFinanciamentoSeguridadeSocial = value
        End Set
    End Property
End Class

'''''''''''''''''''''''''''''
'Leiaute 2.06: Plano Pluri Anual
'''''''''''''''''''''''''''''
Public Class clsBO_PlanoPluriAnual

#Region "File processing..."
    ''' <summary>
    ''' Declared as Byte because 58 fits; 2+16+4+4+8+16+8 = 58.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Byte = 58
    Private Const defaultFileName As String = "PlanoPluriAnual"

    ''' <summary>
    ''' Resolves to \PlanoPluriAnual.txt, appended to the folder setting by FileName.
    ''' </summary>
    Dim fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Dim fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Dim fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Private locStreamReader As System.IO.StreamReader

    Private _TipoTextoJuridico As String
    Private _NumeroTextoJuridico As String
    Private _AnoInicioPPA As String
    Private _AnoFimPPA As String
    Private _DataEnvioLegislativo As String
    Private _NumeroProtocoloLegislativo As String
    Private _DataDevolucaoAoExecutivo As String

    Private _IsFileOpen As Boolean = False
    Public Property IsFileOpen() As Boolean
        Get
            IsFileOpen = _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    ''' <summary>
    ''' Get file name
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            FileName = String.Format("{0}{1}", clsBO_ParametrosSistema.enderecoArquivoXML, fileNameWithExtension)
        End Get
    End Property

    ''' <summary>
    ''' Check file existence
    ''' </summary>
    Public Function IsFileExists() As Boolean
        Return IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' Open file
    ''' </summary>
    Public Sub OpenFile()
        ' Raising here leaves IsFileOpen False and no reader created.
        If Not IsFileExists() Then
            'arquivo nao foi localizado
            Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        End If
        ' ISO-8859-1 gives one character per file byte, matching the positions the length check
        ' counts.
        locStreamReader = New IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    ''' <summary>
    ''' Close file
    ''' </summary>
    Public Sub CloseFile()
        If Not IsFileOpen Then
            'arquivo ainda nao foi aberto
            Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        locStreamReader.Close()
        ' Later IsEOF and GetLine calls raise until OpenFile runs again.
        IsFileOpen = False
    End Sub

    ''' <summary>
    ''' Check EOF
    ''' </summary>
    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            'arquivo ainda não foi aberto
            Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        ' True at once for an empty file.
        IsEOF = locStreamReader.EndOfStream
    End Function

    ''' <summary>
    ''' Get file line
    ''' </summary>
    Public Sub GetLine()
        Dim stringClass As New clsHelper_String
        Dim Line As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If

        ' Guards GetLine on its own when the caller skips IsEOF.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If

        ' The length check below measures the RemoveAcentos result, not the raw line.
        Line = stringClass.RemoveAcentos(locStreamReader.ReadLine())
        ' A line of any length other than 58 raises, and the properties keep their earlier values.
        If Len(Line) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If

        ' This layout has no update-type field at the start, unlike the other two PPA layouts, so
        ' the legal text type begins at position 1.
        TipoTextoJuridico = Mid$(Line, 1, 2)
        NumeroTextoJuridico = Mid$(Line, 3, 16)
        AnoInicioPPA = Mid$(Line, 19, 4)
        AnoFimPPA = Mid$(Line, 23, 4)
        ' The eight characters at 27-34 go through the shared clsHelper_String.FormatDate, not the
        ' inline hyphen logic used for the public hearing dates, so the stored form is whatever
        ' that helper returns.
        DataEnvioLegislativo = clsHelper_String.FormatDate(Mid$(Line, 27, 8))
        NumeroProtocoloLegislativo = Mid$(Line, 35, 16)
        ' Same conversion for 51-58, the last eight positions of the line.
        DataDevolucaoAoExecutivo = clsHelper_String.FormatDate(Mid$(Line, 51, 8))

    End Sub

#End Region


    ''' <summary>
    ''' TipoTextoJuridico (posic. 1-2)
    ''' </summary>
    Public Property TipoTextoJuridico() As String
        Get
            TipoTextoJuridico = _TipoTextoJuridico
        End Get
        Set(ByVal value As String)
            _TipoTextoJuridico = value
        End Set
    End Property
    ''' <summary>
    ''' NumeroTextoJuridico (posic. 3-18)
    ''' </summary>
    Public Property NumeroTextoJuridico() As String
        Get
            NumeroTextoJuridico = _NumeroTextoJuridico
        End Get
        Set(ByVal value As String)
            _NumeroTextoJuridico = value
        End Set
    End Property
    ''' <summary>
    ''' AnoInicioPPA (posic. 19-22)
    ''' </summary>
    Public Property AnoInicioPPA() As String
        Get
            AnoInicioPPA = _AnoInicioPPA
        End Get
        Set(ByVal value As String)
            _AnoInicioPPA = value
        End Set
    End Property

    ''' <summary>
    ''' AnoFimPPA (posic. 23-26)
    ''' </summary>
    Public Property AnoFimPPA() As String
        Get
            AnoFimPPA = _AnoFimPPA
        End Get
        Set(ByVal value As String)
            _AnoFimPPA = value
        End Set
    End Property

    ''' <summary>
    ''' DataEnvioLegislativo (posic. 27-34)
    ''' </summary>
    Public Property DataEnvioLegislativo() As String
        Get
            ' Holds the value FormatDate returned, not the raw eight characters.
            DataEnvioLegislativo = _DataEnvioLegislativo
        End Get
        Set(ByVal value As String)
            _DataEnvioLegislativo = value
        End Set
    End Property

    ''' <summary>
    ''' NumeroProtocoloLegislativo (posic. 35-50)
    ''' </summary>
    Public Property NumeroProtocoloLegislativo() As String
        Get
            NumeroProtocoloLegislativo = _NumeroProtocoloLegislativo
        End Get
        Set(ByVal value As String)
            _NumeroProtocoloLegislativo = value
        End Set
    End Property

    ''' <summary>
    ''' DataDevolucaoAoExecutivo (posic. 51-58)
    ''' </summary>
    Public Property DataDevolucaoAoExecutivo() As String
        Get
            DataDevolucaoAoExecutivo = _DataDevolucaoAoExecutivo
        End Get
        Set(ByVal value As String)
            ' Nothing until the first successful GetLine; each call replaces it with the converted
            ' date text.
            _DataDevolucaoAoExecutivo = value
        End Set
    End Property

End Class
