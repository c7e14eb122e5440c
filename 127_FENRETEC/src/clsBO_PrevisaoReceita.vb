' Parses a fixed-width text file of 39-character revenue lines into eight string properties, one
' line per GetLine call. OpenFile builds a shared ISO-8859-1 reader and sets IsFileOpen. IsEOF,
' GetLine and CloseFile raise errors through Err.Raise when that flag is False. Callers loop IsEOF
' and GetLine between OpenFile and CloseFile. After each call, the properties describe only the
' line just read.
Imports System.IO

Public Class clsBO_PrevisaoReceita
    ''' <summary>
    ''' The widths listed in GetLine add up to this value: 4+5+2+8+1+1+2+16 = 39.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Int16 = 39
    Private Const defaultFileName As String = "PrevisaoReceita"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Property AnoOrcamento As String
    Property UnidadeOrcamentaria As String
    Property TipoDeducaoReceita As String
    Property CodigoEspecificacaoReceita As String
    Property IdUso As String
    Property GrupoDestinacaoRecursos As String
    Property EspecificacaoDestinacoesRecursos As String
    Property ValorReceitaOrcada As String
    Property IsFileOpen As Boolean = False
    Private locStreamReader As StreamReader

    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property


    Public Function IsFileExists() As Boolean
        Return (File.Exists(FileName))
    End Function

    Public Sub OpenFile()
        ' Err.Raise throws here, so no reader is created and IsFileOpen stays False when the file
        ' is missing.
        If Not IsFileExists() Then
            Err.Raise(
                          vbObjectError,
                          fileNameOpenFile,
                          String.Format("O arquivo {0} não foi localizado!", FileName))
        End If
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
        ' This does not advance the reader. Calling it repeatedly between GetLine calls gives the
        ' same answer.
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
        ' RemoveAcentos runs before the width check, so the line is measured as it looks after
        ' that call.
        lineText = auxHlperString.RemoveAcentos(locStreamReader.ReadLine)
        If Len(lineText) <> totalCaracteresPorLinha Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If
        'AnoOrcamento = 1,4
        'UnidadeOrcamentaria = 5,5 
        'TipoDeducaoReceita = 10,2
        'CodigoEspecificacaoReceita = 12,8
        'IdUso = 20,1
        'GrupoDestinacaoRecursos = 21,1
        'EspecificacaoDestinacoesRecursos = 22,2
        'ValorReceitaOrcada = 24,16
        AnoOrcamento = Mid(lineText, 1, 4)
        ' Each start equals the previous start plus its width: 1+4 = 5, 5+5 = 10, 10+2 = 12, 12+8
        ' = 20, and so on.
        UnidadeOrcamentaria = Mid(lineText, 5, 5)
        TipoDeducaoReceita = Mid(lineText, 10, 2)
        CodigoEspecificacaoReceita = Mid(lineText, 12, 8)
        ' IdUso and GrupoDestinacaoRecursos are single characters at positions 20 and 21.
        IdUso = Mid(lineText, 20, 1)
        GrupoDestinacaoRecursos = Mid(lineText, 21, 1)
        EspecificacaoDestinacoesRecursos = Mid(lineText, 22, 2)
        ' Characters 24 to 39 end exactly at the required line length, so no character of a valid
        ' line is left unread.
        ValorReceitaOrcada = Mid(lineText, 24, 16)

    End Sub

#Region "Leitura do arquivo leiaute"
#End Region

End Class
