' Reads a fixed-width text file with one 283-character record per line and exposes the fields of
' the last record read as string properties. Callers run OpenFile, then loop on IsEOF and GetLine,
' then call CloseFile. IsFileOpen is the flag that CloseFile, IsEOF and GetLine check before they
' use the reader. Every failure goes through Err.Raise with vbObjectError and a bracketed source
' label, so it surfaces as an exception, not a return value.
Imports System.IO

Public Class clsBO_AplicacaoAlienacaoBem
    ''' <summary>
    ''' A line must have exactly this length after RemoveAcentos, and it equals the sum of the
    ''' widths sliced in GetLine: 4+4+4+255+16 = 283.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Int16 = 283
    Private Const defaultFileName As String = "AplicacaoAlienacaoBem"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Property AnoLDO As String
    Property AnoAplicacaoAlienacao As String
    Property NumeroSequencial As String
    Property DescricaoAplicacao As String
    Property ValorAplicacao As String
    Property IsFileOpen As Boolean = False
    Private locStreamReader As StreamReader

    ''' <summary>
    ''' The path is rebuilt on every access by plain concatenation, so the backslash in
    ''' fileNameWithExtension is the only separator added, and the path follows any later change to
    ''' clsBO_ParametrosSistema.enderecoArquivoXML.
    ''' </summary>
    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property


    Public Function IsFileExists() As Boolean
        Return (File.Exists(FileName))
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(
                          vbObjectError,
                          fileNameOpenFile,
                          String.Format("O arquivo {0} não foi localizado!", FileName))
        End If
        ' ISO-8859-1 decodes each byte to exactly one character, which keeps the Mid positions in
        ' GetLine aligned with byte positions in the file.
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub


    Public Sub CloseFile()
        If Not IsFileOpen Then
            Err.Raise(
                        vbObjectError,
                        fileNameOpenClose,
                        String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub



    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then
            Err.Raise(
                        vbObjectError,
                        fileNameIsEOF,
                        String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function


    Public Sub GetLine()
        Dim auxHlperString As New clsHelper_String
        Dim lineText As String

        ''
        '' Mensagens verificanddo o controle
        ''
        If Not IsFileOpen Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        If locStreamReader.EndOfStream Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If
        ' Accents are removed before the length check, so the 283 count applies to the text
        ' returned by RemoveAcentos, not to the raw line.
        lineText = auxHlperString.RemoveAcentos(locStreamReader.ReadLine)
        If Len(lineText) <> totalCaracteresPorLinha Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If

        ' Mid is 1-based and keeps padding. AnoLDO is 1-4, AnoAplicacaoAlienacao 5-8,
        ' NumeroSequencial 9-12, DescricaoAplicacao 13-267 and ValorAplicacao 268-283, ending
        ' exactly at the last character.
        AnoLDO = Mid(lineText, 1, 4)
        AnoAplicacaoAlienacao = Mid(lineText, 5, 4)
        NumeroSequencial = Mid(lineText, 9, 4)
        DescricaoAplicacao = Mid(lineText, 13, 255)
        ValorAplicacao = Mid(lineText, 268, 16)

    End Sub

#Region "Leitura do arquivo leiaute"
#End Region

End Class
