''' <summary>
''' Reads a fixed-width text file of payment records one line at a time and exposes the fields of
''' the current line as string properties. A caller opens the file with OpenFile, loops on IsEOF,
''' loads each record with GetLine, and finishes with CloseFile. IsEOF, GetLine and CloseFile each
''' raise an error if the file is not open. GetLine slices each 87-character line by position and
''' rewrites its four eight-character date fields into dash-separated form, leaving blank dates
''' empty.
''' </summary>
Public Class clsBO_PagamentoEmpenho

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _dataPagamento As String
    Private _nrSubEmpenho As String
    Private _tipoRecursoAntecipado As String
    Private _valorPagamento As String
    Private _dataExigibilidade As String
    Private _dataPublicacaoJustificativa As String
    Private _dataPrazoFinalPrestacaoConta As String

    ''' <summary>
    ''' Set by OpenFile and cleared by CloseFile; IsEOF, GetLine and CloseFile check it before they
    ''' touch locStreamReader.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Private locStreamReader As IO.StreamReader

    ''' <summary>
    ''' Built on every read from the shared folder setting, so the path follows any change to
    ''' clsBO_ParametrosSistema.enderecoArquivoXML. A reader that is already open keeps the file it
    ''' was opened on.
    ''' </summary>
    Public ReadOnly Property FileName As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "PagamentoEmpenho.txt"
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

    Public Property cdUnidadeOrcamentaria() As String
        Get
            Return _cdUnidadeOrcamentaria
        End Get
        Set(value As String)
            _cdUnidadeOrcamentaria = value
        End Set
    End Property

    Public Property nrEmpenho() As String
        Get
            Return _nrEmpenho
        End Get
        Set(value As String)
            _nrEmpenho = value
        End Set
    End Property

    Public Property dataPagamento() As String
        Get
            Return _dataPagamento
        End Get
        Set(value As String)
            _dataPagamento = value
        End Set
    End Property

    Public Property nrSubEmpenho() As String
        Get
            Return _nrSubEmpenho
        End Get
        Set(value As String)
            _nrSubEmpenho = value
        End Set
    End Property

    Public Property tipoRecursoAntecipado() As String
        Get
            Return _tipoRecursoAntecipado
        End Get
        Set(value As String)
            _tipoRecursoAntecipado = value
        End Set
    End Property

    Public Property valorPagamento() As String
        Get
            Return _valorPagamento
        End Get
        Set(value As String)
            _valorPagamento = value
        End Set
    End Property

    Public Property dataExigibilidade() As String
        Get
            Return _dataExigibilidade
        End Get
        Set(value As String)
            _dataExigibilidade = value
        End Set
    End Property

    Public Property dataPublicacaoJustificativa() As String
        Get
            Return _dataPublicacaoJustificativa
        End Get
        Set(value As String)
            _dataPublicacaoJustificativa = value
        End Set
    End Property

    Public Property dataPrazoFinalPrestacaoConta() As String
        Get
            Return _dataPrazoFinalPrestacaoConta
        End Get
        Set(value As String)
            _dataPrazoFinalPrestacaoConta = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean

        IsFileExists = IO.File.Exists(Me.FileName)

    End Function

    Public Sub OpenFile()

        If Not Me.IsFileExists Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi localizado!",
                      Source:="[clsBO_PagamentoEmpenho.OpenFile]", HelpFile:="")
        End If

        ' ISO-8859-1 maps each byte to exactly one character, so the character count checked in
        ' GetLine matches the byte layout of the line.
        locStreamReader = New IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        Me.IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_PagamentoEmpenho.CloseFile]", HelpFile:="")
        End If

        locStreamReader.Close()
        Me.IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_PagamentoEmpenho.IsEOF]", HelpFile:="")
        End If

        IsEOF = locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim objHelperString As New clsHelper_String
        Dim locStr As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_PagamentoEmpenho.GetLine]", HelpFile:="")
        End If

        ' At the end of the stream ReadLine would return Nothing; this guard raises a named error
        ' instead.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, Description:="Ponteiro de leitura do arquivo " & Me.FileName & " posicionado no final!",
                      Source:="[clsBO_PagamentoEmpenho.GetLine]", HelpFile:="")
        End If

        ' ReadLine drops the line terminator, so the length test below measures only the record
        ' text as returned by RemoveAcentos.
        locStr = objHelperString.RemoveAcentos(locStreamReader.ReadLine)


        ' Any other length raises before any property is assigned. The properties still hold the
        ' previous record, but the rejected line has already been consumed.
        If Len(locStr) <> 87 Then
            Err.Raise(vbObjectError, Description:="Estrutura do arquivo inválida para envio! " & Me.FileName & "!",
                      Source:="[clsBO_PagamentoEmpenho.GetLine]", HelpFile:="")
        End If

        ' Mid is 1-based. Positions 1-5, 6-21, 22-29, 30-45, 46-47, 48-63, 64-71, 72-79 and 80-87
        ' together cover exactly the 87 characters checked above.
        Me.cdUnidadeOrcamentaria = Mid(locStr, 1, 5)
        Me.nrEmpenho = Mid(locStr, 6, 16)
        ' The eight characters are split 4-2-2 with dashes, so 12345678 becomes 1234-56-78; if any
        ' of them is a space, the result is an empty string. IIf evaluates both branches, but Mid
        ' cannot fail at these in-range positions.
        Me.dataPagamento = IIf(Mid(locStr, 22, 8).Contains(" "), "", Mid(locStr, 22, 4) & "-" & Mid(locStr, 26, 2) & "-" & Mid(locStr, 28, 2))
        Me.nrSubEmpenho = Mid(locStr, 30, 16)
        Me.tipoRecursoAntecipado = Mid(locStr, 46, 2)
        ' Kept as raw 16-character text, with no trimming or numeric parsing.
        Me.valorPagamento = Mid(locStr, 48, 16)
        ' Same rule as dataPagamento with the test written the other way round; the three dates
        ' start at 64, 72 and 80.
        Me.dataExigibilidade = IIf(Not Mid(locStr, 64, 8).Contains(" "), Mid(locStr, 64, 4) & "-" & Mid(locStr, 68, 2) & "-" & Mid(locStr, 70, 2), "")
        Me.dataPublicacaoJustificativa = IIf(Not Mid(locStr, 72, 8).Contains(" "), Mid(locStr, 72, 4) & "-" & Mid(locStr, 76, 2) & "-" & Mid(locStr, 78, 2), "")
        Me.dataPrazoFinalPrestacaoConta = IIf(Not Mid(locStr, 80, 8).Contains(" "), Mid(locStr, 80, 4) & "-" & Mid(locStr, 84, 2) & "-" & Mid(locStr, 86, 2), "")

    End Sub

End Class
