' Reads payment-reversal records from a fixed-width text file whose lines must be exactly 69
' characters, exposing the fields of the current line as string properties. The expected order is
' OpenFile, then a loop of IsEOF and GetLine, then CloseFile. Read the properties after every
' GetLine, because each call overwrites them. The private StreamReader and the IsFileOpen flag
' carry state between calls, and any call made while the file is closed or already exhausted
' raises an error via Err.Raise. This record has no description field, and both dates come before
' the subempenho number.
Imports System.Data.SqlClient
Imports System.ServiceModel.Channels

Public Class clsBO_EstornoPagamento

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _dataPagamento As String
    Private _dataEstorno As String
    Private _nrSubEmpenho As String
    Private _valorEstorno As String

    ' LOCAIS
    Private _IsFileOpen As Boolean = False
    ''' <summary>
    ''' Nothing until OpenFile runs; CloseFile closes it but leaves the reference in place, and
    ''' IsFileOpen is what the other methods test.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\EstornoPagamento.txt"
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

    Public Property dataPagamento As String
        Get
            Return _dataPagamento
        End Get
        Set(value As String)
            _dataPagamento = value
        End Set
    End Property

    Public Property dataEstorno As String
        Get
            Return _dataEstorno
        End Get
        Set(value As String)
            _dataEstorno = value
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

    Public Property valorEstorno() As String
        Get
            Return _valorEstorno
        End Get
        Set(value As String)
            _valorEstorno = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()
        ' A missing file raises an error naming the full path, so the reader is never constructed
        ' on an absent file.
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_EstornoPagamento.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' A single-byte encoding keeps one character per byte, so the fixed column offsets below
        ' line up with the file's bytes.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoPagamento.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoPagamento.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Returns True when no lines remain; GetLine raises if called in that state, so callers
        ' test this first.
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim objclsHelper_String As New clsHelper_String
        Dim BufferLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoPagamento.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Guards against reading beyond the last record, which would otherwise leave the
        ' properties unchanged or fail later.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_EstornoPagamento.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Accent removal happens before validation, so the 69-character check applies to the
        ' cleaned text.
        BufferLine = objclsHelper_String.RemoveAcentos(locStreamReader.ReadLine)

        ' 5 unit + 16 empenho + 8 payment date + 8 reversal date + 16 subempenho + 16 value = 69.
        ' Blank or truncated lines fail here.
        If Len(BufferLine) <> 69 Then
            Err.Raise(vbObjectError, "[clsBO_EstornoPagamento.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        cdUnidadeOrcamentaria = Mid(BufferLine, 1, 5)
        nrEmpenho = Mid(BufferLine, 6, 16)
        ' Hyphens are inserted after the fourth and sixth characters of columns 22-29, giving
        ' "d1d2d3d4-d5d6-d7d8". A single space anywhere in that range makes the whole date an
        ' empty string.
        dataPagamento = IIf(Mid(BufferLine, 22, 8).Contains(" "), "", Mid(BufferLine, 22, 4) & "-" & Mid(BufferLine, 26, 2) & "-" & Mid(BufferLine, 28, 2))
        dataEstorno = IIf(Mid(BufferLine, 30, 8).Contains(" "), "", Mid(BufferLine, 30, 4) & "-" & Mid(BufferLine, 34, 2) & "-" & Mid(BufferLine, 36, 2))
        ' The subempenho number follows both dates at columns 38-53, unlike the layouts where it
        ' comes right after empenho.
        nrSubEmpenho = Mid(BufferLine, 38, 16)
        ' The value occupies the last 16 columns, 54-69, and is kept as raw text with no numeric
        ' parsing.
        valorEstorno = Mid(BufferLine, 54, 16)

    End Sub

End Class
