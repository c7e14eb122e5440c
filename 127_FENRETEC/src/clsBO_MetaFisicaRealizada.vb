' Parses MetaFisicaRealizada.txt from the configured directory as fixed-width ISO-8859-1 records
' of 132 characters. Each GetLine call fills six string properties from the next line. The record
' length and file name come from the constants at the top, and the Err.Raise source labels are
' derived from defaultFileName. Callers open with OpenFile, call GetLine while IsEOF is False, and
' then CloseFile. Every call checks IsFileOpen, and all of them share one StreamReader.
Imports System.IO

Public Class clsBO_MetaFisicaRealizada

    ''' <summary>
    ''' This is the required line length after RemoveAcentos, equal to 4+4+2+6+100+16 = 132.
    ''' </summary>
    Const totalCaracteresPorLinha As Int16 = 132
    Const defaultFileName As String = "MetaFisicaRealizada"
    ''' <summary>
    ''' The leading backslash separates the directory from the file name when FileName concatenates
    ''' them.
    ''' </summary>
    Dim fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Dim fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Dim fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Public Property AnoRealizacao As String
    Public Property AnoInicioPPA As String
    Public Property TipoAcao As String
    Public Property CodigoAcao As String
    Public Property DescricaoUnidadeMedida As String
    Public Property QuantidadeUnidadeMedida As String

    Public Property IsFileOpen As Boolean = False

    Private locStreamReader As StreamReader

    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property


    Public Function IsFileExists() As Boolean
        IsFileExists = File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        ' The check raises before the reader is assigned, so IsFileOpen stays False when the file
        ' is absent.
        If (Not IsFileExists()) Then
            Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        End If
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        ' Closing and clearing IsFileOpen makes any later IsEOF or GetLine call raise until the
        ' next OpenFile.
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim cls As New clsHelper_String

        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If

        ' This check prevents a ReadLine past the last record.
        If (locStreamReader.EndOfStream) Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If

        Dim str As String = cls.RemoveAcentos(locStreamReader.ReadLine())
        ' A line of any other length is rejected, so Mid below always finds every column.
        If (Len(str) <> totalCaracteresPorLinha) Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If

        ' Columns are 1-based: 1–4, 5–8, 9–10, 11–16, 17–116 and 117–132. Values are kept
        ' untrimmed.
        Me.AnoRealizacao = Mid(str, 1, 4)
        Me.AnoInicioPPA = Mid(str, 5, 4)
        Me.TipoAcao = Mid(str, 9, 2)
        Me.CodigoAcao = Mid(str, 11, 6)
        ' The description spans 100 columns, from 17 to 116, which leaves the final 16 columns,
        ' 117 to 132, for the quantity.
        Me.DescricaoUnidadeMedida = Mid(str, 17, 100)
        Me.QuantidadeUnidadeMedida = Mid(str, 117, 16)
    End Sub


End Class
