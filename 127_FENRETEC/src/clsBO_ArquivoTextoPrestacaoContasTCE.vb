' Reads ArquivoTextoPrestacaoContasTCE.txt from the configured directory as fixed-width ISO-8859-1
' records of 120 characters each. Each GetLine call fills tipoProcesso, nrProcesso, nomeArquivo
' and tipoArquivotexto from the next line. The call order is OpenFile, GetLine while IsEOF is
' False, then CloseFile. All three share the private StreamReader and the IsFileOpen flag, and
' they raise through Err.Raise when that order is broken.
Imports System.IO

Public Class clsBO_ArquivoTextoPrestacaoContasTCE

    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivoTextoPrestacaoContasTCE.txt"
        End Get
    End Property


    Public Property IsFileOpen As Boolean = False

    Private locStreamReader As StreamReader

    Public Property tipoProcesso As String
    Public Property nrProcesso As String
    Public Property nomeArquivo As String
    Public Property tipoArquivotexto As String


    Public Function IsFileExists() As Boolean
        Return File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        ' The error is raised before any StreamReader exists, so IsFileOpen stays False for a
        ' missing file.
        If (Not IsFileExists()) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTextoPrestacaoContasTCE.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTextoPrestacaoContasTCE.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        ' Closing releases the file. Resetting IsFileOpen makes further reads raise until the file
        ' is opened again.
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTextoPrestacaoContasTCE.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim cls As New clsHelper_String

        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTextoPrestacaoContasTCE.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Reading at end of stream is refused here instead of passing a missing line to
        ' RemoveAcentos.
        If (locStreamReader.EndOfStream) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTextoPrestacaoContasTCE.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        Dim str As String = cls.RemoveAcentos(locStreamReader.ReadLine())
        ' The layout has the same widths as ArquivoTexto: 2 + 16 + 100 + 2 = 120. The final
        ' two-character field sits at columns 119–120.
        If (Len(str) <> 120) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTextoPrestacaoContasTCE.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' The values are taken with 1-based Mid and kept untrimmed, including trailing padding.
        Me.tipoProcesso = Mid(str, 1, 2)
        Me.nrProcesso = Mid(str, 3, 16)
        Me.nomeArquivo = Mid(str, 19, 100)
        Me.tipoArquivotexto = Mid(str, 119, 2)
    End Sub


End Class
