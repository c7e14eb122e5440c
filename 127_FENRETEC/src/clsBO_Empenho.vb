' Reads Empenho.txt, in the folder given by clsBO_ParametrosSistema.enderecoArquivoXML, one
' fixed-width line at a time and exposes the 25 fields of the current record as string properties.
' The layout is chosen by clsBO_ParametrosSistema.anoContabil. From 2018 on, a line must be 2327
' characters, and 2318 before that. The only difference is a 31-character rather than 22-character
' slot at position 2116, which shifts every later field by nine. Callers open with OpenFile, call
' GetLine while IsEOF is false, read the properties, and close with CloseFile. The reader and the
' IsFileOpen flag hold the state between calls.
Imports System.IO
Imports System.Text

Public Class clsBO_Empenho

    ''' <summary>
    ''' Each field holds a Mid slice of the current line with its padding. The exceptions are
    ''' dataEmpenho, which is reformatted, and dsAtividade and nomeCredor, which are cleaned at the
    ''' end of GetLine. Every field is replaced by each successful GetLine.
    ''' </summary>
    Private _cdUnidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _cdCategoriaEconomica As String
    Private _cdGrupoNatureza As String
    Private _cdModalidadeAplicacao As String
    Private _cdElemento As String
    Private _cdDetalhamentoElemento As String
    Private _iduso As String
    Private _grupoDestinacaoRecurso As String
    Private _espDestinacaoRecursos As String
    Private _tipoAcao As String
    Private _nrProjetoAtividade As String
    Private _valorEmpenho As String
    Private _dsAtividade As String
    Private _tipoEmpenho As String
    Private _dataEmpenho As String
    Private _nrEditalProcesso As String
    Private _nrContrato As String
    Private _nrConvenio As String
    Private _tipoPessoaCredor As String
    Private _cdCicCredor As String
    Private _nomeCredor As String
    Private _indicativoPrestacaoContas As String
    Private _nrContratoSuperior As String
    Private _nrConvenioSuperior As String
    ''' <summary>
    ''' Set by OpenFile and cleared by CloseFile. CloseFile, IsEOF and GetLine check it before they
    ''' touch the reader.
    ''' </summary>
    Private _IsFileOpen As Boolean = False

    ' Classe do framework para leitura do arquivo
    Private locStreamReader As StreamReader


    ''' <summary>
    ''' The path is rebuilt from the system parameter on every read, so it always reflects the
    ''' current folder setting.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "Empenho.txt"
        End Get
    End Property

    Public Property IsFileOpen() As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    Public Property cdUnidadeOrcamentaria As String
        Get
            Return _cdUnidadeOrcamentaria
        End Get
        Set(value As String)
            _cdUnidadeOrcamentaria = value
        End Set
    End Property

    Public Property nrEmpenho As String
        Get
            Return _nrEmpenho
        End Get
        Set(value As String)
            _nrEmpenho = value
        End Set
    End Property

    Public Property cdCategoriaEconomica As String
        Get
            Return _cdCategoriaEconomica
        End Get
        Set(value As String)
            _cdCategoriaEconomica = value
        End Set
    End Property

    Public Property cdGrupoNatureza As String
        Get
            Return _cdGrupoNatureza
        End Get
        Set(value As String)
            _cdGrupoNatureza = value
        End Set
    End Property

    Public Property cdModalidadeAplicacao As String
        Get
            Return _cdModalidadeAplicacao
        End Get
        Set(value As String)
            _cdModalidadeAplicacao = value
        End Set
    End Property

    Public Property cdElemento As String
        Get
            Return _cdElemento
        End Get
        Set(value As String)
            _cdElemento = value
        End Set
    End Property

    Public Property cdDetalhamentoElemento As String
        Get
            Return _cdDetalhamentoElemento
        End Get
        Set(value As String)
            _cdDetalhamentoElemento = value
        End Set
    End Property

    Public Property iduso As String
        Get
            Return _iduso
        End Get
        Set(value As String)
            _iduso = value
        End Set
    End Property

    Public Property grupoDestinacaoRecurso As String
        Get
            Return _grupoDestinacaoRecurso
        End Get
        Set(value As String)
            _grupoDestinacaoRecurso = value
        End Set
    End Property

    Public Property espDestinacaoRecursos As String
        Get
            Return _espDestinacaoRecursos
        End Get
        Set(value As String)
            _espDestinacaoRecursos = value
        End Set
    End Property

    Public Property tipoAcao As String
        Get
            Return _tipoAcao
        End Get
        Set(value As String)
            _tipoAcao = value
        End Set
    End Property

    Public Property nrProjetoAtividade As String
        Get
            Return _nrProjetoAtividade
        End Get
        Set(value As String)
            _nrProjetoAtividade = value
        End Set
    End Property

    Public Property valorEmpenho As String
        Get
            Return _valorEmpenho
        End Get
        Set(value As String)
            _valorEmpenho = value
        End Set
    End Property

    Public Property dsAtividade As String
        Get
            Return _dsAtividade
        End Get
        Set(value As String)
            _dsAtividade = value
        End Set
    End Property

    Public Property tipoEmpenho As String
        Get
            Return _tipoEmpenho
        End Get
        Set(value As String)
            _tipoEmpenho = value
        End Set
    End Property

    Public Property dataEmpenho As String
        Get
            Return _dataEmpenho
        End Get
        Set(value As String)
            _dataEmpenho = value
        End Set
    End Property

    Public Property nrEditalProcesso As String
        Get
            Return _nrEditalProcesso
        End Get
        Set(value As String)
            _nrEditalProcesso = value
        End Set
    End Property

    Public Property nrContrato As String
        Get
            Return _nrContrato
        End Get
        Set(value As String)
            _nrContrato = value
        End Set
    End Property

    Public Property nrConvenio As String
        Get
            Return _nrConvenio
        End Get
        Set(value As String)
            _nrConvenio = value
        End Set
    End Property

    Public Property tipoPessoaCredor As String
        Get
            Return _tipoPessoaCredor
        End Get
        Set(value As String)
            _tipoPessoaCredor = value
        End Set
    End Property

    Public Property cdCicCredor As String
        Get
            Return _cdCicCredor
        End Get
        Set(value As String)
            _cdCicCredor = value
        End Set
    End Property

    Public Property nomeCredor As String
        Get
            Return _nomeCredor
        End Get
        Set(value As String)
            _nomeCredor = value
        End Set
    End Property

    Public Property indicativoPrestacaoContas As String
        Get
            Return _indicativoPrestacaoContas
        End Get
        Set(value As String)
            _indicativoPrestacaoContas = value
        End Set
    End Property

    Public Property nrContratoSuperior As String
        Get
            Return _nrContratoSuperior
        End Get
        Set(value As String)
            _nrContratoSuperior = value
        End Set
    End Property

    Public Property nrConvenioSuperior As String
        Get
            Return _nrConvenioSuperior
        End Get
        Set(value As String)
            _nrConvenioSuperior = value
        End Set
    End Property

    Public Function IsFileExists() As Boolean

        IsFileExists = File.Exists(FileName)

        ' Fim 
    End Function


    ''' <summary>
    ''' Raises an error when the file is missing. ISO-8859-1 decodes each byte as one character,
    ''' which keeps the character positions in GetLine aligned with the file's byte layout.
    ''' </summary>
    Public Sub OpenFile()

        ' Verifica existência do arquivo
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_Empenho.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        locStreamReader = New StreamReader(FileName, Encoding.GetEncoding("iso-8859-1"))
        ' Habilita variável de controle para validar execução de próximos métodos
        IsFileOpen = True

        ' Fim 
    End Sub

    ''' <summary>
    ''' After this, IsEOF and GetLine raise errors until OpenFile is called again.
    ''' </summary>
    Public Sub CloseFile()

        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_Empenho.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
        ' Fim 
    End Sub

    ''' <summary>
    ''' This is the loop condition around GetLine, because GetLine itself raises an error at the end
    ''' of the stream.
    ''' </summary>
    Public Function IsEOF() As Boolean

        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_Empenho.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        IsEOF = locStreamReader.EndOfStream

        ' Fim 
    End Function

    ''' <summary>
    ''' Reads one line and checks its length against the layout for the accounting year, then slices
    ''' it into the properties. Any raised error leaves the previous record's values in place.
    ''' </summary>
    Public Sub GetLine()

        Dim locHelperString As New clsHelper_String
        Dim L As String
        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_Empenho.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Verifica se o ponteiro de leitura está no final do arquivo
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_Empenho.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Copia arquivo linha a linha
        L = locHelperString.RemoveAcentos(locStreamReader.ReadLine())

        ' Holds the expected line length. It is 2318 for the layout before 2018 and becomes 2327
        ' when anoContabil is 2018 or later. The same year test below picks the matching offsets,
        ' so the two tests must stay in step.
        Dim lenAntigoModelo As Integer = 2318
        If (clsBO_ParametrosSistema.anoContabil >= 2018) Then
            lenAntigoModelo = 2327
        End If

        '  Verifica estrutura conforme o modelo do ano contábil
        If Len(L) <> lenAntigoModelo Then
            Err.Raise(vbObjectError, "[clsBO_Empenho.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Repasse do valor de todas as posições para as propriedades 
        cdUnidadeOrcamentaria = Mid(L, 1, 5)
        nrEmpenho = Mid(L, 6, 16)
        cdCategoriaEconomica = Mid(L, 22, 1)
        cdGrupoNatureza = Mid(L, 23, 1)
        cdModalidadeAplicacao = Mid(L, 24, 2)
        cdElemento = Mid(L, 26, 2)
        cdDetalhamentoElemento = Mid(L, 28, 2)
        iduso = Mid(L, 30, 1)
        grupoDestinacaoRecurso = Mid(L, 31, 1)
        espDestinacaoRecursos = Mid(L, 32, 2)
        tipoAcao = Mid(L, 34, 2)
        nrProjetoAtividade = Mid(L, 36, 6)
        valorEmpenho = Mid(L, 42, 16)
        ' Occupies positions 58 to 2105. The raw slice is cleaned and capped again after the
        ' layout branch.
        dsAtividade = Mid(L, 58, 2048)
        tipoEmpenho = Mid(L, 2106, 2)
        ' The eight characters from position 2108 are read as yyyyMMdd and written as yyyy-MM-dd,
        ' so 20180402 gives 2018-04-02. Any space among them gives an empty string.
        dataEmpenho = IIf(Mid(L, 2108, 8).Contains(" "), "", Mid(L, 2108, 4) + "-" + Mid(L, 2112, 2) + "-" + Mid(L, 2114, 2))
        If (clsBO_ParametrosSistema.anoContabil >= 2018) Then
            ' In the newer layout, the 31-character slot ends at 2146, so nrContrato starts at
            ' 2147. The last field, nrConvenioSuperior, fills positions 2312 to 2327, which
            ' matches the required length of 2327.
            nrEditalProcesso = Mid(L, 2116, 31)
            nrContrato = Mid(L, 2147, 16)
            nrConvenio = Mid(L, 2163, 16)
            tipoPessoaCredor = Mid(L, 2179, 2)
            cdCicCredor = Mid(L, 2181, 14)
            nomeCredor = Mid(L, 2195, 100)
            indicativoPrestacaoContas = Mid(L, 2295, 1)
            nrContratoSuperior = Mid(L, 2296, 16)
            nrConvenioSuperior = Mid(L, 2312, 16)
        Else
            ' In the older layout, the 22-character slot ends at 2137, so every later field sits
            ' nine positions earlier than in the newer layout. Here nrConvenioSuperior ends at
            ' 2318.
            nrEditalProcesso = Mid(L, 2116, 22)
            nrContrato = Mid(L, 2138, 16)
            nrConvenio = Mid(L, 2154, 16)
            tipoPessoaCredor = Mid(L, 2170, 2)
            cdCicCredor = Mid(L, 2172, 14)
            nomeCredor = Mid(L, 2186, 100)
            indicativoPrestacaoContas = Mid(L, 2286, 1)
            nrContratoSuperior = Mid(L, 2287, 16)
            nrConvenioSuperior = Mid(L, 2303, 16)
        End If

        ' This runs after both branches, so it applies to either layout. Left caps the
        ' RemoveNaoAlfanumerico result at the 2048-character slot width and returns it whole when
        ' it is shorter.
        dsAtividade = Left(locHelperString.RemoveNaoAlfanumerico(dsAtividade), 2048)
        ' The 100-character creditor name gets the same treatment. All other text fields keep
        ' their raw padding.
        nomeCredor = Left(locHelperString.RemoveNaoAlfanumerico(nomeCredor), 100)
    End Sub

End Class
