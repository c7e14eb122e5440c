''' <summary>
''' Reads a fixed-width text file of publication records and exposes the fields of the current line
''' as string properties. OpenFile creates the shared reader and sets the open flag. IsEOF and
''' GetLine then walk the file line by line, and CloseFile releases it. GetLine requires
''' 131-character lines, turns the one date into dash form, and keeps the 100-character name with
''' its padding.
''' </summary>
Public Class clsBO_Publicidade

    Private _tipoTextoJuridico As String
    Private _nrTextoJuridico As String
    Private _dataPublicacao As String
    Private _nrSequencial As String
    Private _tipoMeioComunicacao As String
    Private _nomeVeiculoComunicacao As String
    Private _indicativoReaberturaPrazo As String

    ''' <summary>
    ''' Set by OpenFile and cleared by CloseFile; the other reader methods raise while it is False.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Private locStreamReader As IO.StreamReader

    Public ReadOnly Property FileName As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "Publicidade.txt"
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

    Public Property tipoTextoJuridico() As String
        Get
            Return _tipoTextoJuridico
        End Get
        Set(value As String)
            _tipoTextoJuridico = value
        End Set
    End Property

    Public Property nrTextoJuridico() As String
        Get
            Return _nrTextoJuridico
        End Get
        Set(value As String)
            _nrTextoJuridico = value
        End Set
    End Property

    Public Property dataPublicacao() As String
        Get
            Return _dataPublicacao
        End Get
        Set(value As String)
            _dataPublicacao = value
        End Set
    End Property

    Public Property nrSequencial() As String
        Get
            Return _nrSequencial
        End Get
        Set(value As String)
            _nrSequencial = value
        End Set
    End Property

    Public Property tipoMeioComunicacao() As String
        Get
            Return _tipoMeioComunicacao
        End Get
        Set(value As String)
            _tipoMeioComunicacao = value
        End Set
    End Property

    Public Property nomeVeiculoComunicacao() As String
        Get
            Return _nomeVeiculoComunicacao
        End Get
        Set(value As String)
            _nomeVeiculoComunicacao = value
        End Set
    End Property

    Public Property indicativoReaberturaPrazo() As String
        Get
            Return _indicativoReaberturaPrazo
        End Get
        Set(value As String)
            _indicativoReaberturaPrazo = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean

        IsFileExists = IO.File.Exists(Me.FileName)

    End Function

    Public Sub OpenFile()

        If Not Me.IsFileExists Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi localizado!",
                      Source:="[clsBO_Publicidade.OpenFile]", HelpFile:="")
        End If

        ' ISO-8859-1 decodes one byte to one character, keeping the 131-character check aligned
        ' with the file layout.
        locStreamReader = New IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        Me.IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_Publicidade.CloseFile]", HelpFile:="")
        End If

        locStreamReader.Close()
        Me.IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_Publicidade.IsEOF]", HelpFile:="")
        End If

        IsEOF = locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim objHelperString As New clsHelper_String
        Dim locStr As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_Publicidade.GetLine]", HelpFile:="")
        End If

        ' Prevents ReadLine from being called at the end of the stream, where it would return
        ' Nothing.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, Description:="Ponteiro de leitura do arquivo " & Me.FileName & " posicionado no final!",
                      Source:="[clsBO_Publicidade.GetLine]", HelpFile:="")
        End If

        ' ReadLine strips the terminator, so the check below sees only the record text returned by
        ' RemoveAcentos.
        locStr = objHelperString.RemoveAcentos(locStreamReader.ReadLine)


        ' A wrong length raises before any property changes, so the old values stay and the bad
        ' line is skipped.
        If Len(locStr) <> 131 Then
            Err.Raise(vbObjectError, Description:="Estrutura do arquivo inválida para envio! " & Me.FileName & "!",
                      Source:="[clsBO_Publicidade.GetLine]", HelpFile:="")
        End If

        ' 1-based slices: 1-2, 3-18, 19-26, 27-28, 29-30, 31-130 and 131, which total 131.
        Me.tipoTextoJuridico = Mid(locStr, 1, 2)
        Me.nrTextoJuridico = Mid(locStr, 3, 16)
        ' 12345678 becomes 1234-56-78; a space anywhere in the eight characters yields an empty
        ' string.
        Me.dataPublicacao = IIf(Mid(locStr, 19, 8).Contains(" "), "", Mid(locStr, 19, 4) & "-" & Mid(locStr, 23, 2) & "-" & Mid(locStr, 25, 2))
        Me.nrSequencial = Mid(locStr, 27, 2)
        Me.tipoMeioComunicacao = Mid(locStr, 29, 2)
        ' Since the line length is fixed at 131, this slice is always exactly 100 characters,
        ' trailing spaces included.
        Me.nomeVeiculoComunicacao = Mid(locStr, 31, 100)
        ' The final character of the line, taken alone.
        Me.indicativoReaberturaPrazo = Mid(locStr, 131, 1)

    End Sub

End Class
