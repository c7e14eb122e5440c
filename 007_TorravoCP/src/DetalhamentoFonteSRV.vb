' Service for fonte de recurso detail records. Most methods hand straight to a
' DetalhamentoFonteDAO, and the rest search or reshape collections of DetalhamentoFonteDTO in
' memory. Inicializar must run first, because it creates the DAO that every delegating method uses
' through the private field. ObterDicionarioFontesdeRecursos calls
' ObterDetalhamentosFontesdeRecurso to load every detail for a date, active or not, and indexes
' them by cdAplicacao. The formatting depends on the caller's mask, and the label text depends on
' the global glbidUtilizaAplicacao.
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Public Class DetalhamentoFonteSRV
    ''' <summary>
    ''' Stays Nothing until Inicializar is called. Any delegating method called before that fails
    ''' with a null reference.
    ''' </summary>
    Private glfDetalhamentoFonteRecursoDAO As DetalhamentoFonteDAO

    Public Function Inicializar()
        glfDetalhamentoFonteRecursoDAO = New DetalhamentoFonteDAO()
    End Function

    ''' <summary>
    ''' Returns True only when the DAO reports success; no result value is assigned otherwise.
    ''' </summary>
    Public Function ObterDetalhamentosFontesdeRecurso(parDtVigencia As Date,
                            parDetalhamentoFontes As Collection, Optional parSomenteAtivas As Boolean = True)
        If glfDetalhamentoFonteRecursoDAO.ObterDetalhamentosFontesdeRecurso(parDtVigencia, parDetalhamentoFontes, parSomenteAtivas) Then
            Return True
        End If

    End Function

    Public Function ObterDicionarioFontesdeRecursos(parDtVigencia As Date,
                            parFontesdeRecursos As System.Collections.Generic.Dictionary(Of Integer, DetalhamentoFonteDTO)) As Boolean

        Dim locFontesdeRecursosDTO As Collection
        locFontesdeRecursosDTO = New Collection

        ' False is passed for parSomenteAtivas, so inactive details are loaded as well.
        If Not ObterDetalhamentosFontesdeRecurso(parDtVigencia, locFontesdeRecursosDTO, False) Then
            ObterDicionarioFontesdeRecursos = False
            Exit Function
        End If

        ' Adds to the caller's dictionary rather than replacing it. When a cdAplicacao is already
        ' present, whether from an earlier call or from an earlier item in this loop, the existing
        ' entry is kept.
        For Each locFonte In locFontesdeRecursosDTO
            If Not parFontesdeRecursos.ContainsKey(locFonte.cdAplicacao) Then
                parFontesdeRecursos.Add(locFonte.cdAplicacao, locFonte)
            End If
        Next

        Return True
    End Function

    Public Function ObterDetalhamentosMovimentadosOuUsadosNoPC(parFontesDetalhadas As Collection,
                                                                   parConsiderarDesativados As Boolean) As Boolean
        ObterDetalhamentosMovimentadosOuUsadosNoPC = glfDetalhamentoFonteRecursoDAO.ObterDetalhamentosMovimentadosOuUsadosNoPC(parFontesDetalhadas, parConsiderarDesativados)
    End Function

    ''' <summary>
    ''' A linear scan that keeps going after a match. When several items share the same code and
    ''' exercise year, the last one in the collection is returned; when none match, the result is
    ''' Nothing.
    ''' </summary>
    Public Function ProcuraDetalhamentoFontedeRecurso(parDetalhamentosFontesdeRecursos As Collection, parcdCodigoAplicacao As Integer,
                                                      parExercicio As Short) As DetalhamentoFonteDTO
        ProcuraDetalhamentoFontedeRecurso = Nothing
        Dim locFontesdeRecursosDTO As DetalhamentoFonteDTO
        'procura a Fonte detalhada
        For Each locFontesdeRecursosDTO In parDetalhamentosFontesdeRecursos
            If locFontesdeRecursosDTO.cdAplicacao = parcdCodigoAplicacao And locFontesdeRecursosDTO.dtAnoExercicio = parExercicio Then
                ProcuraDetalhamentoFontedeRecurso = locFontesdeRecursosDTO
            End If
        Next locFontesdeRecursosDTO
    End Function

    ''' <summary>
    ''' The same scan by cdAplicacao alone, with no year filter, so again the last match wins.
    ''' </summary>
    Public Function ProcuraDetalhamentoFontedeRecursoporId(parDetalhamentosFontesdeRecursos As Collection,
                                                      parcdAplicacao As Integer) As DetalhamentoFonteDTO
        ProcuraDetalhamentoFontedeRecursoporId = Nothing
        Dim locFontesdeRecursosDTO As DetalhamentoFonteDTO
        'procura a Fonte detalhada
        For Each locFontesdeRecursosDTO In parDetalhamentosFontesdeRecursos
            If locFontesdeRecursosDTO.cdAplicacao = parcdAplicacao Then
                ProcuraDetalhamentoFontedeRecursoporId = locFontesdeRecursosDTO
            End If
        Next locFontesdeRecursosDTO
    End Function

    Public Function ObterCodigoAplicacaoFormatada(parcdCodigoAplicacao As Integer, parMascara As String) As String
        ObterCodigoAplicacaoFormatada = Replace(parMascara, ",", ",")
        ' Dots become "\." so Format6 treats them as literal separators, and each # becomes a 0
        ' digit placeholder. For example, a mask of "#.##" becomes the pattern "0\.00".
        ObterCodigoAplicacaoFormatada = Replace(parMascara, ".", "\.")
        ObterCodigoAplicacaoFormatada = Replace(ObterCodigoAplicacaoFormatada, "#", "0")
        ObterCodigoAplicacaoFormatada = Format6(parcdCodigoAplicacao, ObterCodigoAplicacaoFormatada)
    End Function

    Public Function ObterDetalhamento(parcdAplicacao As Integer, parDetalhamento As DetalhamentoFonteDTO) As Boolean
        ObterDetalhamento = glfDetalhamentoFonteRecursoDAO.ObterDetalhamento(parcdAplicacao, parDetalhamento)
    End Function

    Public Function DetalhamentoFonteAtiva(parcdAplicacao As Integer, parAnoExericio As Integer) As Boolean
        DetalhamentoFonteAtiva = glfDetalhamentoFonteRecursoDAO.funDetalhamentoFonteAtiva(parcdAplicacao, parAnoExericio)
    End Function

    ''' <summary>
    ''' Picks the label shown to the user from the global glbidUtilizaAplicacao. The
    ''' code-of-application wording is used only when it equals CodigoAplicacao, and the fonte
    ''' detail wording is used for every other value.
    ''' </summary>
    Public Function funDescricaoDetalhamentoFonteOuCodigoAplicacao() As String
        If glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.CodigoAplicacao Then
            Return "Código de Aplicação"
        Else
            Return "Detalhamento da Fonte de Recurso"
        End If
    End Function

    Public Function ObterSQLExistsDetalhamentosMovimentadosOuUsados() As String
        ' Returns the SQL text the DAO builds with its flag set to True. The text is not executed
        ' here.
        Return glfDetalhamentoFonteRecursoDAO.ObterSQLExistsFonteMovimentadosOuUsados(True)
    End Function
End Class
