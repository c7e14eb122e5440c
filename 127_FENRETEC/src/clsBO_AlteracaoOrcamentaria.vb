' Reads a fixed-width text file of 63-character records, one per line, and exposes the fields of
' the most recently read line through properties. A caller opens the file with OpenFile, then
' loops calling IsEOF and GetLine, reading the properties after each GetLine, and ends with
' CloseFile. The shared StreamReader and the IsFileOpen flag carry state between these calls.
' Calls made out of that order, a missing file, or a line of the wrong width are each reported
' through Err.Raise with vbObjectError and a message naming the file.
Imports System.IO

Public Class clsBO_AlteracaoOrcamentaria
    Private Const totalCaracteresPorLinha As Short = 63
    Private Const defaultFileName As String = "AlteracaoOrcamentaria"
    ''' <summary>
    ''' The leading backslash lets FileName append this name directly to the folder value taken from
    ''' clsBO_ParametrosSistema.
    ''' </summary>
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    
    ''' <summary>
    ''' These labels are passed as the source argument to Err.Raise, so a raised error carries a
    ''' class and method label.
    ''' </summary>
    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Private _ano As Integer
    Public Property Ano() As Integer
        Get
            Return _ano
        End Get
        Set(value As Integer)
            _ano = value
        End Set
    End Property

    Private _tipoAlteracao As String
    Public Property TipoAlteracao() As String
        Get
            Return _tipoAlteracao
        End Get
        Set(value As String)
            _tipoAlteracao = value
        End Set
    End Property

    Private _tipoTextoJuridico As String
    Public Property TipoTextoJuridico() As String
        Get
            Return _tipoTextoJuridico
        End Get
        Set(value As String)
            _tipoTextoJuridico = value
        End Set
    End Property

    Private _numeroTextoJuridico As String
    Public Property NumeroTextoJuridico() As String
        Get
            Return _numeroTextoJuridico
        End Get
        Set(value As String)
            _numeroTextoJuridico = value
        End Set
    End Property

    Private _unidadeOrcamentaria As String
    Public Property UnidadeOrcamentaria() As String
        Get
            Return _unidadeOrcamentaria
        End Get
        Set(value As String)
            _unidadeOrcamentaria = value
        End Set
    End Property

    Private _tipoAcao As String
    Public Property TipoAcao() As String
        Get
            Return _tipoAcao
        End Get
        Set(value As String)
            _tipoAcao = value
        End Set
    End Property

    Private _numeroProjetoAtividade As String
    Public Property NumeroProjetoAtividade() As String
        Get
            Return _numeroProjetoAtividade
        End Get
        Set(value As String)
            _numeroProjetoAtividade = value
        End Set
    End Property

    Private _categoriaEconomica As Integer
    Public Property CategoriaEconomica() As Integer
        Get
            Return _categoriaEconomica
        End Get
        Set(value As Integer)
            _categoriaEconomica = value
        End Set
    End Property

    Private _grupoNaturezaDespesa As Integer
    Public Property GrupoNaturezaDespesa() As Integer
        Get
            Return _grupoNaturezaDespesa
        End Get
        Set(value As Integer)
            _grupoNaturezaDespesa = value
        End Set
    End Property

    Private _modalidadeAplicacao As String
    Public Property ModalidadeAplicacao() As String
        Get
            Return _modalidadeAplicacao
        End Get
        Set(value As String)
            _modalidadeAplicacao = value
        End Set
    End Property

    Private _elemento As String
    Public Property Elemento() As String
        Get
            Return _elemento
        End Get
        Set(value As String)
            _elemento = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as Integer but exposed as String. The setter converts with CInt, so a
    ''' non-digit in column 44 raises a conversion error inside GetLine, and the getter returns the
    ''' number's text.
    ''' </summary>
    Private _idUso As Integer
    Public Property IdUso() As String
        Get
            Return CStr(_idUso)
        End Get
        Set(value As String)
            _idUso = CInt(value)
        End Set
    End Property

    Private _grupoDestinacaoRecursos As Integer
    Public Property GrupoDestinacaoRecursos() As Integer
        Get
            Return _grupoDestinacaoRecursos
        End Get
        Set(value As Integer)
            _grupoDestinacaoRecursos = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as String but exposed as Integer. GetLine passes CInt of two characters,
    ''' so "05" from the file is stored as "5" and read back as 5.
    ''' </summary>
    Private _especificacaoDestinacoesRecursos As String
    Public Property EspecificacaoDestinacoesRecursos() As Integer
        Get
            Return CInt(_especificacaoDestinacoesRecursos)
        End Get
        Set(value As Integer)
            _especificacaoDestinacoesRecursos = CStr(value)
        End Set
    End Property

    Private _valorAlteracao As String
    Public Property ValorAlteracao() As String
        Get
            Return _valorAlteracao
        End Get
        Set(value As String)
            _valorAlteracao = value
        End Set
    End Property

    ''' <summary>
    ''' OpenFile sets this flag and CloseFile clears it. CloseFile, IsEOF and GetLine check it
    ''' before touching locStreamReader.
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
    ''' The path is rebuilt on every access, so a change to
    ''' clsBO_ParametrosSistema.enderecoArquivoXML between calls changes the file used.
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
    ''' A single reader is shared by OpenFile, IsEOF, GetLine and CloseFile, and it is Nothing until
    ''' OpenFile runs.
    ''' </summary>
    Private locStreamReader As StreamReader

    ''' <summary>
    ''' Método que inicializa as variáveis para leitura do Arquivo
    ''' </summary>
    Public Sub OpenFile()
        ' Checking existence first makes a missing file raise this class's own message rather than
        ' the StreamReader's exception.
        If Not IsFileExists() Then Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        ' ISO-8859-1 maps each byte to one character, so the character count checked in GetLine
        ' equals the byte width of a record.
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        ' The reader object is kept after Close, but IsFileOpen becomes False, so later IsEOF or
        ' GetLine calls raise before reaching it.
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        ' Callers use this as the loop condition, since GetLine raises when called with the reader
        ' already at the end.
        IsEOF = (locStreamReader.EndOfStream)
    End Function

    ''' <summary>
    ''' Each call consumes exactly one line and overwrites the field properties from it, so the
    ''' properties describe only the last record read.
    ''' </summary>
    Public Sub GetLine()
        Dim strAux As String
        Dim clsHelperStr As New clsHelper_String()

        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        If locStreamReader.EndOfStream Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))

        ' ReadLine drops the line terminator, and the text returned by RemoveAcentos is what gets
        ' measured and sliced below.
        strAux = clsHelperStr.RemoveAcentos(locStreamReader.ReadLine())
        ' An empty or shorter line fails here after it has already been consumed, while the
        ' properties still hold the previous record.
        If (Len(strAux) <> totalCaracteresPorLinha) Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))

        ' Mid is 1-based, giving Ano 1-4, TipoAlteracao 5-6, NumeroTextoJuridico 9-24 and so on up
        ' to ValorAlteracao 48-63, since 47 + 16 = 63. Assignments run in order, so if CInt fails
        ' at column 38, the fields through NumeroProjetoAtividade already hold the new line and
        ' the later ones keep old values.
        Me.Ano = CInt(Mid(strAux, 1, 4))
        Me.TipoAlteracao = Mid(strAux, 5, 2)
        Me.TipoTextoJuridico = Mid(strAux, 7, 2)
        Me.NumeroTextoJuridico = Mid(strAux, 9, 16)
        Me.UnidadeOrcamentaria = Mid(strAux, 25, 5)
        Me.TipoAcao = Mid(strAux, 30, 2)
        Me.NumeroProjetoAtividade = Mid(strAux, 32, 6)
        Me.CategoriaEconomica = CInt(Mid(strAux, 38, 1))
        Me.GrupoNaturezaDespesa = CInt(Mid(strAux, 39, 1))
        Me.ModalidadeAplicacao = Mid(strAux, 40, 2)
        Me.Elemento = Mid(strAux, 42, 2)
        Me.IdUso = Mid(strAux, 44, 1)
        Me.GrupoDestinacaoRecursos = CInt(Mid(strAux, 45, 1))
        Me.EspecificacaoDestinacoesRecursos = CInt(Mid(strAux, 46, 2))
        ' The amount stays as its raw 16-character text, with no numeric conversion.
        Me.ValorAlteracao = Mid(strAux, 48, 16)
    End Sub

End Class
