' Parses ArquivoTexto.txt, a fixed-width ISO-8859-1 file in the configured directory, one
' 120-character line per GetLine call into four string properties. Each call overwrites the
' previous values. Callers open with OpenFile, loop on GetLine while IsEOF is False, and finish
' with CloseFile. These steps share one StreamReader and are guarded by IsFileOpen.
Imports System.IO

Public Class clsBO_ArquivoTexto

    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivoTexto.txt"
        End Get
    End Property


    Public Property IsFileOpen As Boolean = False

    Private locStreamReader As StreamReader

    Public Property tipoTextoJuridico As String
    Public Property nrTextoJuridico As String
    Public Property nomeArquivo As String
    Public Property naturezaArquivoTexto As String


    Public Function IsFileExists() As Boolean
        Return File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        ' The existence check raises before the reader is created, so a missing file leaves
        ' IsFileOpen False.
        If (Not IsFileExists()) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTexto.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTexto.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        ' IsFileOpen is cleared after closing, so later IsEOF or GetLine calls raise until
        ' OpenFile is called again.
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTexto.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim cls As New clsHelper_String

        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTexto.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Stops a read past the last line before ReadLine returns nothing to parse.
        If (locStreamReader.EndOfStream) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTexto.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        Dim str As String = cls.RemoveAcentos(locStreamReader.ReadLine())
        ' The record width is 2 + 16 + 100 + 2 = 120 characters, counted after RemoveAcentos.
        If (Len(str) <> 120) Then
            Err.Raise(vbObjectError, "[clsBO_ArquivoTexto.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' The fields are cut with 1-based Mid and are not trimmed, so any padding spaces remain in
        ' the property values.
        Me.tipoTextoJuridico = Mid(str, 1, 2)
        Me.nrTextoJuridico = Mid(str, 3, 16)
        Me.nomeArquivo = Mid(str, 19, 100)
        Me.naturezaArquivoTexto = Mid(str, 119, 2)
    End Sub


End Class
