' Parses a fixed-width text file of 54-character lines into six string properties, one record per
' GetLine call. The sequence is OpenFile, a loop of IsEOF and GetLine, then CloseFile, and all
' steps after opening depend on the IsFileOpen flag that OpenFile sets. Two of the fields are
' 8-character dates that pass through clsHelper_String.FormatDate. The other four are kept exactly
' as sliced.
Imports System.IO

Public Class clsBO_Orcamento
    ''' <summary>
    ''' The widths sliced in GetLine are 4+2+16+8+16+8 = 54, so the last field ends on the final
    ''' character.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Int16 = 54
    Private Const defaultFileName As String = "Orcamento"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Property Ano As String
    Property TipoTextoJuridico As String
    Property NumeroTextoJuridico As String
    Property DataEnvioLegislativo As String
    Property NumeroProtocoloLegislativo As String
    Property DataDevolucaoAoExecutivo As String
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
        ' After this call IsFileOpen is False, so IsEOF and GetLine raise errors until OpenFile is
        ' called again.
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
        ' Reading past the end raises an error rather than returning Nothing, so callers must test
        ' IsEOF before each GetLine.
        If locStreamReader.EndOfStream Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If
        lineText = auxHlperString.RemoveAcentos(locStreamReader.ReadLine)
        ' A blank line, or one of any other length, is rejected before slicing, so every Mid below
        ' reads a full-width field.
        If Len(lineText) <> totalCaracteresPorLinha Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If
        ' The properties are overwritten on each call and hold only the most recent record. Before
        ' the first GetLine they are Nothing.
        Ano = Mid(lineText, 1, 4)
        TipoTextoJuridico = Mid(lineText, 5, 2)
        NumeroTextoJuridico = Mid(lineText, 7, 16)
        ' DataEnvioLegislativo comes from characters 23-30 and DataDevolucaoAoExecutivo from
        ' 47-54. These are the only fields changed by a helper. Ano, TipoTextoJuridico (5-6),
        ' NumeroTextoJuridico (7-22) and NumeroProtocoloLegislativo (31-46) keep their raw text,
        ' padding included.
        DataEnvioLegislativo = clsHelper_String.FormatDate(Mid(lineText, 23, 8))
        NumeroProtocoloLegislativo = Mid(lineText, 31, 16)
        DataDevolucaoAoExecutivo = clsHelper_String.FormatDate(Mid(lineText, 47, 8))

    End Sub

#Region "Leitura do arquivo leiaute"
#End Region

End Class
