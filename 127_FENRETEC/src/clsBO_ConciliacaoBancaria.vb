' Reads a fixed-width text file of 336-character lines and splits each line into bank, agency,
' account, operation, date, value, document and description fields. Callers call OpenFile, then
' alternate IsEOF and GetLine, reading the properties after each GetLine, and end with CloseFile.
' The StreamReader and the open flag are held per instance. CloseFile, IsEOF and GetLine raise an
' error when the flag is not set. Fields are copied as text, with only the two dates reshaped.
Imports JALTENOR.CP.DAL


Public Class clsBO_ConciliacaoBancaria

    Private _codigoBanco As String
    Private _codigoAgencia As String
    Private _codigoContaBancaria As String
    Private _numeroSequencialOperacaoConciliacao As String
    Private _tipoOperacao As String
    Private _dataOperacao As String
    Private _dataRegularizacao As String
    Private _valorOperacao As String
    Private _TipoDocumentoConciliacao As String
    Private _numeroDocumento As String
    Private _descricaoOperacao As String
    Private _chaveAcesso As String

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
    ''' Rebuilt on every access from clsBO_ParametrosSistema.enderecoArquivoXML, so it always
    ''' reflects the current folder setting, including in error messages.
    ''' </summary>
    ReadOnly Property FileName() As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\ConciliacaoBancaria.txt"
        End Get
    End Property

    Public Property CodigoBanco() As String
        Get
            CodigoBanco = _codigoBanco
        End Get
        Set(ByVal strValue As String)
            _codigoBanco = strValue
        End Set
    End Property

    Public Property CodigoAgencia() As String
        Get
            CodigoAgencia = _codigoAgencia
        End Get
        Set(ByVal strValue As String)
            _codigoAgencia = strValue
        End Set
    End Property

    Public Property CodigoContaBancaria() As String
        Get
            CodigoContaBancaria = _codigoContaBancaria
        End Get
        Set(ByVal value As String)
            _codigoContaBancaria = value
        End Set
    End Property

    Public Property NumeroSequencialOperacaoConciliacao() As String
        Get
            NumeroSequencialOperacaoConciliacao = _numeroSequencialOperacaoConciliacao
        End Get
        Set(ByVal strValue As String)
            _numeroSequencialOperacaoConciliacao = strValue
        End Set
    End Property

    Public Property TipoOperacao() As String
        Get
            TipoOperacao = _tipoOperacao
        End Get
        Set(ByVal value As String)
            _tipoOperacao = value
        End Set
    End Property

    Public Property DataOperacao() As String
        Get
            DataOperacao = _dataOperacao
        End Get
        Set(ByVal strValue As String)
            _dataOperacao = strValue
        End Set
    End Property

    Public Property DataRegularizacao() As String
        Get
            DataRegularizacao = _dataRegularizacao
        End Get
        Set(ByVal strValue As String)
            _dataRegularizacao = strValue
        End Set
    End Property

    Public Property ValorOperacao() As String
        Get
            ValorOperacao = _valorOperacao
        End Get
        Set(ByVal strValue As String)
            _valorOperacao = strValue
        End Set
    End Property

    Public Property TipoDocumentoConciliacao() As String
        Get
            TipoDocumentoConciliacao = _TipoDocumentoConciliacao
        End Get
        Set(ByVal strValue As String)
            _TipoDocumentoConciliacao = strValue
        End Set
    End Property

    Public Property NumeroDocumento() As String
        Get
            NumeroDocumento = _numeroDocumento
        End Get
        Set(ByVal strValue As String)
            _numeroDocumento = strValue
        End Set
    End Property

    Public Property DescricaoOperacao() As String
        Get
            DescricaoOperacao = _descricaoOperacao
        End Get
        Set(ByVal strValue As String)
            _descricaoOperacao = strValue
        End Set
    End Property

    ''' <summary>
    ''' GetLine does not assign this property, so it holds whatever a caller last set.
    ''' </summary>
    Public Property ChaveAcesso() As String
        Get
            ChaveAcesso = _chaveAcesso
        End Get
        Set(ByVal strValue As String)
            _chaveAcesso = strValue
        End Set
    End Property


    Public Function IsFileExists() As Boolean
        IsFileExists = System.IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' Err.Raise throws when the file is missing, so the reader is created only for an existing
    ''' file. It decodes ISO-8859-1, one byte per character.
    ''' </summary>
    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_ConciliacaoBancaria.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    ''' <summary>
    ''' Clearing the flag after Close makes IsEOF and GetLine raise until OpenFile runs again.
    ''' </summary>
    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_ConciliacaoBancaria.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_ConciliacaoBancaria.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function


    ''' <summary>
    ''' Each call consumes one line. Any raised error occurs before the assignments below, leaving
    ''' the previous record's values in place.
    ''' </summary>
    Public Sub GetLine()
        Dim objHelper_String As New clsHelper_String
        Dim strLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_ConciliacaoBancaria.GetLine]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' This check guarantees ReadLine returns a string, so Len and Mid never see Nothing.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_ConciliacaoBancaria.GetLine]",
                                    "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If
        'Transforma todos carateres acentuados em não acentuados
        strLine = objHelper_String.RemoveAcentos(locStreamReader.ReadLine())

        ' The eleven fields read below span 4+6+15+4+2+8+8+16+2+16+255 = 336 characters. Any other
        ' length would shift every field, so the line is rejected.
        If Len(strLine) <> 336 Then
            Err.Raise(vbObjectError, "[clsBO_ConciliacaoBancaria.GetLine]",
                        "Estrutura do arquivo inválida para envio! " & FileName + "!")
        End If

        ' Codes are kept as untrimmed text, so leading zeros and padding survive.
        Me.CodigoBanco = Mid(strLine, 1, 4)
        Me.CodigoAgencia = Mid(strLine, 5, 6)
        Me.CodigoContaBancaria = Mid(strLine, 11, 15)
        Me.NumeroSequencialOperacaoConciliacao = Mid(strLine, 26, 4)
        Me.TipoOperacao = Mid(strLine, 30, 2)
        ' An eight-character yyyymmdd field becomes yyyy-mm-dd. If any of the eight characters is
        ' a space, an empty string is stored instead, so blank or partly blank dates come out as
        ' "". IIf evaluates both branches, which is harmless here because Mid does not fail on
        ' short input.
        Me.DataOperacao = IIf(Mid(strLine, 32, 8).Contains(" "), "", Mid(strLine, 32, 4) & "-" & Mid(strLine, 36, 2) & "-" & Mid(strLine, 38, 2))
        ' Uses the same rule on positions 40–47.
        Me.DataRegularizacao = IIf(Mid(strLine, 40, 8).Contains(" "), "", Mid(strLine, 40, 4) & "-" & Mid(strLine, 44, 2) & "-" & Mid(strLine, 46, 2))
        ' Positions 48–63 are kept as raw text, not converted to a number.
        Me.ValorOperacao = Mid(strLine, 48, 16)
        Me.TipoDocumentoConciliacao = Mid(strLine, 64, 2)
        Me.NumeroDocumento = Mid(strLine, 66, 16)
        ' Positions 82–336 take the final 255 characters, ending exactly at the line's last
        ' character.
        Me.DescricaoOperacao = Mid(strLine, 82, 255)


    End Sub

#End Region


End Class
