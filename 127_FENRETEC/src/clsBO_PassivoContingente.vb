' Reads a fixed-width file of 277-character lines, each carrying a year, a two-character type, a
' 255-character description and a 16-character value. OpenFile creates the reader that IsEOF,
' GetLine and CloseFile share, and it sets IsFileOpen, which those three methods check first.
' GetLine reads one line, removes accents, checks the length, and splits the line into the four
' string properties.
Imports System.IO

Public Class clsBO_PassivoContingente
    ''' <summary>
    ''' Sum of the field widths: 4+2+255+16 = 277.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Int16 = 277
    Private Const defaultFileName As String = "PassivoContingente"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Property AnoLDO As String
    Property TipoPassivoContigenteOutrosRiscosFiscais As String
    Property DescricaoPassivoContigenteOutrosRiscosFiscais As String
    Property ValorPassivoContigenteOutrosRiscosFiscais As String
    Property IsFileOpen As Boolean = False
    Private locStreamReader As StreamReader

    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property


    ''' <summary>
    ''' Lets a caller check for the file before OpenFile, which raises an error when the file is
    ''' absent.
    ''' </summary>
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
        ' The reader stays open between calls, so the file remains held until CloseFile closes it.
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
        ' EndOfStream becomes True once the last line has been consumed, including a last line
        ' with no trailing line break.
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
        lineText = auxHlperString.RemoveAcentos(locStreamReader.ReadLine)
        ' The width check protects the fixed offsets below. A line one character short would leave
        ' the value field at 15 characters and shift nothing else, so it is rejected outright
        ' instead.
        If Len(lineText) <> totalCaracteresPorLinha Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If
        ' Positions: AnoLDO 1-4, type 5-6, description 7-261 and value 262-277. Mid does not trim,
        ' so a short description keeps its trailing padding, and the value stays text with no
        ' numeric conversion.
        AnoLDO = Mid(lineText, 1, 4)
        TipoPassivoContigenteOutrosRiscosFiscais = Mid(lineText, 5, 2)
        DescricaoPassivoContigenteOutrosRiscosFiscais = Mid(lineText, 7, 255)
        ValorPassivoContigenteOutrosRiscosFiscais = Mid(lineText, 262, 16)

    End Sub

#Region "Leitura do arquivo leiaute"
#End Region

End Class
