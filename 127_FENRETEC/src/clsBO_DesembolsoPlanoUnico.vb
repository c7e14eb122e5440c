''' <summary>
''' Reads a fixed-width text file of disbursement records, one 132-character line per GetLine call,
''' into seven string properties. The location is derived from
''' clsBO_ParametrosSistema.enderecoArquivoXML. Use requires OpenFile first, then IsEOF and GetLine
''' alternately until IsEOF is True, then CloseFile. The private _IsFileOpen flag ties these calls
''' together, and every failure is raised through Err.Raise. GetLine also reformats the payment date
''' and removes dots from the account code.
''' </summary>
Public Class clsBO_DesembolsoPlanoUnico

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _nrSubEmpenho As String
    Private _dataPagamento As String
    Private _cdContaContabil As String
    Private _cdCorrenteContabil As String
    Private _valorDesembolso As String

#Region "Methods - Definição Arquivo"

    Public ReadOnly Property FileName() As String
        Get
            ' Computed on each access, so it always reflects the current enderecoArquivoXML.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\DesembolsoPlanoUnico.txt"
        End Get
    End Property

#End Region

#Region "Methods - Manipulação Arquivo"

    ''' <summary>
    ''' Only OpenFile sets this and CloseFile clears it; the other file methods refuse to run while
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

    Public Property cdUnidadeOrcamentaria() As String
        Get
            cdUnidadeOrcamentaria = _cdUnidadeOrcamentaria
        End Get
        Set(ByVal Value As String)
            _cdUnidadeOrcamentaria = Value
        End Set
    End Property

    Public Property nrEmpenho() As String
        Get
            nrEmpenho = _nrEmpenho
        End Get
        Set(ByVal Value As String)
            _nrEmpenho = Value
        End Set
    End Property

    Public Property nrSubEmpenho() As String
        Get
            nrSubEmpenho = _nrSubEmpenho
        End Get
        Set(ByVal Value As String)
            _nrSubEmpenho = Value
        End Set
    End Property

    Public Property dataPagamento() As String
        Get
            dataPagamento = _dataPagamento
        End Get
        Set(ByVal Value As String)
            _dataPagamento = Value
        End Set
    End Property

    Public Property cdContaContabil() As String
        Get
            cdContaContabil = _cdContaContabil
        End Get
        Set(ByVal Value As String)
            _cdContaContabil = Value
        End Set
    End Property

    Public Property cdCorrenteContabil() As String
        Get
            cdCorrenteContabil = _cdCorrenteContabil
        End Get
        Set(ByVal Value As String)
            _cdCorrenteContabil = Value
        End Set
    End Property

    Public Property valorDesembolso() As String
        Get
            valorDesembolso = _valorDesembolso
        End Get
        Set(ByVal Value As String)
            _valorDesembolso = Value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        If Not IsFileExists() Then
            Err.Raise(-2147221504, "[clsBO_DesembolsoPlanoUnico.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 turns each byte into a single character, so the column positions in GetLine
        ' correspond to byte positions in the file.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        _IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DesembolsoPlanoUnico.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()

        _IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DesembolsoPlanoUnico.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Lets a caller stop before GetLine, which raises once the stream is exhausted.
        Return locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim locHString As New clsHelper_String

        Dim linha As String

        If Not IsFileOpen Then
            Err.Raise(-2147221504, "[clsBO_DesembolsoPlanoUnico.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Checked before ReadLine so that reading past the end raises here, rather than passing
        ' Nothing on to RemoveAcentos and the length test.
        If locStreamReader.EndOfStream Then
            Err.Raise(-2147221504, "[clsBO_DesembolsoPlanoUnico.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        linha = locHString.RemoveAcentos(locStreamReader.ReadLine)

        ' The widths 5+16+16+8+21+50+16 total 132. The check runs on the text after RemoveAcentos,
        ' and any other length is rejected.
        If Len(linha) <> 132 Then
            Err.Raise(-2147221504, "[clsBO_DesembolsoPlanoUnico.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Mid is 1-based: the columns are 1-5, 6-21, 22-37, 38-45, 46-66, 67-116 and 117-132. Most
        ' fields keep their padding.
        cdUnidadeOrcamentaria = Mid(linha, 1, 5)
        nrEmpenho = Mid(linha, 6, 16)
        nrSubEmpenho = Mid(linha, 22, 16)
        ' The eight characters at 38-45 are regrouped as four, two and two with hyphens, for
        ' example AAAAMMDD becomes AAAA-MM-DD. A space anywhere in them yields an empty string.
        ' Both IIf branches are evaluated regardless.
        dataPagamento = IIf(Mid(linha, 38, 8).Contains(" "), "", Mid(linha, 38, 4) & "-" & Mid(linha, 42, 2) & "-" & Mid(linha, 44, 2))
        ' Dots are stripped after slicing, so the stored code can be shorter than 21 characters;
        ' for example "1.2.3" becomes "123". Padding spaces remain.
        cdContaContabil = Mid(linha, 46, 21).Replace(".", "")
        cdCorrenteContabil = Mid(linha, 67, 50)
        valorDesembolso = Mid(linha, 117, 16)

    End Sub


#End Region

End Class
