' Reads a fixed-width text file of 20-character records, one per line, splitting each into a
' numeric component code and a value. The caller opens the file, loops on IsEOF and GetLine, reads
' CodigoComponente and ValorComponente after each call, then closes the file. IsEOF, GetLine and
' CloseFile raise an error unless OpenFile has set the open flag.
Imports JALTENOR.CP.DAL

Public Class clsBO_ComponenteFiscal

    Private _NumeroSequencial As Integer

    Private _codigoComponente As Integer
    Private _valorComponente As String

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
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\ComponenteFiscal.txt"
        End Get
    End Property

    ''' <summary>
    ''' Exposed as String but stored as Integer. The setter runs CInt, which raises on non-numeric
    ''' text, and the getter converts back, so a code read as "0012" comes out as "12".
    ''' </summary>
    Public Property CodigoComponente() As String
        Get
            CodigoComponente = _codigoComponente
        End Get
        Set(ByVal strValue As String)
            _codigoComponente = CInt(strValue)
        End Set
    End Property

    Public Property ValorComponente() As String
        Get
            ValorComponente = _valorComponente
        End Get
        Set(ByVal strValue As String)
            _valorComponente = strValue
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        IsFileExists = System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_ComponenteFiscal.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        ' Reached only when the file exists, because Err.Raise throws. ISO-8859-1 maps each byte
        ' to one character, so line lengths count bytes.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_ComponenteFiscal.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_ComponenteFiscal.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function


    ''' <summary>
    ''' Reads one line and rejects it unless it is exactly 20 characters after accent removal.
    ''' Checking EndOfStream ahead of ReadLine keeps strLine from being Nothing.
    ''' </summary>
    Public Sub GetLine()
        Dim objHelper_String As New clsHelper_String
        Dim strLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_ComponenteFiscal.GetLine]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_ComponenteFiscal.GetLine]",
                                    "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        'Transforma todos carateres acentuados em não acentuados
        strLine = objHelper_String.RemoveAcentos(locStreamReader.ReadLine())


        If Len(strLine) <> 20 Then
            Err.Raise(vbObjectError, "[clsBO_ComponenteFiscal.GetLine]",
                        "Estrutura do arquivo inválida para envio! " & FileName + "!")
        End If

        ' Positions 1–4 go through the CodigoComponente setter, so non-digits raise here even
        ' though the length check passed.
        Me.CodigoComponente = Mid(strLine, 1, 4)
        ' Mid returns only what remains when the requested length runs past the end, so this takes
        ' positions 5–20, sixteen characters.
        Me.ValorComponente = Mid(strLine, 5, 20)


    End Sub

#End Region


End Class
