' Reads debt-movement records from a fixed-width text file into string properties, with each line
' required to be exactly 42 characters. Callers use OpenFile, then loop on IsEOF and GetLine, then
' call CloseFile. The properties are read after each GetLine, before the next call overwrites
' them. The private StreamReader and the IsFileOpen flag link these calls, and out-of-order calls
' raise errors via Err.Raise. Unlike the other record types, there is no unit or empenho code;
' each line starts with an authorizing-law number.
Imports System.Data.SqlClient
Imports System.ServiceModel.Channels

Public Class clsBO_MovimentoDivida

    Private _nrLeiAutorizadora As String
    Private _dataMovimento As String
    Private _tipoMovimentoDivida As String
    Private _valorMovimentacao As String

    ' LOCAIS
    Private _IsFileOpen As Boolean = False
    ''' <summary>
    ''' Created in OpenFile and closed in CloseFile; every GetLine advances it by one line.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\MOVIMENTODIVIDA.txt"
        End Get
    End Property

    Public Property IsFileOpen As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    Public Property nrLeiAutorizadora() As String
        Get
            Return _nrLeiAutorizadora
        End Get
        Set(value As String)
            _nrLeiAutorizadora = value
        End Set
    End Property

    Public Property dataMovimento() As String
        Get
            Return _dataMovimento
        End Get
        Set(value As String)
            _dataMovimento = value
        End Set
    End Property

    Public Property tipoMovimentoDivida() As String
        Get
            Return _tipoMovimentoDivida
        End Get
        Set(value As String)
            _tipoMovimentoDivida = value
        End Set
    End Property

    Public Property valorMovimentacao() As String
        Get
            Return _valorMovimentacao
        End Get
        Set(value As String)
            _valorMovimentacao = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_MovimentoDivida.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 maps one byte to one character, keeping the 42-column layout aligned with the
        ' file's bytes.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_MovimentoDivida.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_MovimentoDivida.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Returns True after the last line; callers loop while it is False.
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim objclsHelper_String As New clsHelper_String
        Dim BufferLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_MovimentoDivida.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Reading when no lines remain raises instead of returning stale property values.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_MovimentoDivida.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' The cleaned line, not the raw one, is what the length check measures.
        BufferLine = objclsHelper_String.RemoveAcentos(locStreamReader.ReadLine)

        ' 16 law number + 8 date + 2 movement type + 16 value = 42; shorter, longer or empty lines
        ' raise an error.
        If Len(BufferLine) <> 42 Then
            Err.Raise(vbObjectError, "[clsBO_MovimentoDivida.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        nrLeiAutorizadora = Mid(BufferLine, 1, 16)
        ' Columns 17-24 are split 4-2-2 with hyphens into "d1d2d3d4-d5d6-d7d8"; any space among
        ' them gives an empty string.
        dataMovimento = IIf(Mid(BufferLine, 17, 8).Contains(" "), "", Mid(BufferLine, 17, 4) & "-" & Mid(BufferLine, 21, 2) & "-" & Mid(BufferLine, 23, 2))
        ' The two-character movement type at columns 25-26 is kept as text; no allowed codes are
        ' checked here.
        tipoMovimentoDivida = Mid(BufferLine, 25, 2)
        ' The value fills columns 27-42, the end of the record, and is not parsed as a number.
        valorMovimentacao = Mid(BufferLine, 27, 16)

    End Sub

End Class
