' Reads a fixed-width text file of 120-character lines, each describing the publication of a
' fiscal report: year, period type and number, report type, publication date, media type and media
' description. Callers open the file, loop on IsEOF and GetLine, read the properties after each
' GetLine, then close it. The reader and the open flag are instance state, and the read methods
' refuse to run unless OpenFile has set the flag. The year is the only field converted to a
' number, and the date is reformatted; the rest is copied as text.
Imports JALTENOR.CP.DAL

Public Class clsBO_PublicidadeRelatorioFiscal

    Private _NumeroSequencial As Integer


    Private _anoPeriodo As Integer
    Private _tipoPeriodo As String
    Private _numeroPeriodo As String
    Private _tipoRelatorioFiscal As String
    Private _dataPublicacao As String
    Private _tipoMeioComunicacao As String
    Private _descricaoVeiculoComunicacao As String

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

    ReadOnly Property FileName() As String
        Get
            ' Computed on every access from clsBO_ParametrosSistema.enderecoArquivoXML, so
            ' OpenFile and the error messages use the folder current at call time.
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\PublicidadeRelatorioFiscal.txt"
        End Get
    End Property

    Public Property Ano() As Integer
        Get
            Ano = _anoPeriodo
        End Get
        Set(ByVal strValue As Integer)
            _anoPeriodo = strValue
        End Set
    End Property

    Public Property TipoPeriodo() As String
        Get
            TipoPeriodo = _tipoPeriodo
        End Get
        Set(ByVal strValue As String)
            _tipoPeriodo = strValue
        End Set
    End Property

    Public Property NumeroPeriodo() As String
        Get
            NumeroPeriodo = _numeroPeriodo
        End Get
        Set(ByVal strValue As String)
            _numeroPeriodo = strValue
        End Set
    End Property

    Public Property TipoRelatorioFiscal() As String
        Get
            TipoRelatorioFiscal = _tipoRelatorioFiscal
        End Get
        Set(ByVal strValue As String)
            _tipoRelatorioFiscal = strValue
        End Set
    End Property


    Public Property DataPublicacao() As String
        Get
            DataPublicacao = _dataPublicacao
        End Get
        Set(ByVal strValue As String)
            _dataPublicacao = strValue
        End Set
    End Property


    Public Property TipoMeioComunicacao() As String
        Get
            TipoMeioComunicacao = _tipoMeioComunicacao
        End Get
        Set(ByVal strValue As String)
            _tipoMeioComunicacao = strValue
        End Set
    End Property

    Public Property DescricaoVeiculoComunicacao() As String
        Get
            DescricaoVeiculoComunicacao = _descricaoVeiculoComunicacao
        End Get
        Set(ByVal strValue As String)
            _descricaoVeiculoComunicacao = strValue
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        IsFileExists = System.IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' Err.Raise throws, so a missing file never reaches the StreamReader constructor. ISO-8859-1
    ''' gives one character per byte.
    ''' </summary>
    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_PublicidadeRelatorioFiscal.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    ''' <summary>
    ''' After this, IsEOF and GetLine raise until the file is reopened.
    ''' </summary>
    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_PublicidadeRelatorioFiscal.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_PublicidadeRelatorioFiscal.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function


    ''' <summary>
    ''' Each call reads and splits one line. An error raised before the assignments leaves the
    ''' previous record in the properties.
    ''' </summary>
    Public Sub GetLine()
        Dim objHelper_String As New clsHelper_String
        Dim strLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_CPublicidadeRelatorioFiscal.GetLine]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Testing EndOfStream first ensures ReadLine returns a string rather than Nothing.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_PublicidadeRelatorioFiscal.GetLine]",
                                    "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        'Transforma todos carateres acentuados em não acentuados
        strLine = objHelper_String.RemoveAcentos(locStreamReader.ReadLine())


        ' The fields below span 4+2+2+2+8+2+100 = 120 characters, so any other length would
        ' misalign them.
        If Len(strLine) <> 120 Then
            Err.Raise(vbObjectError, "[clsBO_PublicidadeRelatorioFiscal.GetLine]",
                        "Estrutura do arquivo inválida para envio! " & FileName + "!")
        End If

        ' CInt raises on a blank or non-numeric year. In that case no other property on this line
        ' is updated.
        Me.Ano = CInt(Mid(strLine, 1, 4))
        Me.TipoPeriodo = Mid(strLine, 5, 2)
        Me.NumeroPeriodo = Mid(strLine, 7, 2)
        Me.TipoRelatorioFiscal = Mid(strLine, 9, 2)
        ' Positions 11–18 in yyyymmdd form become yyyy-mm-dd. A space anywhere in those eight
        ' characters yields an empty string, so a fully or partly blank date is stored as "".
        Me.DataPublicacao = IIf(Mid(strLine, 11, 8).Contains(" "), "", Mid(strLine, 11, 4) & "-" & Mid(strLine, 15, 2) & "-" & Mid(strLine, 17, 2))
        Me.TipoMeioComunicacao = Mid(strLine, 19, 2)
        ' Positions 21–120 are kept untrimmed, ending exactly at the last character of the line.
        Me.DescricaoVeiculoComunicacao = Mid(strLine, 21, 100)

    End Sub

#End Region


End Class
