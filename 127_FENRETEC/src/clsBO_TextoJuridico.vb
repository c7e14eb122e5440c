''' <summary>
''' Reads the fixed-width records of TextoJuridico.txt in the configured folder into this object's
''' properties, one line per GetLine call. The caller opens the file with OpenFile, checks IsEOF
''' before each GetLine, reads the properties after it, and calls CloseFile at the end. The reader
''' field and IsFileOpen tie these calls together. Each line must be exactly 300 characters, and
''' every field is trimmed after slicing. Problems are raised as errors, not returned.
''' </summary>
Public Class clsBO_TextoJuridico

    Private _tipoTextoJuridico As String
    Private _nrTextoJuridico As String
    Private _naturezaTextoJurico As String
    Private _dsEmenta As String
    Private _indicativoLeiOriginal As String
    Private _nrLeiAutorizativa As String
    Private _dataLeiAutorizativa As String
    Private _IsFileOpen As Boolean = False

    Public ReadOnly Property FileName() As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "TextoJuridico.txt"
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

    Public Property tipoTextoJuridico() As String
        Get
            Return _tipoTextoJuridico
        End Get
        Set(ByVal value As String)
            _tipoTextoJuridico = value
        End Set
    End Property

    Public Property nrTextoJuridico() As String
        Get
            Return _nrTextoJuridico
        End Get
        Set(ByVal value As String)
            _nrTextoJuridico = value
        End Set
    End Property

    Public Property naturezaTextoJurico() As String
        Get
            Return _naturezaTextoJurico
        End Get
        Set(ByVal value As String)
            _naturezaTextoJurico = value
        End Set
    End Property

    Public Property dsEmenta() As String
        Get
            Return _dsEmenta
        End Get
        Set(ByVal value As String)
            _dsEmenta = value
        End Set
    End Property

    Public Property indicativoLeiOriginal() As String
        Get
            Return _indicativoLeiOriginal
        End Get
        Set(ByVal value As String)
            _indicativoLeiOriginal = value
        End Set
    End Property

    Public Property nrLeiAutorizativa() As String
        Get
            Return _nrLeiAutorizativa
        End Get
        Set(ByVal value As String)
            _nrLeiAutorizativa = value
        End Set
    End Property

    Public Property dataLeiAutorizativa() As String
        Get
            Return _dataLeiAutorizativa
        End Get
        Set(ByVal value As String)
            _dataLeiAutorizativa = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' OpenFile creates this reader, which IsEOF, GetLine and CloseFile then share. It is Nothing
    ''' until the first successful OpenFile.
    ''' </summary>
    Dim locStreamReader As System.IO.StreamReader
    'Abre arquivo em modo read-only
    Public Sub OpenFile()

        ' Err.Raise throws here, so a missing file leaves the reader and the flag unchanged.
        If Not IsFileExists() Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TextoJuridico.OpenFile]", Description:="O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 maps each byte to one character, which keeps the 300-character width check
        ' aligned with the byte layout.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        ' A call without a prior OpenFile raises. After a close the flag is reset, so a repeated
        ' CloseFile also raises.
        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TextoJuridico.CloseFile]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TextoJuridico.IsEOF]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Test this before every GetLine, because GetLine raises at end of file instead of
        ' returning False.
        Return locStreamReader.EndOfStream()

    End Function

    ''' <summary>
    ''' The function returns True whenever it completes. A closed file, end of file or a wrong line
    ''' width raises an error instead of returning False.
    ''' </summary>
    Public Function GetLine() As Boolean

        Dim linha As String
        Dim hStr As New clsHelper_String

        If Not IsFileOpen Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TextoJuridico.CloseFile]", Description:="O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TextoJuridico.GetLine]", Description:="Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        linha = hStr.RemoveAcentos(locStreamReader.ReadLine())

        ' 300 is the sum of the sliced widths, 2+16+2+255+1+16+8. The check runs on the
        ' accent-stripped line.
        If (Len(linha) <> 300) Then
            Err.Raise(Number:=vbObjectError, Source:="[clsBO_TextoJuridico.GetLine]", Description:="Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        With Me
            ' Every field is trimmed, so padding is removed and an all-blank field becomes an
            ' empty string.
            .tipoTextoJuridico = Trim(Mid(linha, 1, 2))              'Campo 2 - Numérico - 2
            .nrTextoJuridico = Trim(Mid(linha, 3, 16))               'Campo 3 - Numérico - 16
            .naturezaTextoJurico = Trim(Mid(linha, 19, 2))           'Campo 4 - Alfanumérico - 2
            .dsEmenta = Trim(Mid(linha, 21, 255))                    'Campo 5 - Numérico - 255
            .indicativoLeiOriginal = Trim(Mid(linha, 276, 1))        'Campo 6 - Numérico - 1
            .nrLeiAutorizativa = Trim(Mid(linha, 277, 16))           'Campo 7 - Alfanumérico - 16
            ' The eight characters at 293-300 are read as yyyymmdd and become yyyy-mm-dd: 19980701
            ' gives 1998-07-01. If any of the eight is a space, the date is empty.
            .dataLeiAutorizativa = IIf(Mid(linha, 293, 8).Contains(" "), "", Trim(Mid(linha, 293, 4) & "-" & Mid(linha, 297, 2) & "-" & Mid(linha, 299, 2)))    'Campo 8 - Data - 10
        End With

        Return True

    End Function

End Class
