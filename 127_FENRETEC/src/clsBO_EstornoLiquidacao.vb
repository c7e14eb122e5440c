' Loads liquidation-reversal records from a fixed-width text file into the class's string
' properties, one record of exactly 324 characters per line. The caller opens the file with
' OpenFile, then loops on IsEOF and GetLine, and finishes with CloseFile. Properties must be read
' after each GetLine, because the next call overwrites them. The private StreamReader and the
' IsFileOpen flag carry state between these calls, and each call raises an error through Err.Raise
' when made out of order. Fields stay as text; only the two dates are reshaped.
Imports System.Data.SqlClient
Imports System.ServiceModel.Channels

Public Class clsBO_EstornoLiquidacao

    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _nrSubEmpenho As String
    Private _dataLiquidacao As String
    Private _dataEstorno As String
    Private _dsEstorno As String
    Private _valorEstorno As String

    ' LOCAIS
    Private _IsFileOpen As Boolean = False
    ''' <summary>
    ''' Created by OpenFile and released by CloseFile; GetLine and IsEOF read from it only while
    ''' IsFileOpen is True.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader

    Public ReadOnly Property FileName As String
        Get
            ' Recomputed on every access, so IsFileExists, OpenFile and the error messages all use
            ' the current value of the shared directory parameter.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\EstornoLiquidacao.txt"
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

    Public Property dataEstorno() As String
        Get
            Return _dataEstorno
        End Get
        Set(value As String)
            _dataEstorno = value
        End Set
    End Property

    Public Property dsEstorno As String
        Get
            Return _dsEstorno
        End Get
        Set(value As String)
            _dsEstorno = value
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
        ' Checking first turns a missing file into a raised error whose message carries the full
        ' path, instead of an exception from the StreamReader constructor.
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_EstornoLiquidacao.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        ' ISO-8859-1 maps each byte to one character, so the column positions GetLine uses
        ' correspond directly to byte positions in the file.
        locStreamReader = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoLiquidacao.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoLiquidacao.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' EndOfStream becomes True once every line has been consumed, so loop while this returns
        ' False and call GetLine once per pass.
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim objclsHelper_String As New clsHelper_String
        Dim BufferLine As String

        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_EstornoLiquidacao.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Reading past the last line raises an error, so the properties never silently keep the
        ' previous record's values.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_EstornoLiquidacao.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Accents are stripped before the length check, so the 324-character rule applies to the
        ' helper's output, not to the raw line.
        BufferLine = objclsHelper_String.RemoveAcentos(locStreamReader.ReadLine)

        ' The layout adds up to 324 characters: 5 unit + 16 empenho + 16 subempenho + 8
        ' liquidation date + 8 reversal date + 255 description + 16 value. Any other length,
        ' including an empty line, is rejected.
        If Len(BufferLine) <> 324 Then
            Err.Raise(vbObjectError, "[clsBO_EstornoLiquidacao.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        cdUnidadeOrcamentaria = Mid(BufferLine, 1, 5)
        nrEmpenho = Mid(BufferLine, 6, 16)
        nrSubEmpenho = Mid(BufferLine, 22, 16)
        ' Columns 38-45 are read as four year, two month and two day characters, so d1..d8 becomes
        ' "d1d2d3d4-d5d6-d7d8". If any of the eight is a space, the result is an empty string; the
        ' characters are not checked to be digits.
        dataLiquidacao = IIf(Mid(BufferLine, 38, 8).Contains(" "), "", Mid(BufferLine, 38, 4) & "-" & Mid(BufferLine, 42, 2) & "-" & Mid(BufferLine, 44, 2))
        dataEstorno = IIf(Mid(BufferLine, 46, 8).Contains(" "), "", Mid(BufferLine, 46, 4) & "-" & Mid(BufferLine, 50, 2) & "-" & Mid(BufferLine, 52, 2))
        ' The description spans columns 54-308 and the value spans 309-324; both keep their
        ' padding spaces at this point.
        dsEstorno = Mid(BufferLine, 54, 255)
        valorEstorno = Mid(BufferLine, 309, 16)

        ' Capping the length after cleaning keeps the description at no more than 255 characters,
        ' whatever the helper returns.
        dsEstorno = Left(objclsHelper_String.RemoveNaoAlfanumerico(dsEstorno), 255)

    End Sub

End Class
