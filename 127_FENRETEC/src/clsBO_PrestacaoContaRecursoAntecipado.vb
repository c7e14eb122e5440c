''' <summary>
''' Reads a fixed-width text file of prestação-de-contas records and exposes the fields of the
''' current line as string properties. Callers open it with OpenFile, call GetLine while IsEOF is
''' False, and release it with CloseFile. The StreamReader and the open flag are the state these
''' calls share. GetLine requires 75-character lines and converts both date fields to dash form, but
''' only dataPagamento is blanked when it contains spaces.
''' </summary>
Public Class clsBO_PrestacaoContaRecursoAntecipado

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _dataPagamento As String
    Private _nrSubEmpenho As String
    Private _dataPrestacaoConta As String
    Private _exercicioEmpenho As String
    Private _tipoProcesso As String
    Private _nrProcesso As String

    ''' <summary>
    ''' Checked by IsEOF, GetLine and CloseFile; OpenFile sets it and CloseFile clears it.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Private locStreamReader As IO.StreamReader

    Public ReadOnly Property FileName As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "PrestacaoContasRecursoAntecipado.txt"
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

    Public Property dataPrestacaoConta() As String
        Get
            Return _dataPrestacaoConta
        End Get
        Set(value As String)
            _dataPrestacaoConta = value
        End Set
    End Property

    Public Property tipoProcesso() As String
        Get
            Return _tipoProcesso
        End Get
        Set(value As String)
            _tipoProcesso = value
        End Set
    End Property

    Public Property exercicioEmpenho() As String
        Get
            Return _exercicioEmpenho
        End Get
        Set(value As String)
            _exercicioEmpenho = value
        End Set
    End Property

    Public Property nrProcesso() As String
        Get
            Return _nrProcesso
        End Get
        Set(value As String)
            _nrProcesso = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean

        IsFileExists = IO.File.Exists(Me.FileName)

    End Function

    Public Sub OpenFile()

        If Not Me.IsFileExists Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi localizado!",
                      Source:="[clsBO_PrestacaoContaRecursoAntecipado.OpenFile]", HelpFile:="")
        End If

        ' ISO-8859-1 gives one character per byte, so the 75-character check counts bytes of the
        ' record.
        locStreamReader = New IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        Me.IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_PrestacaoContaRecursoAntecipado.CloseFile]", HelpFile:="")
        End If

        locStreamReader.Close()
        Me.IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_PrestacaoContaRecursoAntecipado.IsEOF]", HelpFile:="")
        End If

        IsEOF = locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim objHelperString As New clsHelper_String
        Dim locStr As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_PrestacaoContaRecursoAntecipado.GetLine]", HelpFile:="")
        End If

        ' Past the last line ReadLine would return Nothing; this raises a descriptive error first.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, Description:="Ponteiro de leitura do arquivo " & Me.FileName & " posicionado no final!",
                      Source:="[clsBO_PrestacaoContaRecursoAntecipado.GetLine]", HelpFile:="")
        End If

        locStr = objHelperString.RemoveAcentos(locStreamReader.ReadLine)


        ' The test runs on the RemoveAcentos result. On failure nothing is assigned, yet the line
        ' is already consumed.
        If Len(locStr) <> 75 Then
            Err.Raise(vbObjectError, Description:="Estrutura do arquivo inválida para envio! " & Me.FileName & "!",
                      Source:="[clsBO_PrestacaoContaRecursoAntecipado.GetLine]", HelpFile:="")
        End If

        ' 1-based slices: 1-5, 6-21, 22-29, 30-45, 46-53, 54-57, 58-59 and 60-75, which total 75.
        Me.cdUnidadeOrcamentaria = Mid(locStr, 1, 5)
        Me.nrEmpenho = Mid(locStr, 6, 16)
        ' 12345678 becomes 1234-56-78; a field containing any space becomes an empty string.
        Me.dataPagamento = IIf(Mid(locStr, 22, 8).Contains(" "), "", Mid(locStr, 22, 4) & "-" & Mid(locStr, 26, 2) & "-" & Mid(locStr, 28, 2))
        Me.nrSubEmpenho = Mid(locStr, 30, 16)
        ' There is no blank test here, so eight spaces become four spaces, a dash, two spaces, a
        ' dash and two spaces.
        Me.dataPrestacaoConta = Mid(locStr, 46, 4) & "-" & Mid(locStr, 50, 2) & "-" & Mid(locStr, 52, 2)
        ' In the line, exercicioEmpenho at 54-57 comes before tipoProcesso at 58-59, which is the
        ' reverse of the property declarations above.
        Me.exercicioEmpenho = Mid(locStr, 54, 4)
        Me.tipoProcesso = Mid(locStr, 58, 2)
        Me.nrProcesso = Mid(locStr, 60, 16)

    End Sub

End Class
