' Reads a fixed-width text file of 125-character records, named AplicacaoFinanceiraPlanoUnico.txt,
' from the directory held in clsBO_ParametrosSistema.enderecoArquivoXML. After each GetLine, the
' six string properties hold the fields of the line just read. The expected order is OpenFile,
' then GetLine while IsEOF is False, then CloseFile. Every step checks the shared IsFileOpen flag
' and uses the single private StreamReader. Failures are raised through Err.Raise with
' vbObjectError.
Imports System.IO

Public Class clsBO_AplicacaoFinanceiraPlanoUnico

    ReadOnly Property FileName As String
        Get
            ' The path is rebuilt on every access, so a change to the configured directory takes
            ' effect at the next OpenFile.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\AplicacaoFinanceiraPlanoUnico.txt"
        End Get
    End Property


    Public Property IsFileOpen As Boolean = False

    Private locStreamReader As StreamReader

    Public Property cdContaContabil As String
    Public Property cdCorrenteContabil As String
    Public Property anoMesCompetencia As String
    Public Property valorAplicado As String
    Public Property valorResgatado As String
    Public Property valorRendimento As String

    Public Function IsFileExists() As Boolean
        Return File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        If (Not IsFileExists()) Then
            Err.Raise(vbObjectError, "[clsBO_AplicacaoFinanceiraPlanoUnico.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If
        ' ISO-8859-1 is a single-byte encoding, so each byte in the file becomes exactly one
        ' character and the column positions used by GetLine stay aligned.
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_AplicacaoFinanceiraPlanoUnico.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_AplicacaoFinanceiraPlanoUnico.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Function GetLine() As Boolean
        Dim cls As New clsHelper_String

        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, "[clsBO_AplicacaoFinanceiraPlanoUnico.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' This is checked before ReadLine so that reading past the last record raises a clear
        ' error instead of parsing an empty result.
        If (locStreamReader.EndOfStream) Then
            Err.Raise(vbObjectError, "[clsBO_AplicacaoFinanceiraPlanoUnico.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        Dim str As String = cls.RemoveAcentos(locStreamReader.ReadLine())
        ' The length is measured on the result of RemoveAcentos, not on the raw line. The last
        ' field ends at column 125, so any other length is rejected.
        If (Len(str) <> 125) Then
            Err.Raise(vbObjectError, "[clsBO_AplicacaoFinanceiraPlanoUnico.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        Me.cdContaContabil = Trim(Mid(str, 1, 21).Replace(".", ""))
        Me.cdCorrenteContabil = Mid(str, 22, 50)
        ' Columns 72–75 and 76–77 are joined into one six-character value.
        Me.anoMesCompetencia = Mid(str, 72, 4) & Mid(str, 76, 2)
        Me.valorAplicado = Mid(str, 78, 16)
        Me.valorResgatado = Mid(str, 94, 16)
        Me.valorRendimento = Mid(str, 110, 16)
        ' The result is True only when parsing succeeds, because every failure path raises instead
        ' of returning.
        Return True
    End Function
End Class
