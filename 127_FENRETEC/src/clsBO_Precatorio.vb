''' <summary>
''' Reads a fixed-width text file of precatorio records and exposes the fields of the current line
''' as string properties. The expected order is OpenFile, then IsEOF and GetLine in a loop, then
''' CloseFile. The shared StreamReader and the open flag link these calls, and IsEOF, GetLine and
''' CloseFile raise an error when nothing is open. GetLine accepts only 71-character lines and
''' copies eleven fixed slices verbatim, with no date or number conversion.
''' </summary>
Public Class clsBO_Precatorio

    Private _nrPrecatorio As String
    Private _valorPrecatorio As String
    Private _valorOrcado As String
    Private _anoOrcamento As String
    Private _unidadeOrcamentaria As String
    Private _tipoAcao As String
    Private _nrProjetoAtividade As String
    Private _categoriaEconomica As String
    Private _grupoNaturezaDespesa As String
    Private _modalidadeAplicacao As String
    Private _elemento As String

    ''' <summary>
    ''' True between OpenFile and CloseFile; the reader methods refuse to run while it is False.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Private locStreamReader As IO.StreamReader

    ''' <summary>
    ''' Recomputed on each access from clsBO_ParametrosSistema.enderecoArquivoXML, with the fixed
    ''' name Precatorio.txt appended after a backslash.
    ''' </summary>
    Public ReadOnly Property FileName As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "Precatorio.txt"
        End Get
    End Property
    Public Property IsFileOpen As Boolean
        Get
            IsFileOpen = _IsFileOpen
        End Get
        Set(value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    'string 16
    Public Property nrPrecatorio() As String
        Get
            Return _nrPrecatorio
        End Get
        Set(value As String)
            _nrPrecatorio = value
        End Set
    End Property


    'DECIMAL 16
    Public Property valorPrecatorio() As String
        Get
            Return _valorPrecatorio
        End Get
        Set(value As String)
            _valorPrecatorio = value
        End Set
    End Property

    'DECIMAL 16
    Public Property valorOrcado() As String
        Get
            Return _valorOrcado
        End Get
        Set(value As String)
            _valorOrcado = value
        End Set
    End Property

    Public Property anoOrcamento() As String
        Get
            Return _anoOrcamento
        End Get
        Set(value As String)
            _anoOrcamento = value
        End Set
    End Property

    Public Property unidadeOrcamentaria() As String
        Get
            Return _unidadeOrcamentaria
        End Get
        Set(value As String)
            _unidadeOrcamentaria = value
        End Set
    End Property

    Public Property tipoAcao() As String
        Get
            Return _tipoAcao
        End Get
        Set(value As String)
            _tipoAcao = value
        End Set
    End Property
    Public Property nrProjetoAtividade() As String
        Get
            Return _nrProjetoAtividade
        End Get
        Set(value As String)
            _nrProjetoAtividade = value
        End Set
    End Property
    Public Property categoriaEconomica() As String
        Get
            Return _categoriaEconomica
        End Get
        Set(value As String)
            _categoriaEconomica = value
        End Set
    End Property

    Public Property grupoNaturezaDespesa() As String
        Get
            Return _grupoNaturezaDespesa
        End Get
        Set(value As String)
            _grupoNaturezaDespesa = value
        End Set
    End Property

    Public Property modalidadeAplicacao() As String
        Get
            Return _modalidadeAplicacao
        End Get
        Set(value As String)
            _modalidadeAplicacao = value
        End Set
    End Property

    Public Property elemento() As String
        Get
            Return _elemento
        End Get
        Set(value As String)
            _elemento = value
        End Set
    End Property


    Public Function IsFileExists() As Boolean

        IsFileExists = IO.File.Exists(Me.FileName)

    End Function

    Public Sub OpenFile()

        ' Err.Raise throws, so a missing file stops the method before any reader is created or the
        ' flag is set.
        If Not Me.IsFileExists Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi localizado!",
                      Source:="[clsBO_Precatorio.OpenFile]", HelpFile:="")
        End If

        ' Each byte becomes exactly one character in ISO-8859-1, which keeps the 71-character
        ' check aligned with byte positions.
        locStreamReader = New IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        Me.IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        ' A second CloseFile in a row raises here, because the first call cleared the flag.
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_Precatorio.CloseFile]", HelpFile:="")
        End If

        locStreamReader.Close()
        Me.IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_Precatorio.IsEOF]", HelpFile:="")
        End If

        ' This is what a caller's loop tests before each GetLine; a final line without a
        ' terminator is still read.
        IsEOF = locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim objHelperString As New clsHelper_String
        Dim locStr As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_Precatorio.GetLine]", HelpFile:="")
        End If

        ' Guards ReadLine, which returns Nothing once the stream is exhausted.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, Description:="Ponteiro de leitura do arquivo " & Me.FileName & " posicionado no final!",
                      Source:="[clsBO_Precatorio.GetLine]", HelpFile:="")
        End If

        ' The line terminator is already stripped, so only the record text returned by
        ' RemoveAcentos is measured below.
        locStr = objHelperString.RemoveAcentos(locStreamReader.ReadLine)


        ' A wrong length raises before assignment, so the properties keep the previous record's
        ' values while the reader has moved past the bad line.
        If Len(locStr) <> 71 Then
            Err.Raise(vbObjectError, Description:="Estrutura do arquivo inválida para envio! " & Me.FileName & "!",
                      Source:="[clsBO_Precatorio.GetLine]", HelpFile:="")
        End If

        ' Slices by 1-based position: 1-16, 17-32, 33-48, 49-52, 53-57, 58-59, 60-65, 66, 67,
        ' 68-69 and 70-71. That sums to the 71 characters required above.
        Me.nrPrecatorio = Mid(locStr, 1, 16)
        ' Both amount fields stay as raw 16-character text; nothing here parses them as numbers.
        Me.valorPrecatorio = Mid(locStr, 17, 16)
        Me.valorOrcado = Mid(locStr, 33, 16)
        Me.anoOrcamento = Mid(locStr, 49, 4)
        Me.unidadeOrcamentaria = Mid(locStr, 53, 5)
        Me.tipoAcao = Mid(locStr, 58, 2)
        Me.nrProjetoAtividade = Mid(locStr, 60, 6)
        ' Positions 66 and 67 are single characters, read one apiece into categoriaEconomica and
        ' grupoNaturezaDespesa.
        Me.categoriaEconomica = Mid(locStr, 66, 1)
        Me.grupoNaturezaDespesa = Mid(locStr, 67, 1)
        Me.modalidadeAplicacao = Mid(locStr, 68, 2)
        Me.elemento = Mid(locStr, 70, 2)

    End Sub

End Class
