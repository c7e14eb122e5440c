' Reads a fixed-width file of 527-character lines describing budget actions into seven string
' properties. The call order is OpenFile, then IsEOF and GetLine in a loop, then CloseFile. Every
' step after opening relies on the StreamReader and the IsFileOpen flag set by OpenFile. Errors in
' that order, a missing file, reading at end of file, or a line of the wrong length all raise
' through Err.Raise with vbObjectError.
Imports System.IO

Public Class clsBO_ProjetoAtividade
    ''' <summary>
    ''' The sliced widths add up to this value: 4+2+3+2+6+255+255 = 527.
    ''' </summary>
    Private Const totalCaracteresPorLinha As Int16 = 527
    Private Const defaultFileName As String = "ProjetoAtividade"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)


    Property AnoOrcamento As String
    Property Funcao As String
    Property SubFuncao As String
    Property TipoAcao As String
    Property NumeroProjetoAtividade As String
    Property DescricaoProjetoAtividade As String
    Property DescricaoObjetivoProjetoAtividade As String
    Property IsFileOpen As Boolean = False

    ''' <summary>
    ''' This reader is set only by OpenFile. Before that it is Nothing, which is why every other
    ''' method first checks IsFileOpen.
    ''' </summary>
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
        ' ISO-8859-1 maps each byte to one character, keeping the fixed offsets in GetLine valid.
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
        ' Clearing the flag makes later IsEOF, GetLine or CloseFile calls raise errors instead of
        ' using the closed reader.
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
        ' Raising here means GetLine never sees a Nothing line, so the length check below always
        ' measures real text.
        If locStreamReader.EndOfStream Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If
        lineText = auxHlperString.RemoveAcentos(locStreamReader.ReadLine)
        ' A line of any other length stops the read before any property changes, so the properties
        ' keep the previous record's values.
        If Len(lineText) <> totalCaracteresPorLinha Then
            Err.Raise(
                            vbObjectError,
                            fileNameGetLine,
                            String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If

        'AnoOrcamento
        'Função
        'Subfunção
        'Tipo Ação
        'Número Projeto/Atividade
        'Descrição Projeto/Atividade
        'Descrição Objetivo Projeto/Atividade

        AnoOrcamento = Mid(lineText, 1, 4)
        ' Codes: Funcao 5-6, SubFuncao 7-9, TipoAcao 10-11 and NumeroProjetoAtividade 12-17, all
        ' kept as text with leading zeros intact.
        Funcao = Mid(lineText, 5, 2)
        SubFuncao = Mid(lineText, 7, 3)
        TipoAcao = Mid(lineText, 10, 2)
        NumeroProjetoAtividade = Mid(lineText, 12, 6)
        ' The two descriptions use 18-272 and 273-527, each 255 characters wide and ending at the
        ' line's last character. Mid keeps any trailing padding.
        DescricaoProjetoAtividade = Mid(lineText, 18, 255)
        DescricaoObjetivoProjetoAtividade = Mid(lineText, 273, 255)

    End Sub

#Region "Leitura do arquivo leiaute"
#End Region

End Class
