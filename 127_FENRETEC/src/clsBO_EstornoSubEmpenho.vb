' Reads subempenho-reversal records from a fixed-width text file into string properties, requiring
' every line to be exactly 332 characters. Callers must call OpenFile first, then alternate IsEOF
' and GetLine, and end with CloseFile. Properties reflect only the most recent GetLine. The
' private StreamReader and the IsFileOpen flag are shared by all these methods. A call on a closed
' or exhausted file raises through Err.Raise. The record carries its own reversal number, a single
' date and a free-text reason.
Imports System.Data.SqlClient
Imports System.ServiceModel.Channels
Imports System.IO

Public Class clsBO_EstornoSubEmpenho

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _nrSubEmpenho As String
    Private _nrEstornoSubEmpenho As String
    Private _dataEstornoSubEmpenho As String
    Private _dsMotivoEstorno As String
    Private _valorEstorno As String

    ' LOCAIS
    Private _IsFileOpen As Boolean = False
    ''' <summary>
    ''' Opened by OpenFile and closed by CloseFile; every read goes through this one reader, so one
    ''' instance handles one pass over the file.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\EstornoSubEmpenho.txt"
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

    Public Property nrEstornoSubEmpenho() As String
        Get
            Return _nrEstornoSubEmpenho
        End Get
        Set(value As String)
            _nrEstornoSubEmpenho = value
        End Set
    End Property

    Public Property dataEstornoSubEmpenho() As String
        Get
            Return _dataEstornoSubEmpenho
        End Get
        Set(value As String)
            _dataEstornoSubEmpenho = value
        End Set
    End Property

    Public Property dsMotivoEstorno() As String
        Get
            Return _dsMotivoEstorno
        End Get
        Set(value As String)
            _dsMotivoEstorno = value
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
        ' Uses the System.IO import, so this resolves to System.IO.File.Exists on the full path
        ' built by FileName.
        Return File.Exists(FileName)
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_EstornoSubEmpenho.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 gives one character per byte, keeping the column offsets in GetLine aligned
        ' with the file contents.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoSubEmpenho.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoSubEmpenho.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Becomes True after the final line is read; loop on Not IsEOF and call GetLine inside.
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim objclsHelper_String As New clsHelper_String
        Dim BufferLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoSubEmpenho.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Prevents a read when no lines remain, so the properties never hold a stale record.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_EstornoSubEmpenho.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Accents are removed before measuring, so the required length refers to the cleaned line.
        BufferLine = objclsHelper_String.RemoveAcentos(locStreamReader.ReadLine)

        ' 5 unit + 16 empenho + 16 subempenho + 16 reversal number + 8 date + 255 reason + 16
        ' value = 332. Any other length raises an error.
        If Len(BufferLine) <> 332 Then
            Err.Raise(vbObjectError, "[clsBO_EstornoSubEmpenho.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        cdUnidadeOrcamentaria = Mid(BufferLine, 1, 5)
        nrEmpenho = Mid(BufferLine, 6, 16)
        nrSubEmpenho = Mid(BufferLine, 22, 16)
        nrEstornoSubEmpenho = Mid(BufferLine, 38, 16)
        ' The date occupies columns 54-61 and becomes "d1d2d3d4-d5d6-d7d8"; if any of those
        ' characters is a space, it becomes an empty string.
        dataEstornoSubEmpenho = IIf(Mid(BufferLine, 54, 8).Contains(" "), "", Mid(BufferLine, 54, 4) & "-" & Mid(BufferLine, 58, 2) & "-" & Mid(BufferLine, 60, 2))
        ' The reason spans columns 54+8=62 through 316, and the value takes the last 16 columns,
        ' 317-332.
        dsMotivoEstorno = Mid(BufferLine, 62, 255)
        valorEstorno = Mid(BufferLine, 317, 16)

        ' After non-alphanumeric characters are removed, the result is cut to at most 255
        ' characters, whatever the helper returns.
        dsMotivoEstorno = Left(objclsHelper_String.RemoveNaoAlfanumerico(dsMotivoEstorno), 255)
    End Sub

End Class
