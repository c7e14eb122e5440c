' Reads a fixed-width text file of 45-character records and exposes the fields of the last line
' read through string properties. The calling order is OpenFile, then IsEOF and GetLine in a loop,
' then CloseFile. That order is enforced through the shared StreamReader and the IsFileOpen flag,
' with each violation raised through Err.Raise and vbObjectError.
Imports System.IO

Public Class clsBO_FonteRecurso
    Private Const totalCaracteresPorLinha As Short = 45
    Private Const defaultFileName As String = "FonteRecurso"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)

    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    ''' <summary>
    ''' Every field in this class, including the year and the one-digit codes, is kept as raw text,
    ''' so GetLine performs no numeric conversion and cannot fail on non-digit content.
    ''' </summary>
    Private _AnoOrcamento As String
    Public Property AnoOrcamento() As String
        Get
            Return _AnoOrcamento
        End Get
        Set(value As String)
            _AnoOrcamento = value
        End Set
    End Property

    Private _TipoDotacao As String
    Public Property TipoDotacao() As String
        Get
            Return _TipoDotacao
        End Get
        Set(value As String)
            _TipoDotacao = value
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

    Private _TipoAcao As String
    Public Property TipoAcao() As String
        Get
            Return _TipoAcao
        End Get
        Set(value As String)
            _TipoAcao = value
        End Set
    End Property

    Private _NumeroProjetoAtividade As String
    Public Property NumeroProjetoAtividade() As String
        Get
            Return _NumeroProjetoAtividade
        End Get
        Set(value As String)
            _NumeroProjetoAtividade = value
        End Set
    End Property

    Private _CategoriaEconomica As String
    Public Property CategoriaEconomica() As String
        Get
            Return _CategoriaEconomica
        End Get
        Set(value As String)
            _CategoriaEconomica = value
        End Set
    End Property

    Private _GrupoNaturezaDespesa As String
    Public Property GrupoNaturezaDespesa() As String
        Get
            Return _GrupoNaturezaDespesa
        End Get
        Set(value As String)
            _GrupoNaturezaDespesa = value
        End Set
    End Property

    Private _ModalidadeAplicacao As String
    Public Property ModalidadeAplicacao() As String
        Get
            Return _ModalidadeAplicacao
        End Get
        Set(value As String)
            _ModalidadeAplicacao = value
        End Set
    End Property

    Private _Elemento As String
    Public Property Elemento() As String
        Get
            Return _Elemento
        End Get
        Set(value As String)
            _Elemento = value
        End Set
    End Property

    Private _IdUso As String
    Public Property IdUso() As String
        Get
            Return _IdUso
        End Get
        Set(value As String)
            _IdUso = value
        End Set
    End Property

    Private _GrupoDestinacoesRecursos As String
    Public Property GrupoDestinacoesRecursos() As String
        Get
            Return _GrupoDestinacoesRecursos
        End Get
        Set(value As String)
            _GrupoDestinacoesRecursos = value
        End Set
    End Property

    Private _EspecificacaoDestinacoesRecursos As String
    Public Property EspecificacaoDestinacoesRecursos() As String
        Get
            Return _EspecificacaoDestinacoesRecursos
        End Get
        Set(value As String)
            _EspecificacaoDestinacoesRecursos = value
        End Set
    End Property

    Private _ValorOrcado As String
    Public Property ValorOrcado() As String
        Get
            Return _ValorOrcado
        End Get
        Set(value As String)
            _ValorOrcado = value
        End Set
    End Property

    ''' <summary>
    ''' OpenFile sets this flag and CloseFile clears it, and every reading method checks it before
    ''' using locStreamReader.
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

    ''' <summary>
    ''' The folder comes from clsBO_ParametrosSistema on each access, and the backslash comes from
    ''' fileNameWithExtension.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property

    Public Function IsFileExists() As Boolean
        Return File.Exists(FileName)
    End Function

    ''' <summary>
    ''' The reader is shared across calls and stays Nothing until OpenFile succeeds.
    ''' </summary>
    Private locStreamReader As StreamReader

    ''' <summary>
    ''' Método que inicializa as variáveis para leitura do Arquivo
    ''' </summary>
    Public Sub OpenFile()
        ' Existence is checked first so a missing file raises this class's message instead of the
        ' StreamReader's exception.
        If Not IsFileExists() Then Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        ' ISO-8859-1 gives one character per byte, so the 45-character check matches the byte
        ' width of each record.
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        ' After closing, IsFileOpen is False, so further IsEOF or GetLine calls raise instead of
        ' using the closed reader.
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        ' This is the loop guard for GetLine, which raises rather than returning when the stream
        ' is exhausted.
        IsEOF = (locStreamReader.EndOfStream)
    End Function

    ''' <summary>
    ''' Each call consumes one line and replaces all thirteen properties, so values from earlier
    ''' lines are not retained.
    ''' </summary>
    Public Sub GetLine()
        Dim strAux As String
        Dim clsHelperStr As New clsHelper_String()

        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        If locStreamReader.EndOfStream Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))

        ' The line terminator is removed by ReadLine, and the width below is measured on the text
        ' RemoveAcentos returns.
        strAux = clsHelperStr.RemoveAcentos(locStreamReader.ReadLine())
        ' An empty or mis-sized line is rejected after being read, leaving the properties with the
        ' previous record's values.
        If (Len(strAux) <> totalCaracteresPorLinha) Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))

        ' The offsets are 1-based and contiguous: AnoOrcamento 1-4, TipoDotacao 5-6,
        ' CodigoUnidadeOrcamentaria 7-11, TipoAcao 12-13, NumeroProjetoAtividade 14-19,
        ' one-character codes at 20, 21, 26 and 27, two-character codes at 22, 24 and 28, then
        ' ValorOrcado 30-45, since 29 + 16 = 45.
        AnoOrcamento = Mid(strAux, 1, 4)
        TipoDotacao = Mid(strAux, 5, 2)
        CodigoUnidadeOrcamentaria = Mid(strAux, 7, 5)
        TipoAcao = Mid(strAux, 12, 2)
        NumeroProjetoAtividade = Mid(strAux, 14, 6)
        CategoriaEconomica = Mid(strAux, 20, 1)
        GrupoNaturezaDespesa = Mid(strAux, 21, 1)
        ModalidadeAplicacao = Mid(strAux, 22, 2)
        Elemento = Mid(strAux, 24, 2)
        IdUso = Mid(strAux, 26, 1)
        GrupoDestinacoesRecursos = Mid(strAux, 27, 1)
        EspecificacaoDestinacoesRecursos = Mid(strAux, 28, 2)
        ' The amount keeps its raw 16-character text, including any padding.
        ValorOrcado = Mid(strAux, 30, 16)
    End Sub
End Class
