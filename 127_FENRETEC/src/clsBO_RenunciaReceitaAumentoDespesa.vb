' Reads a fixed-width text file whose lines are 424 characters long and loads each line's year,
' sequence number, description and value into properties. The expected order is OpenFile, then
' IsEOF and GetLine in a loop with the properties read after each GetLine, then CloseFile. The
' reader and the open flag live in the instance. IsEOF, GetLine and CloseFile raise an error if
' the flag shows the file was never opened.
Imports JALTENOR.CP.DAL

Public Class clsBO_RenunciaReceitaAumentoDespesa

    Private _AnoLDO As Integer
    Private _NumeroSequencial As Integer
    Private _Descricao As String
    Private _Valor As String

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
            ' Recomputed from clsBO_ParametrosSistema.enderecoArquivoXML on each access, so
            ' OpenFile and the error messages follow the current setting.
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\RenunciaReceitaAumentoDespesa.txt"
        End Get
    End Property

    Public Property AnoLDO() As Integer
        Get
            AnoLDO = _AnoLDO
        End Get
        Set(ByVal intValue As Integer)
            _AnoLDO = intValue
        End Set
    End Property


    Public Property NumeroSequencial() As Integer
        Get
            NumeroSequencial = _NumeroSequencial
        End Get
        Set(ByVal intValue As Integer)
            _NumeroSequencial = intValue
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = _Descricao
        End Get
        Set(ByVal value As String)
            _Descricao = value
        End Set
    End Property

    Public Property Valor() As String
        Get
            Valor = _Valor
        End Get
        Set(ByVal value As String)
            _Valor = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        IsFileExists = System.IO.File.Exists(FileName)
    End Function

    ''' <summary>
    ''' A missing file raises before the reader is built. The ISO-8859-1 decoding maps each byte to
    ''' one character.
    ''' </summary>
    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_RenunciaReceitaAumentoDespesa.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_RenunciaReceitaAumentoDespesa.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_RenunciaReceitaAumentoDespesa.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function


    ''' <summary>
    ''' Consumes one line per call. A failed check leaves the properties holding the last good
    ''' record.
    ''' </summary>
    Public Sub GetLine()
        Dim objHelper_String As New clsHelper_String
        Dim strLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_RenunciaReceitaAumentoDespesa.GetLine]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Checking this before ReadLine guarantees a non-Nothing line for Len and Mid.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_RenunciaReceitaAumentoDespesa.GetLine]",
                                    "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        'Transforma todos carateres acentuados em não acentuados
        strLine = objHelper_String.RemoveAcentos(locStreamReader.ReadLine())


        ' The fields below cover positions 1–407 and 409–424, ending at 424. A line of any other
        ' length is rejected.
        If Len(strLine) <> 424 Then
            Err.Raise(vbObjectError, "[clsBO_RenunciaReceitaAumentoDespesa.GetLine]",
                        "Estrutura do arquivo inválida para envio! " & FileName + "!")
        End If

        ' Positions 1–4 and 5–8 go through CInt, which raises on spaces or letters. If only the
        ' second conversion fails, AnoLDO is already overwritten.
        Me.AnoLDO = CInt(Mid(strLine, 1, 4))
        Me.NumeroSequencial = CInt(Mid(strLine, 5, 4))
        ' Positions 9–407, 399 characters, are taken untrimmed.
        Me.Descricao = Mid(strLine, 9, 399)
        ' Positions 409–424 are stored as text, padding included, not as a number.
        Me.Valor = Mid(strLine, 409, 16)

    End Sub

#End Region


End Class
