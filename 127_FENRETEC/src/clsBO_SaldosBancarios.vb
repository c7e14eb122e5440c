''' <summary>
''' Reads a fixed-width text file of bank balance records and exposes the fields of the current line
''' as string properties. OpenFile creates the shared StreamReader and sets the open flag; IsEOF and
''' GetLine then step through the file, and CloseFile releases it. IsEOF, GetLine and CloseFile
''' raise an error if the file is not open. GetLine accepts only 41-character lines and copies four
''' fixed slices verbatim.
''' </summary>
Public Class clsBO_SaldosBancarios

    Private _codigoBanco As String
    Private _codigoAgencia As String
    Private _codigoContaBancaria As String
    Private _valorSaldo As String
    Private _chaveAcesso As String
    ''' <summary>
    ''' OpenFile sets this and CloseFile clears it; IsEOF, GetLine and CloseFile check it before
    ''' using locStreamReader.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Private locStreamReader As IO.StreamReader

    Public Property CodigoBanco() As String
        Get
            Return _codigoBanco
        End Get
        Set(value As String)
            _codigoBanco = value
        End Set
    End Property
    Public Property CodigoAgencia() As String
        Get
            Return _codigoAgencia
        End Get
        Set(value As String)
            _codigoAgencia = value
        End Set
    End Property
    Public Property CodigoContaBancaria() As String
        Get
            Return _codigoContaBancaria
        End Get
        Set(value As String)
            _codigoContaBancaria = value
        End Set
    End Property
    Public Property ValorSaldo() As String
        Get
            Return _valorSaldo
        End Get
        Set(value As String)
            _valorSaldo = value
        End Set
    End Property
    Public Property ChaveAcesso() As String
        Get
            Return _chaveAcesso
        End Get
        Set(value As String)
            _chaveAcesso = value
        End Set
    End Property

    Public Property IsFileOpen As Boolean
        Get
            IsFileOpen = _IsFileOpen
        End Get
        Set(value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilt on each access from clsBO_ParametrosSistema.enderecoArquivoXML plus a backslash and
    ''' SaldosBancarios.txt.
    ''' </summary>
    Public ReadOnly Property FileName As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "SaldosBancarios.txt"
        End Get
    End Property

    Public Function IsFileExists() As Boolean

        IsFileExists = IO.File.Exists(Me.FileName)

    End Function

    Public Sub OpenFile()

        ' Err.Raise throws, so no reader is created and the flag stays False when the file is
        ' missing.
        If Not Me.IsFileExists Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi localizado!",
                      Source:="[clsBO_SaldosBancarios.OpenFile]", HelpFile:="")
        End If

        ' One character per byte under ISO-8859-1, so the 41-character check matches the byte
        ' layout.
        locStreamReader = New IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        Me.IsFileOpen = True

    End Sub

    Public Sub CloseFile()

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_SaldosBancarios.CloseFile]", HelpFile:="")
        End If

        locStreamReader.Close()
        Me.IsFileOpen = False

    End Sub

    Public Function IsEOF() As Boolean

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_SaldosBancarios.IsEOF]", HelpFile:="")
        End If

        IsEOF = locStreamReader.EndOfStream

    End Function

    Public Sub GetLine()

        Dim objHelperString As New clsHelper_String
        Dim locStr As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError, Description:="O arquivo " & Me.FileName & " não foi aberto anteriormente!",
                      Source:="[clsBO_SaldosBancarios.GetLine]", HelpFile:="")
        End If

        ' Stops ReadLine from running at the end of the stream, where it would return Nothing.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, Description:="Ponteiro de leitura do arquivo " & Me.FileName & " posicionado no final!",
                      Source:="[clsBO_SaldosBancarios.GetLine]", HelpFile:="")
        End If

        locStr = objHelperString.RemoveAcentos(locStreamReader.ReadLine)


        ' Measured after RemoveAcentos. A mismatch raises before any property is assigned, leaving
        ' the previous record's values while the line is already consumed.
        If Len(locStr) <> 41 Then
            Err.Raise(vbObjectError, Description:="Estrutura do arquivo inválida para envio! " & Me.FileName & "!",
                      Source:="[clsBO_SaldosBancarios.GetLine]", HelpFile:="")
        End If

        ' 1-based slices: 1-4, 5-10, 11-25 and 26-41, which cover all 41 characters.
        Me.CodigoBanco = Mid(locStr, 1, 4)
        Me.CodigoAgencia = Mid(locStr, 5, 6)
        Me.CodigoContaBancaria = Mid(locStr, 11, 15)
        ' The balance stays as raw 16-character text; nothing here converts it to a number.
        Me.ValorSaldo = Mid(locStr, 26, 16)

    End Sub

End Class
