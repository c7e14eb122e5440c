' Reads liquidation records from a fixed-width text file where each line must be exactly 61
' characters, exposing the current line's fields as string properties. The sequence is OpenFile,
' then IsEOF and GetLine in a loop, then CloseFile. Properties must be read after each GetLine,
' before the next one replaces them. The private StreamReader and the IsFileOpen flag carry state
' between calls, and calls on a closed or exhausted file raise errors through Err.Raise.
Imports System.Data.SqlClient
Imports System.ServiceModel.Channels

Public Class clsBO_Liquidacao

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _nrSubEmpenho As String
    Private _dataLiquidacao As String
    Private _valorLiquidacao As String

    ' LOCAIS
    Private _IsFileOpen As Boolean = False
    ''' <summary>
    ''' Lives from OpenFile to CloseFile; reads and end-of-file checks all go through this single
    ''' reader.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\Liquidacao.txt"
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

    Public Property nrSubEmpenho() As String
        Get
            Return _nrSubEmpenho
        End Get
        Set(value As String)
            _nrSubEmpenho = value
        End Set
    End Property

    Public Property dataLiquidacao() As String
        Get
            Return _dataLiquidacao
        End Get
        Set(value As String)
            _dataLiquidacao = value
        End Set
    End Property

    Public Property valorLiquidacao() As String
        Get
            Return _valorLiquidacao
        End Get
        Set(value As String)
            _valorLiquidacao = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(FileName)
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_Liquidacao.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' The single-byte encoding keeps character positions equal to byte positions, which the
        ' fixed columns in GetLine depend on.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_Liquidacao.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_Liquidacao.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' True once every line has been read; GetLine raises in that state, so test this before
        ' each read.
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim objclsHelper_String As New clsHelper_String
        Dim BufferLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_Liquidacao.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Stops a read past the final line instead of leaving the last record's values in the
        ' properties.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_Liquidacao.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Accents are stripped first, so the length rule below is checked against the cleaned
        ' text.
        BufferLine = objclsHelper_String.RemoveAcentos(locStreamReader.ReadLine)

        ' 5 unit + 16 empenho + 16 subempenho + 8 date + 16 value = 61; any other length is
        ' rejected.
        If Len(BufferLine) <> 61 Then
            Err.Raise(vbObjectError, "[clsBO_Liquidacao.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        cdUnidadeOrcamentaria = Mid(BufferLine, 1, 5)
        nrEmpenho = Mid(BufferLine, 6, 16)
        nrSubEmpenho = Mid(BufferLine, 22, 16)
        ' Columns 38-45 become "d1d2d3d4-d5d6-d7d8" by inserting hyphens after the fourth and
        ' sixth characters; a space anywhere in them yields an empty date.
        dataLiquidacao = IIf(Mid(BufferLine, 38, 8).Contains(" "), "", Mid(BufferLine, 38, 4) & "-" & Mid(BufferLine, 42, 2) & "-" & Mid(BufferLine, 44, 2))
        ' The value is the last 16 columns, 46-61, returned as raw text including any padding.
        valorLiquidacao = Mid(BufferLine, 46, 16)

    End Sub

End Class
