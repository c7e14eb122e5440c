''' <summary>
''' Reads the 703-character fixed-width records of TomadaContasEspecial.txt in the configured folder
''' into this object's properties, one line per GetLine call. Calls must come in order: OpenFile,
''' then IsEOF before each GetLine with the properties read after it, then CloseFile. The reader
''' field and IsFileOpen carry state between these calls. Unlike clsBO_TextoJuridico, this class
''' trims no field, so values keep the padding they have in the file.
''' </summary>
Public Class clsBO_TomadaContasEspecial

    Private _tipoProcesso As String
    Private _nrProcesso As String
    Private _atoInstauracao As String
    Private _dataPublicacao As String
    Private _tipoMeioComunicacao As String
    Private _prazoConclusao As String
    Private _valorEstimadoDano As String
    Private _descricaoSucintaFato As String
    Private _IsFileOpen As Boolean = False

    Public ReadOnly Property FileName() As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "TomadaContasEspecial.txt"
        End Get
    End Property

    Public Property IsFileOpen() As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    Public Property tipoProcesso() As String
        Get
            Return _tipoProcesso
        End Get
        Set(ByVal value As String)
            _tipoProcesso = value
        End Set
    End Property

    Public Property nrProcesso() As String
        Get
            Return _nrProcesso
        End Get
        Set(ByVal value As String)
            _nrProcesso = value
        End Set
    End Property

    Public Property atoInstauracao() As String
        Get
            Return _atoInstauracao
        End Get
        Set(ByVal value As String)
            _atoInstauracao = value
        End Set
    End Property

    Public Property dataPublicacao() As String
        Get
            Return _dataPublicacao
        End Get
        Set(ByVal value As String)
            _dataPublicacao = value
        End Set
    End Property

    Public Property tipoMeioComunicacao() As String
        Get
            Return _tipoMeioComunicacao
        End Get
        Set(ByVal value As String)
            _tipoMeioComunicacao = value
        End Set
    End Property

    Public Property prazoConclusao() As String
        Get
            Return _prazoConclusao
        End Get
        Set(ByVal value As String)
            _prazoConclusao = value
        End Set
    End Property

    Public Property valorEstimadoDano() As String
        Get
            Return _valorEstimadoDano
        End Get
        Set(ByVal value As String)
            _valorEstimadoDano = value
        End Set
    End Property

    Public Property descricaoSucintaFato() As String
        Get
            Return _descricaoSucintaFato
        End Get
        Set(ByVal value As String)
            _descricaoSucintaFato = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' OpenFile creates this reader, and IsEOF, GetLine and CloseFile use it. It stays Nothing
    ''' until OpenFile succeeds.
    ''' </summary>
    Dim locStreamReader As System.IO.StreamReader
    'Abre arquivo em modo read-only
    Public Sub OpenFile()

        ' Err.Raise throws, so the reader is never created for a missing file.
        If Not IsFileExists() Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TomadaContasEspecial.OpenFile]", Description:="O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 gives one character per byte, so the 703-character check matches the byte
        ' layout.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        ' This raises when no file is open. After closing, the flag is cleared so later read calls
        ' raise.
        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TomadaContasEspecial.CloseFile]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TomadaContasEspecial.IsEOF]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' GetLine raises at end of file, so loops should test this before each GetLine.
        Return locStreamReader.EndOfStream()

    End Function

    Public Sub GetLine()

        Dim linha As String
        Dim hStr As New clsHelper_String

        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TomadaContasEspecial.CloseFile]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TomadaContasEspecial.GetLine]", Description:="Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Accents are removed before the width check, so the check applies to the cleaned line.
        linha = hStr.RemoveAcentos(locStreamReader.ReadLine())

        ' 703 is the sum of the sliced widths: 2+16+16+8+2+3+16+640.
        If (Len(linha) <> 703) Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TomadaContasEspecial.GetLine]", Description:="Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        With Me
            .tipoProcesso = Mid(linha, 1, 2)               'Campo 2 - Alfanumérico - 2
            .nrProcesso = Mid(linha, 3, 16)                'Campo 3 - Alfanumérico - 16 (@conter transmissao = REAL)
            .atoInstauracao = Mid(linha, 19, 16)           'Campo 4 - Numérico - 16
            ' Positions 35-42 are read as yyyymmdd and reshaped: 20170905 becomes 2017-09-05. If
            ' any of the eight characters is a space, the result is an empty string.
            .dataPublicacao = IIf(Mid(linha, 35, 8).Contains(" "), "", Mid(linha, 35, 4) & "-" & Mid(linha, 39, 2) & "-" & Mid(linha, 41, 2))    'Campo 5 - Data - 10
            .tipoMeioComunicacao = Mid(linha, 43, 2)       'Campo 6 - Numérico - 2
            .prazoConclusao = Mid(linha, 45, 3)            'Campo 7 - Numérico - 3
            .valorEstimadoDano = Mid(linha, 48, 16)        'Campo 8 - Numérico - 16
            ' The description keeps its full 640-character width with padding. Unlike in
            ' clsBO_SubEmpenho, it is not filtered with RemoveNaoAlfanumerico.
            .descricaoSucintaFato = Mid(linha, 64, 640)    'Campo 9 - Alfanumérico - 640 (@conter transmissao=REAL)
        End With

    End Sub


End Class
