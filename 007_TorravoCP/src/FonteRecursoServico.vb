Imports SULibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Members that use glfFonteRecursoDAO need Inicializar to have been called first.
''' funObterSQLFontesDeRecurso and the Procura functions do not.
''' </summary>
Public Class FonteRecursoServico

    Private glfFonteRecursoDAO As FonteRecursoDAO

    ''' <summary>
    ''' The flag lives in this instance's DAO. It affects later calls made through this instance,
    ''' but not funObterSQLFontesDeRecurso, which builds its own DAO.
    ''' </summary>
    Public Sub AlteraFlagObterApenasFontesAtivas(ByVal parObterApenasFontesAtivas As Boolean)
        ' --------------------------------------------------------------------------
        '     Função : AlteraFlagObterApenasFontesAtivas
        ' --------------------------------------------------------------------------
        ' Objetivo   : Altera o flag para consultar/obter apenas fontes de recurso ativas.
        '    Data    : 30/09/2016
        ' --------------------------------------------------------------------------
        ' Parametros :     parObterApenasFontesAtivas = Variável que contém o novo flag.
        ' --------------------------------------------------------------------------
        Call glfFonteRecursoDAO.AlteraFlagObterApenasFontesAtivas(parObterApenasFontesAtivas)
    End Sub

    Public Function Obter(ByVal parcdFonteRecurso As Integer, ByRef parFonteRecurso As FonteRecursoDTO, ByVal parMensagem As String) As Boolean
        ' -------------------------------------------------------------------------------------
        '     Função : Obter
        ' -------------------------------------------------------------------------------------
        ' Objetivo   : Obtém uma fonte de recurso
        '    Data    : 22/03/2011
        ' -------------------------------------------------------------------------------------
        ' Parametros :  parcdFonteRecurso    = Codigo da Fonte de Recurso 
        '               parFonteRecurso      = Parametro de Saida -- Retorna a Fonte de Recurso
        '               parMensagem          = Parametro de Saida 
        ' -------------------------------------------------------------------------------------
        Dim mvarNome As String

        Obter = False
        mvarNome = funBuscaFonteRecurso(parcdFonteRecurso, False, False, 0, "")

        ' An empty name is taken as "source not found".
        If mvarNome <> "" Then
            parFonteRecurso = New FonteRecursoDTO

            parFonteRecurso.cdFonte = parcdFonteRecurso
            ' The numeric code is formatted with the global mask glbMascaraFonteRecurso.
            parFonteRecurso.cdFonteFormatada = supEditaMascara(parcdFonteRecurso, glbMascaraFonteRecurso)
            parFonteRecurso.dsFonte = mvarNome
        End If
        ' True is returned even when no name was found. In that case parFonteRecurso is left
        ' untouched, so callers must check it rather than the result.
        Obter = True
    End Function

    Public Function ObterFonteRecurso(ByVal parcdFonteRecurso As Integer, _
                                      ByVal parFonteRecursoDTO As FonteRecursoDTO) As Boolean
        ' --------------------------------------------------------------------------------
        '     Função : ObterFonteRecurso
        ' -------------------------------------------------------------------------------
        ' Objetivo    : Obtém a descrição da fonte de recurso
        '    Data     : 22/03/2011
        ' --------------------------------------------------------------------------------
        ' Parametros : parcdFonteRecurso      = Codigo da Fonte de Recurso
        '              parFonteRecursoDTO     = Parametro para retorno de valor
        ' --------------------------------------------------------------------------------
        ' Retorno    : ObterFonteRecurso      =  Caso Verdadeiro Conseguiu Obter a Fonte de Recurso
        '                                       Caso Falso Nao Conseguiu
        ' --------------------------------------------------------------------------------

        If Not glfFonteRecursoDAO.ObterFontedeRecurso(parcdFonteRecurso, parFonteRecursoDTO) Then
            ObterFonteRecurso = False
        Else
            ' Monta a fonte de recurso formatada
            If parFonteRecursoDTO IsNot Nothing Then
                ' The formatted code is filled only when the DAO returned a non-blank description;
                ' otherwise cdFonteFormatada keeps whatever it held.
                If Not String.IsNullOrWhiteSpace(parFonteRecursoDTO.dsFonte) Then
                    parFonteRecursoDTO.cdFonteFormatada = supEditaMascara(parcdFonteRecurso, glbMascaraFonteRecurso)
                End If
            End If

            ObterFonteRecurso = True
        End If
    End Function

    Public Function ObterFontesdeRecursos(ByVal parDtVigencia As Date, ByVal parFontesdeRecursos As Collection) As Boolean
        ' ---------------------------------------------------------------------------------------------
        '     Função : ObterFontesdeRecursos
        ' ----------------------------------------------------------------------------------------------
        'Objetivo   : Retornar a coleção com as Fontes de Recursos no paramentro parFontesdeRecursos
        '    Data    : 07/10/2011
        ' ---------------------------------------------------------------------------------------------
        ' Parametros : parDtVigencia      = Data de Vigencia das Fontes de Recurso
        '              parFontesdeRecursos= Coleção para Retorno de Fontes de Recursos
        '    Retorno : Verdadeiro, falso
        ' ---------------------------------------------------------------------------------------------

        Return glfFonteRecursoDAO.ObterFontesdeRecursos(parDtVigencia, parFontesdeRecursos)

    End Function

    Public Function ObterDicionarioFontesdeRecursos(ByVal parDtVigencia As Date, ByVal parFontesdeRecursos As Dictionary(Of Integer, FonteRecursoDTO)) As Boolean
        ' ---------------------------------------------------------------------------------------------
        '     Função : ObterDicionarioFontesdeRecursos
        ' ----------------------------------------------------------------------------------------------
        '    Objetivo: Retornar o Dicionário com as Fontes de Recursos no paramentro parFontesdeRecursos
        '    Data    : 02/10/2018
        ' ---------------------------------------------------------------------------------------------
        ' Parametros : parDtVigencia      = Data de Vigencia das Fontes de Recurso
        '              parFontesdeRecursos= Dicionário para Retorno de Fontes de Recursos
        '    Retorno : Verdadeiro, falso
        ' ---------------------------------------------------------------------------------------------
        Dim mvarColecaoFontesRecurso As New Collection

        ObterDicionarioFontesdeRecursos = False

        ' On failure the dictionary is left exactly as the caller passed it.
        If ObterFontesdeRecursos(parDtVigencia, mvarColecaoFontesRecurso) = False Then Exit Function

        ' Entries are keyed by cdFonte and added to the caller's dictionary without clearing it.
        ' An existing key is never overwritten, and later duplicates from the collection are
        ' skipped.
        For Each mvarFonteRecurso In mvarColecaoFontesRecurso
            If Not parFontesdeRecursos.ContainsKey(mvarFonteRecurso.cdFonte) Then
                parFontesdeRecursos.Add(mvarFonteRecurso.cdFonte, mvarFonteRecurso)
            End If
        Next

        ObterDicionarioFontesdeRecursos = True
    End Function

    ''' <summary>
    ''' Calling this again replaces the DAO, which drops any flag set earlier through
    ''' AlteraFlagObterApenasFontesAtivas.
    ''' </summary>
    Public Function Inicializar() As Boolean
        ' -------------------------------------------------------------------------------
        '     Função : Inicializar
        ' -------------------------------------------------------------------------------
        ' Objetivo   : Inicializa as variáveis internas que são usadas
        '              durante a execução da classe
        '    Data    : 16/03/2011
        ' -------------------------------------------------------------------------------
        ' Parametros : Nao ha.
        ' -------------------------------------------------------------------------------

        glfFonteRecursoDAO = New FonteRecursoDAO()

        Inicializar = True
    End Function

    Public Function ProcuraFontedeRecurso(ByVal parFontesdeRecursos As Collection, ByVal parcdFonteRecurso As Integer) As FonteRecursoDTO
        ' -----------------------------------------------------------------------
        '     Função : ProcuraFontedeRecurso
        ' -----------------------------------------------------------------------
        'Objetivo   : Procurar uma Fonte de Recurso na coleção
        '    Data    : 07/10/2011
        ' -----------------------------------------------------------------------
        ' Parametros : parFontesdeRecursos= Coleção de Fontes de Recursos
        '              parcdFonteRecurso  = Código da Fonte de Recurso
        '    Retorno : FonteRecurso       = Retorna Fonte de Recurso
        ' -----------------------------------------------------------------------
        Dim mvarFonteRecurso As FonteRecursoDTO
        Dim mvarFontesRecurso As FonteRecursoDTO = Nothing

        ' Varre todos os Elementos da Coleção para Procurar o Código da Fonte de Recurso parcdFonteRecurso
        For Each mvarFonteRecurso In parFontesdeRecursos
            ' The loop does not stop at the first match, so when a code repeats the last matching
            ' element is returned. Nothing is returned when no element matches.
            If mvarFonteRecurso.cdFonte = parcdFonteRecurso Then
                mvarFontesRecurso = mvarFonteRecurso
            End If
        Next
        ProcuraFontedeRecurso = mvarFontesRecurso
    End Function

    ''' <summary>
    ''' Same search as ProcuraFontedeRecurso; no date filter is applied to the collection here
    ''' either.
    ''' </summary>
    Public Function ProcuraFontedeRecursoSemVigenica(ByVal parFontesdeRecursos As Collection, ByVal parcdFonteRecurso As Integer) As FonteRecursoDTO
        ' -----------------------------------------------------------------------
        '     Função : ProcuraFontedeRecursoSemVigenica
        ' -----------------------------------------------------------------------
        'Objetivo   : Procurar uma Fonte de Recurso na coleção sem vigencia
        '    Data    : 07/10/2011
        ' -----------------------------------------------------------------------
        ' Parametros : parFontesdeRecursos= Coleção de Fontes de Recursos
        '              parcdFonteRecurso  = Codigo da Fonte de Recurso
        '    Retorno : FonteRecurso       = Retorna Fonte de Recurso
        ' -----------------------------------------------------------------------
        Dim mvarFonteRecurso As FonteRecursoDTO
        Dim mvarFontesRecurso As FonteRecursoDTO = Nothing

        ' Varre todos os Elementos da Coleção para Procurar o Codigo da Fonte de Recurso parcdFonteRecurso
        For Each mvarFonteRecurso In parFontesdeRecursos
            If mvarFonteRecurso.cdFonte = parcdFonteRecurso Then
                mvarFontesRecurso = mvarFonteRecurso
            End If
        Next
        ProcuraFontedeRecursoSemVigenica = mvarFontesRecurso
    End Function

    Public Function funObterSQLFontesDeRecurso(ByVal parDtVigencia As Date) As String
        ' -----------------------------------------------------------------------
        '     Função : funObterSQLFontesDeRecurso
        ' -----------------------------------------------------------------------
        'Objetivo   : Obter a string de sql para consulta de fontes de recurso.
        '    Data    : 14/09/2011
        ' -----------------------------------------------------------------------
        ' Parametros : parDtVigencia = Data de vigência.
        ' Retorno: A string de sql para consulta de fontes de recurso.
        ' -----------------------------------------------------------------------
        Dim mvarFonteRecursoDAO As FonteRecursoDAO

        ' A separate DAO is created here, so this works before Inicializar and ignores the
        ' active-only flag of this instance.
        mvarFonteRecursoDAO = New FonteRecursoDAO

        Return mvarFonteRecursoDAO.ObterSQLFontesDeRecurso(parDtVigencia)
    End Function

    Public Function ObterFontesDeRecursoMovimentadosOuUsadosNoPC(ByVal parFontesDetalhadasCollection As Collection) As Boolean
        ' -----------------------------------------------------------------------------------------------------------------------------
        '     Função : ObterFontesDeRecursoMovimentadosOuUsadosNoPC
        ' -----------------------------------------------------------------------------------------------------------------------------
        'Objetivo  : Obter as fontes de recurso movimentadas ou usadas para fechamento do plano contábil.
        '    Data    : 11/06/2013
        ' -----------------------------------------------------------------------------------------------------------------------------
        ' Parametros : parFontesDetalhadasCollection = Collection detalhada de historico de movimentações da fonte.
        '    Retorno : Se é possível obter as fontes de recurso movimentadas ou usadas para fechamento do plano contábil.
        ' -----------------------------------------------------------------------------------------------------------------------------
        Return glfFonteRecursoDAO.ObterFontesDeRecursoMovimentadosOuUsadosNoPC(parFontesDetalhadasCollection)
    End Function

    Public Function ValidaFonteRecursoDespesa(ByVal parcdFonteRecurso As Integer, ByRef parMensagem As String) As Boolean
        ' -----------------------------------------------------------------------
        '     Função : ValidaFonteRecursoDespesa
        ' -----------------------------------------------------------------------
        'Objetivo   : Validar se uma fonte de recurso informada para uma despesa pode ser usada.
        '    Data    : 21/07/2014
        ' -----------------------------------------------------------------------
        ' Parametros : parcdFonteRecurso = Código da fonte de recurso.
        '              parMensagem = Retorna a mensagem de erro caso a validação falhe.
        '    Retorno : Se o código da fonte é válido ou não.
        ' -----------------------------------------------------------------------
        'regra do TCE: Devem ser usadas as Fontes iniciadas por 1, 2, 3,4, 5, 6 e 7
        '              Para SP já começou 8 a partir de 2019. No máximo para SP tem até 8 

        Dim mvarFonteValida As Boolean
        Dim mvarMensagem As String

        mvarMensagem = ""

        '---------------------------------------
        'Começando a checar o código da Fonte
        '---------------------------------------

        ValidaFonteRecursoDespesa = False
        ' The message is cleared first, so on success it is always empty.
        parMensagem = ""

        ' Only SP is checked; for every other state any code is accepted.
        If glbUFPrefeitura = "SP" Then
            ' The whole code value is compared, not its first digit. From exercise 2018 the range
            ' is 1 to 8; before that it is 1 to 7. Code 8 fails in 2017 and passes in 2018, while
            ' 12 always fails.
            If glbExercicio >= 2018 Then
                mvarFonteValida = (parcdFonteRecurso >= 1 And parcdFonteRecurso <= 8)
                mvarMensagem = "Código da fonte de recursos deverá ser de 1 a 8 para o exercício de " & glbExercicio & "."
            Else
                mvarFonteValida = (parcdFonteRecurso >= 1 And parcdFonteRecurso <= 7)
                mvarMensagem = "Código da fonte de recursos deverá ser de 1 a 7 para o exercício de " & glbExercicio & "."
            End If
            If Not mvarFonteValida Then
                parMensagem = mvarMensagem
                Exit Function
            End If
        End If

        ValidaFonteRecursoDespesa = True

    End Function

    Public Function funUltimaVigenciaFonteRecurso(ByVal parFonteRecurso As Long, ByVal parDataVigencia As Date) As Boolean
        ' -----------------------------------------------------------------------
        '     Função : funUltimaVigenciaFonteRecurso
        ' -----------------------------------------------------------------------
        'Objetivo   : Verificar se a vigencia é a última para esta fonte de recurso
        '    Data    : 22/04/2011
        ' -----------------------------------------------------------------------
        ' Parametros : parFonteRecurso = Codigo da Fonte de Recurso
        '              parDataVigencia = Data de Vigencia
        '    Retorno : false ou true
        ' -----------------------------------------------------------------------

        funUltimaVigenciaFonteRecurso = glfFonteRecursoDAO.funUltimaVigenciaFonteRecurso(parFonteRecurso, parDataVigencia)
    End Function

    Public Function funFonteRecursoAtiva(ByVal parFonteRecurso As Long, ByVal parDataVigencia As Date) As Boolean
        ' -----------------------------------------------------------------------
        '     Função : funFonteRecursoAtiva
        ' -----------------------------------------------------------------------
        'Objetivo   : Verificar se esta fonte de recurso não está inativa
        '    Data    : 30/09/2016
        ' -----------------------------------------------------------------------
        ' Parametros : parFonteRecurso = Codigo da Fonte de Recurso
        '              parDataVigencia = Data de Vigencia
        '    Retorno : false ou true
        ' -----------------------------------------------------------------------

        funFonteRecursoAtiva = glfFonteRecursoDAO.funFonteRecursoAtiva(parFonteRecurso, parDataVigencia)
    End Function

    Public Function funObterContainerFonteRecursosSemRelacionamentoReceitaDespesa(ByVal parDataVigencia As Date) As clsContainer
        ' -----------------------------------------------------------------------
        '     Função : funObterContainerFonteRecursosSemRelacionamentoReceitaDespesa
        ' -----------------------------------------------------------------------
        'Objetivo   : Carregar todas as fontes que não estão sendo usadas em nenhuma receita ou despesa com a Data informada.
        '    Data    : 29/09/2016
        ' -----------------------------------------------------------------------
        ' Parametros : parDataVigencia = Data de vigência
        '    Retorno : Container contendo as fontes não relacionadas a receita ou despesa
        ' -----------------------------------------------------------------------
        Dim mvarFonteRecCtnFonteRecursoSemReceitaDespesa As clsContainer
        mvarFonteRecCtnFonteRecursoSemReceitaDespesa = New clsContainer

        Call mvarFonteRecCtnFonteRecursoSemReceitaDespesa.LoadFromSQL(glfFonteRecursoDAO.funObterSQLFonteRecursoSemRelacionamentoReceitaDespesa(parDataVigencia), glbDatabaseMvtoODBC, 512, False)

        funObterContainerFonteRecursosSemRelacionamentoReceitaDespesa = mvarFonteRecCtnFonteRecursoSemReceitaDespesa
    End Function

    ''' <summary>
    ''' Carries every source valid at the end of parExercicio - 1 into parExercicio and remaps its
    ''' TCE link. The whole set is then written in one GravarFontes call.
    ''' </summary>
    Public Function CriarFontesProximaVigencia(ByVal parExercicio As Integer, ByVal parUF As String, ByRef parMensagem As String, ByVal parAtualizaInformacoes As Boolean) As Boolean
        ' -----------------------------------------------------------------------
        '     Função : CriarFontesProximaVigencia
        ' -----------------------------------------------------------------------
        'Objetivo   : Verificar as fontes de recurso que estão sendo usadas e criar a próxima vigência para o novo exercício.
        '    Data    : 18/01/2019
        ' -----------------------------------------------------------------------
        ' Parametros : parExercicio = Exercício das novas vigências.
        '              parUF = Estado usado para obrigar Fontes de Recurso do TCE.
        '              parMensagem = Caso a criação falhe, parMensagem contém a mensagem de erro.
        '              parAtualizaInformacoes = Se True quando não há vigência do TCE no próximo exercício, esse método falha.
        '                                          Se False quando não há vigência do TCE no próximo exercício, esse método retorna True.
        '    Retorno : Se a criação das novas vigências funcionou ou não.
        ' -----------------------------------------------------------------------
        Dim mvarOriginaFonteDestinacao As enuOrigemFonteDestinacao
        Dim mvarFontesDestinacaoAnosAnteriores As Collection, mvarFontesDestinacaoAno As Collection, mvarFontesAnoNovaVigencia As Collection
        Dim mvarFontesDestinacaoServico As FonteDestinacaoServico
        Dim mvarCtnFontesDestinacao As clsContainer, mvarCtnFontesDestinacaoColecao As clsContainer
        Dim mvarFonteDestinacaoVigencia As FonteDestinacaoVigencia

        mvarFontesDestinacaoAnosAnteriores = New Collection
        mvarFontesDestinacaoAno = New Collection
        mvarFontesAnoNovaVigencia = New Collection
        mvarCtnFontesDestinacao = New clsContainer
        mvarCtnFontesDestinacaoColecao = New clsContainer

        ' Only RJ and PR choose a TCE origin; for any other state the enum keeps its default
        ' value.
        If parUF = "RJ" Then
            mvarOriginaFonteDestinacao = enuOrigemFonteDestinacao.rio_janeiro
        ElseIf parUF = "PR" Then
            mvarOriginaFonteDestinacao = enuOrigemFonteDestinacao.parana
        End If

        mvarFontesDestinacaoServico = New FonteDestinacaoServico()

        Call mvarFontesDestinacaoServico.Inicializar(New DateTime(parExercicio, 1, 1), mvarOriginaFonteDestinacao)

        ' The previous exercise's TCE list (from 1 January of parExercicio - 1) is needed to turn
        ' the stored cdFonteRecursoTC ids back into codes. The new exercise's list below supplies
        ' the ids to map them to.
        If Not mvarFontesDestinacaoServico.ObterListaFontesDestinacao(CInt(mvarOriginaFonteDestinacao), New DateTime(parExercicio - 1, 1, 1), mvarFontesDestinacaoAnosAnteriores) Then
            parMensagem = "Não foi possível consultar as Fontes de Recurso do TCE."
            CriarFontesProximaVigencia = False
            Exit Function
        End If

        If Not mvarFontesDestinacaoServico.ObterListaFontesDestinacao(CInt(mvarOriginaFonteDestinacao), New DateTime(parExercicio, 1, 1), mvarFontesDestinacaoAno) Then
            parMensagem = "Não foi possível consultar as Fontes de Recurso do TCE."
            CriarFontesProximaVigencia = False
            Exit Function
        End If

        mvarFonteDestinacaoVigencia = New FonteDestinacaoVigencia

        ' On this failure parMensagem is left as the caller passed it.
        If Not mvarFontesDestinacaoServico.ObterVigencia(mvarFonteDestinacaoVigencia) Then
            CriarFontesProximaVigencia = False
            Exit Function
        End If

        ' An Id of 0 means no TCE vigência is registered for parExercicio. PR always stops here
        ' with False. RJ stops with False only when parAtualizaInformacoes is set; otherwise it
        ' returns True without creating any source. Other states carry on with parMensagem already
        ' holding this text.
        If mvarFonteDestinacaoVigencia.Id = 0 Then
            parMensagem = $"Vigência de {parExercicio} das Fontes de Recurso TCE não cadastrada."

            If parUF = "PR" Then
                CriarFontesProximaVigencia = False
                Exit Function
            End If

            If parUF = "RJ" Then
                If parAtualizaInformacoes Then
                    'Para obrigar as informações no UF Rio de Janeiro é necessário que esteja cadastrado o TCE em vigencia
                    CriarFontesProximaVigencia = False
                    Exit Function
                Else
                    CriarFontesProximaVigencia = True
                    Exit Function
                End If
            End If
        End If

        ' Source rows are the sources valid on the last day of the previous exercise, read with
        ' all fields so each row can be saved again as a new record.
        If Not mvarCtnFontesDestinacao.LoadFromSQL(glfFonteRecursoDAO.ObterSQLFonteRecursoTodosCampos(New DateTime(parExercicio - 1, 12, 31)), glbDataBasePAODBC, 0, False) Then
            CriarFontesProximaVigencia = False
            Exit Function
        End If

        ' The target container takes the source container's fields so rows can be copied into it
        ' one by one.
        mvarCtnFontesDestinacaoColecao.LoadFieldsFromContainer(mvarCtnFontesDestinacao)

        ' Lists sources valid on 31 December of the new exercise, used only to detect existing
        ' vigências. Its result is not checked, so an empty collection makes every row get a new
        ' vigência.
        Call ObterFontesdeRecursos(New DateTime(parExercicio, 12, 31), mvarFontesAnoNovaVigencia)

        mvarCtnFontesDestinacao.MoveFirst()
        Do While mvarCtnFontesDestinacao.EOF = False
            Dim mvarPossuiNovaVigencia As Boolean
            mvarPossuiNovaVigencia = False

            'Verificando se já possui alguma vigência para o novo ano-exercício
            For Each mvarFonteRecursoParaVigencia As FonteRecursoDTO In mvarFontesAnoNovaVigencia
                ' A source counts as already carried over when a record with the same code has a
                ' vigência year of parExercicio or later. For parExercicio 2020, a record dated
                ' 01/01/2020 counts and one dated 01/07/2019 does not.
                If mvarFonteRecursoParaVigencia.cdFonte = mvarCtnFontesDestinacao.FieldByName("cdFonteRecurso").AsInteger AndAlso mvarFonteRecursoParaVigencia.dtVigencia.Year >= parExercicio Then
                    mvarPossuiNovaVigencia = True
                End If
            Next

            ' Only sources with no vigência yet in parExercicio are re-dated to 1 January, with
            ' creation year parExercicio and month 1. Rows that already have one keep their old
            ' date and ID but are still copied below and passed to GravarFontes.
            If Not mvarPossuiNovaVigencia Then
                mvarCtnFontesDestinacao.FieldByName("dtVigencia").AsDate = New DateTime(parExercicio, 1, 1)
                mvarCtnFontesDestinacao.FieldByName("ID").AsInteger = 0  'Trocar o ID para forçar o D de data, mostrado lá no Adm
                mvarCtnFontesDestinacao.FieldByName("dtAnoCriacao").AsInteger = parExercicio
                mvarCtnFontesDestinacao.FieldByName("dtMesCriacao").AsInteger = 1
            End If

            'Verificando se o TCE em vigência existe no próximo ano-exercício
            Dim mvarTCEEncontrado As Boolean
            mvarTCEEncontrado = False

            If mvarCtnFontesDestinacao.FieldByName("cdFonteRecursoTC").AsInteger <> 0 Then
                ' The TCE ids change from one exercise to the next, so the link is carried through
                ' the code they share. The old id is found in the previous exercise's list, and
                ' its CodigoFonte is looked up in the new exercise's list. For example, old id 15
                ' whose CodigoFonte matches an entry with id 42 in the new list makes
                ' cdFonteRecursoTC become 42. The loops never stop early, so with repeated codes
                ' the last match wins.
                For Each mvarFonteDestinacao As FonteDestinacao In mvarFontesDestinacaoAnosAnteriores
                    If mvarFonteDestinacao.idFonte = mvarCtnFontesDestinacao.FieldByName("cdFonteRecursoTC").AsInteger Then
                        For Each mvarFonteDestinacaoAno As FonteDestinacao In mvarFontesDestinacaoAno
                            If mvarFonteDestinacaoAno.CodigoFonte = mvarFonteDestinacao.CodigoFonte Then
                                mvarCtnFontesDestinacao.FieldByName("cdFonteRecursoTC").AsInteger = mvarFonteDestinacaoAno.idFonte
                                mvarTCEEncontrado = True
                            End If
                        Next
                    End If
                Next
            End If

            ' A link with no counterpart in the new exercise is cleared to 0 instead of keeping an
            ' id that belongs to the previous exercise.
            If Not mvarTCEEncontrado Then
                mvarCtnFontesDestinacao.FieldByName("cdFonteRecursoTC").AsInteger = 0
            End If

            'Inserindo nova Fonte de Recurso
            mvarCtnFontesDestinacaoColecao.Insert()
            mvarCtnFontesDestinacaoColecao.LoadRecordFromContainer(mvarCtnFontesDestinacao)

            mvarCtnFontesDestinacao.MoveNext()
        Loop

        ' The outcome depends only on GravarFontes, which also sets parMensagem.
        CriarFontesProximaVigencia = glfFonteRecursoDAO.GravarFontes(mvarCtnFontesDestinacaoColecao, parMensagem)
    End Function
End Class
