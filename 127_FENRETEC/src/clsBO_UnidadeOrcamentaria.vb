' Reads a fixed-width text file of 269-character records and exposes the year, codes and
' description of the last line read through string properties. Reading follows OpenFile, then
' IsEOF and GetLine in a loop, then CloseFile. The shared StreamReader and the IsFileOpen flag
' enforce that order, and each violation, missing file or wrong-width line is raised through
' Err.Raise with vbObjectError.
Imports System.IO

Public Class clsBO_UnidadeOrcamentaria
    Private Const totalCaracteresPorLinha As Short = 269
    Private Const defaultFileName As String = "UnidadeOrcamentaria"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)

    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Private _AnoOrcamento As String
    Public Property AnoOrcamento() As String
        Get
            Return _AnoOrcamento
        End Get
        Set(value As String)
            _AnoOrcamento = value
        End Set
    End Property

    Private _CodigoUnidadeOrcamentaria As String
    Public Property CodigoUnidadeOrcamentaria() As String
        Get
            Return _CodigoUnidadeOrcamentaria
        End Get
        Set(value As String)
            _CodigoUnidadeOrcamentaria = value
        End Set
    End Property

    ''' <summary>
    ''' This field receives a 255-character slice, so it carries whatever trailing padding the
    ''' record has.
    ''' </summary>
    Private _DescricaoUnidadeOrcamentaria As String
    Public Property DescricaoUnidadeOrcamentaria() As String
        Get
            Return _DescricaoUnidadeOrcamentaria
        End Get
        Set(value As String)
            _DescricaoUnidadeOrcamentaria = value
        End Set
    End Property

    Private _CodigoUnidadeGEstora As String
    Public Property CodigoUnidadeGestora() As String
        Get
            Return _CodigoUnidadeGEstora
        End Get
        Set(value As String)
            _CodigoUnidadeGEstora = value
        End Set
    End Property

    ''' <summary>
    ''' OpenFile sets this flag and CloseFile clears it, and the other reading methods raise while
    ''' it is False.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Public Property IsFileOpen() As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property

    Public Function IsFileExists() As Boolean
        Return File.Exists(FileName)
    End Function

    Private locStreamReader As StreamReader

    ''' <summary>
    ''' Método que inicializa as variáveis para leitura do Arquivo
    ''' </summary>
    Public Sub OpenFile()
        If Not IsFileExists() Then Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        ' ISO-8859-1 yields one character per byte, so the 269-character check corresponds to the
        ' record's byte width.
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        ' This is the loop guard, because GetLine raises once the reader sits at the end of the
        ' stream.
        IsEOF = (locStreamReader.EndOfStream)
    End Function

    ''' <summary>
    ''' Each call reads one line and replaces all four properties from it.
    ''' </summary>
    Public Sub GetLine()
        Dim strAux As String
        Dim clsHelperStr As New clsHelper_String()
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))

        If locStreamReader.EndOfStream Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))

        strAux = clsHelperStr.RemoveAcentos(locStreamReader.ReadLine())
        ' The expected width here is the literal 269, the same value as totalCaracteresPorLinha,
        ' so changing the constant alone does not change this check. An empty or mis-sized line is
        ' rejected after being consumed.
        If (Len(strAux) <> 269) Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))

        ' The 1-based layout is AnoOrcamento 1-4, CodigoUnidadeOrcamentaria 5-9,
        ' DescricaoUnidadeOrcamentaria 10-264 and CodigoUnidadeGestora 265-269, since 4 + 5 + 255
        ' + 5 = 269.
        AnoOrcamento = Mid(strAux, 1, 4)
        CodigoUnidadeOrcamentaria = Mid(strAux, 5, 5)
        DescricaoUnidadeOrcamentaria = Mid(strAux, 10, 255)
        CodigoUnidadeGestora = Mid(strAux, 265, 5)
    End Sub

End Class
