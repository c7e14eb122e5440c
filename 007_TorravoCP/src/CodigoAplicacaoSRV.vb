' Converts between an application code's identifier and its numeric code, formats codes with the
' global mask glbMascaraAplicacao in .NET and as a SQL Server expression, and maps an identifier
' to its counterpart in the next fiscal year. The year mapping relies on dictionaries that
' InicializaDeParaExercicio must build before ObterIdProximoExercicioPorIDAplicacao is called. The
' SQL helpers split the mask at its first dot into a prefix width and a suffix width.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class CodigoAplicacaoSRV
    Private glfCodigoAplicacaoDAO As New CodigoAplicacaoDAO

    ''' <summary>
    ''' Here cdAplicacao receives the identifier and cdCodigoAplicacao the code looked up from it;
    ''' the mask, name and combined text all derive from that code. A DTO is created when Nothing is
    ''' passed, dtAnoExercicio is left untouched, and the result is always True.
    ''' </summary>
    Public Function ObterCodigoAplicacaoPorIDCodigoAplicacao(ByVal parIdCodigoAplicacao As Integer, ByRef parCodigoAplicacaoDTO As CodigoAplicacaoDTO) As Boolean

        If parCodigoAplicacaoDTO Is Nothing Then
            parCodigoAplicacaoDTO = New CodigoAplicacaoDTO
        End If

        parCodigoAplicacaoDTO.cdAplicacao = parIdCodigoAplicacao
        parCodigoAplicacaoDTO.cdCodigoAplicacao = fugRetornaCdAplicacaoID(parIdCodigoAplicacao)
        parCodigoAplicacaoDTO.cdCodigoAplicacaoFormatado = AplicarMascaraCodigoAplicacao(parCodigoAplicacaoDTO.cdCodigoAplicacao)
        parCodigoAplicacaoDTO.nmAplicacao = funBuscaCodigoAplicacao(parCodigoAplicacaoDTO.cdCodigoAplicacao, False, 0, 0, 0)
        parCodigoAplicacaoDTO.cdCodigoFormatado_nmAplicacao = parCodigoAplicacaoDTO.cdCodigoAplicacaoFormatado & "  " & parCodigoAplicacaoDTO.nmAplicacao

        Return True
    End Function

    ''' <summary>
    ''' Mirrors the identifier lookup: it starts from the code, looks up the identifier, then
    ''' derives the same formatted fields.
    ''' </summary>
    Public Function ObterCodigoAplicacaoPorCdAplicacao(ByVal parCdAplicacao As Integer, ByRef parCodigoAplicacaoDTO As CodigoAplicacaoDTO) As Boolean

        If parCodigoAplicacaoDTO Is Nothing Then
            parCodigoAplicacaoDTO = New CodigoAplicacaoDTO
        End If

        parCodigoAplicacaoDTO.cdCodigoAplicacao = parCdAplicacao
        parCodigoAplicacaoDTO.cdAplicacao = fugRetornaidCdAplicacao(parCdAplicacao, 0)
        parCodigoAplicacaoDTO.cdCodigoAplicacaoFormatado = AplicarMascaraCodigoAplicacao(parCodigoAplicacaoDTO.cdCodigoAplicacao)
        parCodigoAplicacaoDTO.nmAplicacao = funBuscaCodigoAplicacao(parCodigoAplicacaoDTO.cdCodigoAplicacao, False, 0, 0, 0)
        parCodigoAplicacaoDTO.cdCodigoFormatado_nmAplicacao = parCodigoAplicacaoDTO.cdCodigoAplicacaoFormatado & "  " & parCodigoAplicacaoDTO.nmAplicacao

        Return True
    End Function

    Public Function AplicarMascaraCodigoAplicacao(ByVal parcdCodigoAplicacao As Integer) As String


        ' The code is zero-padded to the mask's digit count before supEditaMascara applies the
        ' mask, e.g. with mask ##.### the code 123 becomes 00123.
        Return supEditaMascara(parcdCodigoAplicacao.ToString.PadLeft(glbMascaraAplicacao.Replace(".", "").Length, "0"c), glbMascaraAplicacao)

    End Function

    Public Function ObterTodos() As List(Of CodigoAplicacaoDTO)

        Return glfCodigoAplicacaoDAO.ObterTodos()

    End Function
    Public Function AplicarMascaraCodigoAplicacaoSQL(ByVal parNomeCampocdCodigoAplicacao As String) As String

        ' With no application use, or with rec, the raw field name is returned and no expression
        ' is built.
        If glbidUtilizaAplicacao = enuidAplicacao.rec Or glbidUtilizaAplicacao = enuidAplicacao.nenhuma Then
            Return parNomeCampocdCodigoAplicacao
        End If

        Dim mscCodigoAplicacao As String
        Dim mscWhere As String
        Dim varTamanhoDaFuncaoLeft As Integer

        ' Width of the masked text, one per digit plus the dot: for ##.### it is 2 + 3 + 1 = 6.
        varTamanhoDaFuncaoLeft = RetornarTamanhoPrefixoMascaraCodigoAplicacao() + RetornarTamanhoSufixoMascaraCodigoAplicacao() + 1

        ' Prefixing zeros and taking right() pads the field on the left to the mask's digit count,
        ' e.g. 123 becomes 00123 for ##.###.
        mscCodigoAplicacao = String.Format("right('{0}' + rtrim({1}),{2})", glbMascaraAplicacao.Replace(".", "").Replace("#", "0"),
                                           parNomeCampocdCodigoAplicacao, glbMascaraAplicacao.Replace(".", "").Length)

        ' The padded field is cut into its first prefix-width characters (the VARCHAR cast
        ' truncates) and its last suffix-width characters, each re-padded and joined by a dot; a
        ' stored 123 with mask ##.### yields 00.123.
        mscWhere = String.Format("left(right('{0}' + cast(left({1}, {2}) AS VARCHAR({3})), {4}) + '.' + right('{5}' + cast(right({6}, {7}) AS VARCHAR({8})), {9}), {10}) ", RetornarMascaraPrefixoMascaraCodigoAplicacao, mscCodigoAplicacao,
                           varTamanhoDaFuncaoLeft, RetornarTamanhoPrefixoMascaraCodigoAplicacao, RetornarTamanhoPrefixoMascaraCodigoAplicacao,
                           RetornarMascaraSufixoMascaraCodigoAplicacao, mscCodigoAplicacao, RetornarTamanhoSufixoMascaraCodigoAplicacao, RetornarTamanhoSufixoMascaraCodigoAplicacao, RetornarTamanhoSufixoMascaraCodigoAplicacao,
                           varTamanhoDaFuncaoLeft)

        Return mscWhere

    End Function

    Private Function RetornarTamanhoPrefixoMascaraCodigoAplicacao() As Integer
        ' The prefix width is the dot's position minus one, e.g. 2 for ##.###.
        Return VB6Methods.Len6(Left6(glbMascaraAplicacao, InStr(1, glbMascaraAplicacao, "."))) - 1
    End Function

    Private Function RetornarMascaraPrefixoMascaraCodigoAplicacao() As String
        Return CStr(Left6(glbMascaraAplicacao.Replace("#", "0"), RetornarTamanhoPrefixoMascaraCodigoAplicacao()))
    End Function

    Private Function RetornarTamanhoSufixoMascaraCodigoAplicacao() As Integer
        ' Takes as many characters from the right as the dot's position, so ##.### gives its last
        ' 3.
        Return VB6Methods.Len6(VB6VariantMethods.Right6(glbMascaraAplicacao, InStr(1, glbMascaraAplicacao, ".")))
    End Function

    Private Function RetornarMascaraSufixoMascaraCodigoAplicacao() As String
        Return CStr(VB6VariantMethods.Right6(glbMascaraAplicacao.Replace("#", "0"), RetornarTamanhoSufixoMascaraCodigoAplicacao()))
    End Function


    Private glfDicionarioCodigoAplicacaoPorID As Dictionary(Of Integer, CodigoAplicacaoDTO)
    Private glfDicionarioCodigoAplicacaoPorCodigoNovoExercicio As Dictionary(Of Integer, CodigoAplicacaoDTO)

    ''' <summary>
    ''' The lookups are built only on the first call, so later calls with another year keep the
    ''' first mapping. ToDictionary throws if two entries share an identifier, or if two entries of
    ''' that year share a code.
    ''' </summary>
    Public Sub InicializaDeParaExercicio(ByVal parProximoExercicio As Short)

        If glfDicionarioCodigoAplicacaoPorID Is Nothing Then
            Dim mscListaTodos As List(Of CodigoAplicacaoDTO) = ObterTodos()
            glfDicionarioCodigoAplicacaoPorID = mscListaTodos.ToDictionary(Function(c) c.cdAplicacao, Function(c) c)
            mscListaTodos = mscListaTodos.FindAll(Function(c) c.dtAnoExercicio = parProximoExercicio)
            glfDicionarioCodigoAplicacaoPorCodigoNovoExercicio = mscListaTodos.ToDictionary(Function(c) c.cdCodigoAplicacao, Function(c) c)
        End If

    End Sub

    ''' <summary>
    ''' Resolves the identifier to its code, then to the next-year entry with the same code, e.g. id
    ''' 10 with code 1005 returns the id of next year's 1005. It returns 0 when either step fails
    ''' and needs InicializaDeParaExercicio first, since otherwise the dictionaries are Nothing.
    ''' </summary>
    Public Function ObterIdProximoExercicioPorIDAplicacao(ByVal parIDCodigoAplicacao As Integer) As Integer
        Dim mscCodigoAplicacao As New CodigoAplicacaoDTO
        Dim mscCodigoAplicacaoNovoExercicio As New CodigoAplicacaoDTO

        If glfDicionarioCodigoAplicacaoPorID.ContainsKey(parIDCodigoAplicacao) Then
            mscCodigoAplicacao = glfDicionarioCodigoAplicacaoPorID(parIDCodigoAplicacao)
            If glfDicionarioCodigoAplicacaoPorCodigoNovoExercicio.ContainsKey(mscCodigoAplicacao.cdCodigoAplicacao) Then
                Return glfDicionarioCodigoAplicacaoPorCodigoNovoExercicio(mscCodigoAplicacao.cdCodigoAplicacao).cdAplicacao
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Appends zeros at the end until the text reaches the mask's digit count, so 12 becomes 12000
    ''' for ##.###; longer text comes back unchanged.
    ''' </summary>
    Public Function CompletarZerosAEsquerda(ByVal parCdAplicacao As String) As String
        Do Until parCdAplicacao.Length >= Replace(glbMascaraAplicacao, ".", "").Length
            parCdAplicacao &= "0"
        Loop
        Return parCdAplicacao
    End Function
End Class
