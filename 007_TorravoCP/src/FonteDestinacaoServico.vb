' Provides the service layer for fontes de destinação of one vigência date and origin. Inicializar
' or InicializarApenasServico must run first: it fixes the date and origin and creates the
' FonteDestinacaoDAO that most other methods call. Most public methods are thin forwards that add
' a search type (Todas, Relacionadas, NaoRelacionadas) or a level filter before delegating. The
' heavier workflows chain these calls. RecriaHierarquia links fontes by parent code in memory and
' writes them in one transaction. FunRealizarRelacionamentoPadrao deletes, rebuilds and optionally
' copies fonte-recurso relationships from the previous year through the year conversion tables.
' ImportarBaseZerada and ImportarFontesVigenciaAnterior copy the structure table by table or from
' one vigência to the next.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio

Public Class FonteDestinacaoServico
    ''' <summary>
    ''' Vigência date for this instance, set only in Iniciar. It is passed to the DAO for vigência
    ''' lookups, picks the conversion table in ConverterDestinacaoExercicioAnterior and is stamped
    ''' on imported fontes as DataAlteracao.
    ''' </summary>
    Dim glfDataVigencia As Date
    Dim glfFonteDestinacaoVigencia As FonteDestinacaoVigencia
    ''' <summary>
    ''' Nearly every public method delegates to this DAO. It stays Nothing until Inicializar or
    ''' InicializarApenasServico runs, so calling any delegating method first throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim glfFonteDestinacaoDAO As FonteDestinacaoDAO
    ''' <summary>
    ''' Origin sent with the vigência date to DAO queries. It is also copied into the vigência
    ''' record that ImportarFontesVigenciaAnterior creates.
    ''' </summary>
    Dim glfOrigemFonte As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao
    ''' <summary>
    ''' Lazy cache for the full code mask used by ObterMascaraPorExercicio. Iniciar empties it, so a
    ''' reinitialized instance reloads the mask for its new vigência instead of reusing the old one.
    ''' </summary>
    Dim glfMascaraCompleta As String

    ''' <summary>
    ''' Returns the date fixed by the last Iniciar call; it changes only through reinitialization.
    ''' </summary>
    Public ReadOnly Property DataVigencia As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' The flag lives in the DAO object. Iniciar replaces the DAO with a new instance, so this must
    ''' be called again after any Inicializar or the setting is lost.
    ''' </summary>
    Public Sub AlteraFlagObterApenasFontesAtivas(parObterApenasFontesAtivas As Boolean)
        glfFonteDestinacaoDAO.AlteraFlagObterApenasFontesAtivas(parObterApenasFontesAtivas)
    End Sub

    ''' <summary>
    ''' Deletes the stored relationship described by the business object.
    ''' DuplicarRelacionamentoVigenciaAnterior calls it before writing each replacement, so a pair
    ''' is never left with two relationships.
    ''' </summary>
    Public Function ExcluirRelacionamento(parFontesDestinacao As FonteDestinacaoNegocio) As Boolean
        ExcluirRelacionamento = glfFonteDestinacaoDAO.ExcluirRelacionamento(parFontesDestinacao)
    End Function

    ''' <summary>
    ''' Splits the business object into destinação, fonte de recurso and detalhamento and passes the
    ''' three to the DAO. The result is the DAO's own success flag.
    ''' </summary>
    Public Function GravarRelacionamentoComFonteRecursoAplicacao(parFonteDestinacaoNegocio As FonteDestinacaoNegocio) As Boolean
        GravarRelacionamentoComFonteRecursoAplicacao = glfFonteDestinacaoDAO.GravarRelacionamentoComFonteRecursoAplicacao(parFonteDestinacaoNegocio.FonteDestinacao, parFonteDestinacaoNegocio.FonteRecurso, parFonteDestinacaoNegocio.DetalhamentoFonteRecurso)
    End Function

    Public Sub InicializaDicionarioDetFonteDTO(parDicDetalhamentoFonteDTO As VB6Dictionary)
        glfFonteDestinacaoDAO.InicializaDicionarioDetFonteDTO(parDicDetalhamentoFonteDTO)
    End Sub

    ''' <summary>
    ''' Full start: resets the instance state and also initializes the DAO for the date and origin.
    ''' It returns False only when that DAO initialization fails.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemTipo As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao) As Boolean
        Inicializar = Iniciar(parDataVigencia, parOrigemTipo, True)
    End Function

    ''' <summary>
    ''' Light start: the same state reset, but the DAO is only constructed and its Inicializar is
    ''' skipped, so this path always returns True.
    ''' </summary>
    Public Function InicializarApenasServico(parDataVigencia As Date, parOrigemTipo As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao) As Boolean
        InicializarApenasServico = Iniciar(parDataVigencia, parOrigemTipo, False)
    End Function

    ''' <summary>
    ''' Shared body of both entry points. Each call replaces the DAO and clears the mask cache,
    ''' discarding any earlier DAO setting such as the active-only flag.
    ''' </summary>
    Private Function Iniciar(parDataVigencia As Date, parOrigemTipo As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao, parIniciarDAO As Boolean) As Boolean

        glfDataVigencia = parDataVigencia
        glfOrigemFonte = parOrigemTipo
        glfFonteDestinacaoVigencia = New FonteDestinacaoVigencia
        glfMascaraCompleta = ""

        glfFonteDestinacaoDAO = New FonteDestinacaoDAO

        ' The DAO initialization is the only step that can fail. When parIniciarDAO is False the
        ' function reaches True unconditionally.
        If parIniciarDAO Then
            If Not glfFonteDestinacaoDAO.Inicializar(glfDataVigencia, glfOrigemFonte) Then
                Return False
            End If
        End If

        Iniciar = True
    End Function

    Public Function InsereFonteDestinacao(parID As Integer, parDescricao As String) As Boolean
        InsereFonteDestinacao = glfFonteDestinacaoDAO.InsereFonteDestinacao(parID, parDescricao)
    End Function

    ''' <summary>
    ''' Fills parvigencia with the vigência matching the instance date and origin. A True result
    ''' with Id 0 is how ImportarFontesVigenciaAnterior detects that no vigência exists.
    ''' </summary>
    Public Function ObterVigencia(parvigencia As FonteDestinacaoVigencia) As Boolean
        If Not glfFonteDestinacaoDAO.ObterVigencia(parvigencia, glfDataVigencia, glfOrigemFonte) Then
            Return False
        End If
        ObterVigencia = True
    End Function

    ''' <summary>
    ''' Fills the caller's collection with every level of the vigência. It returns False only when
    ''' the DAO read fails.
    ''' </summary>
    Public Function ObterFonteDestinacaoNiveis(parNiveis As Collection) As Boolean
        If Not glfFonteDestinacaoDAO.ObterTodosNiveisVigencia(parNiveis) Then
            Return False
        End If

        ObterFonteDestinacaoNiveis = True
    End Function

    ''' <summary>
    ''' Loads every level on each call and scans them in order, returning the first with the
    ''' requested NumeroNivel. Nothing means either a failed read or no such level; callers cannot
    ''' tell the two apart.
    ''' </summary>
    Public Function ObterFonteDestinacaoNivel(parNumeroNivel As Integer) As FonteDestinacaoNivel
        Dim vNiveis As New Collection
        If Not glfFonteDestinacaoDAO.ObterTodosNiveisVigencia(vNiveis) Then
            Return Nothing
        End If

        For Each vNivel As FonteDestinacaoNivel In vNiveis
            If vNivel.NumeroNivel = parNumeroNivel Then
                Return vNivel
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds an idFonte-keyed dictionary of the fontes without relationships, using
    ''' enuNivelNatureza_Ambas. The DAO's success flag is ignored, so a failed read gives an empty
    ''' dictionary. Items are read late-bound as Object, which works because Option Strict is Off.
    ''' </summary>
    Public Function ObterDicionarioFontesdeRecursos() As Dictionary(Of Integer, FonteDestinacao)
        ObterDicionarioFontesdeRecursos = New Dictionary(Of Integer, FonteDestinacao)
        Dim vFontes As New Collection

        glfFonteDestinacaoDAO.ObterFontesSemRelacionamentos(enuNivelFonte.enuNivelNatureza_Ambas, vFontes)

        For Each vFonteRecurso As Object In vFontes
            ' The first fonte seen for an idFonte is kept; later duplicates are skipped instead of
            ' raising on Add.
            If Not ObterDicionarioFontesdeRecursos.ContainsKey(vFonteRecurso.idFonte) Then
                ObterDicionarioFontesdeRecursos.Add(vFonteRecurso.idFonte, vFonteRecurso)
            End If
        Next
    End Function

    ''' <summary>
    ''' Links fontes into parent/child form in three passes over the same collection. Pass one
    ''' indexes by code, pass two attaches each fonte to its parent, pass three sets Tipo. The
    ''' returned collection is the same object passed in, now modified.
    ''' </summary>
    Private Function funAtualizarHierarquia(ByVal parColecaoFontes As Collection) As Collection
        ' Any runtime error jumps to TrataErro, which re-raises it with the same number, source
        ' and description. RecriaHierarquia therefore sees the failure in its own handler.
        On Error GoTo TrataErro

        Dim vFonteRecurso As FonteDestinacao
        Dim vFonteRecursoPai As FonteDestinacao
        Dim vDicionario As VB6Dictionary

        vDicionario = New VBLibrary.VB6Dictionary

        'Alimento o dicionário com os códigos das fontes e já atualiza o tipo para 'A'.
        For Each vFonteRecurso In parColecaoFontes
            vFonteRecurso.Tipo = "A"
            ' The key is CodigoFonteSemZerosNaDireita. The parent lookup in the next pass reads
            ' the same property from a temporary object, so both sides are compared in the same
            ' trimmed form.
            vDicionario.Add(vFonteRecurso.CodigoFonteSemZerosNaDireita, vFonteRecurso)
        Next

        For Each vFonteRecurso In parColecaoFontes
            vFonteRecurso.FonteEhValida()

            'Prepara o objeto temporário para fazer a pesquisa do código da conta superior.
            vFonteRecursoPai = New FonteDestinacao
            ' A throwaway FonteDestinacao holds only the parent code from ObterCodigoPai, so that
            ' its CodigoFonteSemZerosNaDireita can serve as the dictionary key.
            vFonteRecursoPai.CodigoFonte = vFonteRecurso.ObterCodigoPai()

            vFonteRecursoPai.FonteEhValida()

            ' When the parent code is not in the dictionary, the fonte gets no parent and its
            ' ascendants are not computed.
            If vDicionario.Exists(vFonteRecursoPai.CodigoFonteSemZerosNaDireita) Then
                'Localiza a conta no dicionário.
                vFonteRecursoPai = vDicionario.Item(vFonteRecursoPai.CodigoFonteSemZerosNaDireita)
                ' The child is attached to the real parent instance taken from the dictionary, not
                ' to the temporary. Ascendants are computed only after that link exists.
                vFonteRecursoPai.funAdicionaFilha(vFonteRecurso)

                vFonteRecurso.funCalcularTodosAscendentes()
            End If
        Next

        ' This pass runs after every link is made, so PossuiDescendentes does not depend on
        ' collection order. A fonte listed before its own child still ends as "S", and a fonte
        ' with no children as "A".
        For Each vFonteRecurso In parColecaoFontes
            'Se for conta superior, seta o tipo como "S".
            If vFonteRecurso.PossuiDescendentes Then
                vFonteRecurso.Tipo = "S"
            Else
                vFonteRecurso.Tipo = "A"
            End If
        Next

        vDicionario = Nothing
        funAtualizarHierarquia = parColecaoFontes
        Exit Function
TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Stamps each fonte with the Id of its level, then saves the whole list in one DAO call. It
    ''' returns False when the levels cannot be read or the save fails.
    ''' </summary>
    Public Function GravarListaFonteDestinacao(parListaFontesDestinacao As Collection) As Boolean
        Dim vNiveis As New Collection
        Dim vFonteDestinacao As FonteDestinacao
        Dim vFonteDestinacaoNivel As FonteDestinacaoNivel


        If Not ObterFonteDestinacaoNiveis(vNiveis) Then
            Return False
        End If

        For Each vFonteDestinacao In parListaFontesDestinacao
            ' The level comes from vNiveis with NumeroNivel as the index, so the collection's
            ' order must line up with level numbers. An index outside the collection raises an
            ' error rather than yielding Nothing.
            vFonteDestinacaoNivel = vNiveis(vFonteDestinacao.NumeroNivel)
            ' When the lookup does give Nothing, the fonte keeps whatever IdFonteNivel it already
            ' had.
            If vFonteDestinacaoNivel IsNot Nothing Then
                vFonteDestinacao.IdFonteNivel = vFonteDestinacaoNivel.Id
            End If
        Next

        If Not glfFonteDestinacaoDAO.GravarListaFonte(parListaFontesDestinacao) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Code search across both related and unrelated fontes (enuTipoBusca.Todas); results go into
    ''' parFonteNegocio.
    ''' </summary>
    Public Function ObterFontePorCodigo(parCodigoFonte As String,
                                        parFonteNegocio As Collection) As Boolean
        ObterFontePorCodigo = glfFonteDestinacaoDAO.ObterFontePorCodigo(parCodigoFonte, enuTipoBusca.Todas, parFonteNegocio)
    End Function

    ''' <summary>
    ''' Same DAO call as the next method, which differs only in asking for NaoRelacionadas instead
    ''' of Todas.
    ''' </summary>
    Public Function ObterFonteDestinacaoPorFonteRecurso(parcdFonteRecurso As Integer,
                                                        parFonteNegocio As Collection, parMensagemErro As String) As Boolean
        ObterFonteDestinacaoPorFonteRecurso = glfFonteDestinacaoDAO.ObterFontePorFonteRecurso(parcdFonteRecurso, enuTipoBusca.Todas, parFonteNegocio, parMensagemErro)
    End Function

    Public Function ObterFonteDestinacaoPorFonteRecursoNaoRelacionadas(parcdFonteRecurso As Integer,
                                                        parFonteNegocio As Collection, parMensagemErro As String) As Boolean
        ObterFonteDestinacaoPorFonteRecursoNaoRelacionadas = glfFonteDestinacaoDAO.ObterFontePorFonteRecurso(parcdFonteRecurso, enuTipoBusca.NaoRelacionadas, parFonteNegocio, parMensagemErro)
    End Function

    ''' <summary>
    ''' Narrows the search to one fonte de recurso combined with one código de aplicação, over all
    ''' search types.
    ''' </summary>
    Public Function ObterFonteDestinacaoPorDetalhamentoeFonteRecurso(parcdFonteRecurso As Integer, parcdAplicacao As Integer,
                                                        parFonteNegocio As Collection, parMensagemErro As String) As Boolean
        ObterFonteDestinacaoPorDetalhamentoeFonteRecurso = glfFonteDestinacaoDAO.ObterFonteDestinacaoPorDetalhamentoeFonteRecurso(parcdFonteRecurso, parcdAplicacao, enuTipoBusca.Todas, parFonteNegocio, parMensagemErro)
    End Function

    ''' <summary>
    ''' Searches only by the código de aplicação id, over all search types.
    ''' </summary>
    Public Function ObterFonteDestinacaoPorDetalhamento(parIdCodigoAplicacao As Integer,
                                                        parFonteNegocio As Collection, parMensagemErro As String) As Boolean
        ObterFonteDestinacaoPorDetalhamento = glfFonteDestinacaoDAO.ObterFonteDestinacaoPorDetalhamento(parIdCodigoAplicacao, enuTipoBusca.Todas, parFonteNegocio, parMensagemErro)
    End Function
    ''' <summary>
    ''' Analytic fontes only, with the active-only argument fixed to True.
    ''' </summary>
    Public Function ObterTodasFontesAnaliticas(parFontes As Collection) As Boolean
        ObterTodasFontesAnaliticas = glfFonteDestinacaoDAO.ObterFontesDestinacao(enuTipoBusca.Todas, enuNivelFonte.enuNivelNatureza_Analitica, parFontes, True)
    End Function

    ''' <summary>
    ''' All fontes of both natures (enuNivelNatureza_Ambas), active-only fixed to True.
    ''' </summary>
    Public Function ObterTodasFontes(parFontes As Collection) As Boolean
        ObterTodasFontes = glfFonteDestinacaoDAO.ObterFontesDestinacao(enuTipoBusca.Todas, enuNivelFonte.enuNivelNatureza_Ambas, parFontes, True)
    End Function

    ''' <summary>
    ''' Unlike the fixed-True wrappers around it, this and ObterRelacionamentosPadrao let the caller
    ''' include inactive records. parSomenteAtivas defaults to True.
    ''' </summary>
    Public Function ObterTodasFontesApartirNivel2(parFontes As Collection, Optional parSomenteAtivas As Boolean = True) As Boolean
        ObterTodasFontesApartirNivel2 = glfFonteDestinacaoDAO.ObterFontesDestinacao(enuTipoBusca.Todas, enuNivelFonte.enuNivelnatureza_ApartirNivel2, parFontes, parSomenteAtivas)
    End Function

    ''' <summary>
    ''' Loads the default fonte-recurso/destinação pairs that funProcessarRelacionamentoPadrao
    ''' replays; only active ones unless the caller passes False.
    ''' </summary>
    Public Function ObterRelacionamentosPadrao(parFontesCollection As Collection, Optional parSomenteAtivas As Boolean = True) As Boolean
        ObterRelacionamentosPadrao = glfFonteDestinacaoDAO.ObterRelacionamentosPadrao(parFontesCollection, parSomenteAtivas)
    End Function

    ''' <summary>
    ''' The caller chooses the level nature; RecriaHierarquia and ObterDicionarioFontesdeRecursos
    ''' both use enuNivelNatureza_Ambas.
    ''' </summary>
    Public Function ObterFontesSemRelacionamentos(parNivelFonte As enuNivelFonte, parFontes As Collection) As Boolean
        ObterFontesSemRelacionamentos = glfFonteDestinacaoDAO.ObterFontesSemRelacionamentos(parNivelFonte, parFontes)
    End Function

    ''' <summary>
    ''' Related fontes only, at the requested level nature, active-only fixed to True.
    ''' </summary>
    Public Function ObterFontesRelacionadas(parFontes As Collection, parNivelFonte As enuNivelFonte) As Boolean
        ObterFontesRelacionadas = glfFonteDestinacaoDAO.ObterFontesDestinacao(enuTipoBusca.Relacionadas, parNivelFonte, parFontes, True)
    End Function

    ''' <summary>
    ''' Unrelated counterpart of ObterFontesRelacionadas, with the same fixed active-only argument.
    ''' </summary>
    Public Function ObterFontesNaoRelacionadas(parFontes As Collection, parNivelFonte As enuNivelFonte) As Boolean
        ObterFontesNaoRelacionadas = glfFonteDestinacaoDAO.ObterFontesDestinacao(enuTipoBusca.NaoRelacionadas, parNivelFonte, parFontes, True)
    End Function

    ''' <summary>
    ''' Returns the SQL text rather than running it; the caller executes it.
    ''' </summary>
    Public Function SQLObterTodasFontesApartirNivel2() As String
        SQLObterTodasFontesApartirNivel2 = glfFonteDestinacaoDAO.SQLObterTodasFontesApartirNivel2()
    End Function

    ''' <summary>
    ''' Code search limited to fontes that already have a relationship.
    ''' </summary>
    Public Function ObterFonteRelacionadaPorCodigo(parCodigoFonte As String,
                                          parFonte As Collection) As Boolean
        ObterFonteRelacionadaPorCodigo = glfFonteDestinacaoDAO.ObterFontePorCodigo(parCodigoFonte, enuTipoBusca.Relacionadas, parFonte)
    End Function

    ''' <summary>
    ''' Code search limited to fontes without a relationship.
    ''' </summary>
    Public Function ObterFonteNaoRelacionadaPorCodigo(parCodigoFonte As String,
                                          parFonte As Collection) As Boolean
        ObterFonteNaoRelacionadaPorCodigo = glfFonteDestinacaoDAO.ObterFontePorCodigo(parCodigoFonte, enuTipoBusca.NaoRelacionadas, parFonte)
    End Function
    Private Function SQLObterTodasFontesAnaliticas() As String
        SQLObterTodasFontesAnaliticas = glfFonteDestinacaoDAO.SQLObterTodasFontesAnaliticas()
    End Function

    ''' <summary>
    ''' Existence check with no arguments; the condition is decided entirely by the DAO.
    ''' </summary>
    Public Function ExisteFonteDestinacaoRelacionada() As Boolean
        ExisteFonteDestinacaoRelacionada = glfFonteDestinacaoDAO.ExisteFonteDestinacaoRelacionada
    End Function

    ''' <summary>
    ''' Linear scan of a caller-supplied list with no early exit. If several items share the ID, the
    ''' last one wins; with no match the function result stays Nothing.
    ''' </summary>
    Public Function ProcuraFonteDestinacaoporId(parID As Integer,
                                             parFontesDestinacaoLista As Collection) As FonteDestinacao
        Dim vFonteNegocio As FonteDestinacao

        For Each vFonteNegocio In parFontesDestinacaoLista
            If vFonteNegocio.idFonte = parID Then
                ProcuraFonteDestinacaoporId = vFonteNegocio
            End If
        Next
        Return ProcuraFonteDestinacaoporId
    End Function

    ''' <summary>
    ''' Exact string comparison, dots included, so a masked argument is needed. Like the ID search
    ''' it keeps the last match and returns Nothing when none is found.
    ''' </summary>
    Public Function ProcuraFonteDestinacaoporCodigo(parCodigoDestinacao As String,
                                                    parFontesDestinacaoLista As Collection) As FonteDestinacao
        Dim vFonteNegocio As FonteDestinacao

        For Each vFonteNegocio In parFontesDestinacaoLista
            If vFonteNegocio.CodigoFonte = parCodigoDestinacao Then
                ProcuraFonteDestinacaoporCodigo = vFonteNegocio
            End If
        Next
        Return ProcuraFonteDestinacaoporCodigo
    End Function

    ''' <summary>
    ''' Removes every "." from the stored code before comparing, so the argument must be plain
    ''' digits: stored "1.540.0000" matches "15400000". Unlike the two searches above, it returns
    ''' the first match.
    ''' </summary>
    Public Function ProcuraFonteDestinacaoporCodigoSemMascara(parCodigoDestinacao As String,
                                                    parFontesDestinacaoLista As Collection) As FonteDestinacao

        For Each vFonteNegocio As FonteDestinacao In parFontesDestinacaoLista
            If vFonteNegocio.CodigoFonte.Replace(".", "") = parCodigoDestinacao Then
                Return vFonteNegocio
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads every fonte without relationships, links them with funAtualizarHierarquia and rewrites
    ''' each through the DAO in one transaction. If the read fails, the function returns False
    ''' without touching the database.
    ''' </summary>
    Public Function RecriaHierarquia(parDataVigencia As Date) As Boolean

        ' Errors roll back an open transaction and are re-raised, so the caller never gets False
        ' for a failed write.
        On Error GoTo TrataErro

        Dim vColecaoFontesTemp As New Collection
        Dim vColecaoFontesNegocio As New Collection
        Dim vFonteRecursoNegocio As New FonteDestinacao

        If ObterFontesSemRelacionamentos(enuNivelFonte.enuNivelNatureza_Ambas, vColecaoFontesTemp) Then

            vColecaoFontesNegocio = funAtualizarHierarquia(vColecaoFontesTemp)

            ' The transaction opens only after the hierarchy is built in memory, so a linking
            ' error never needs a rollback and the writes run as one batch.
            sugBeginTrans()

            For Each vFonteRecursoNegocio In vColecaoFontesNegocio
                glfFonteDestinacaoDAO.GravarFonteHierarquia(vFonteRecursoNegocio)
            Next

            ' The commit comes after every fonte is written; an error on any one write rolls back
            ' all of them.
            sugCommitTrans()
            RecriaHierarquia = True
            Exit Function
        End If
        Exit Function
TrataErro:
        ' glbInTransacao guards the rollback, because an error before sugBeginTrans leaves no
        ' transaction to undo.
        If glbInTransacao Then
            sugRollback()
        End If
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Runs the default-relationship rebuild as three progress steps: delete the user-changed
    ''' relationships, replay the defaults, then optionally copy the previous year. Any step
    ''' returning False ends with False, skipping later increments, while the Finally block always
    ''' closes the bar.
    ''' </summary>
    Public Function FunRealizarRelacionamentoPadrao(parConsiderarFonteRecursoCodigoAplicacaoComMovimento As Boolean, parReplicaExercicioAnterior As Boolean) As Boolean
        Dim vBarraProgresso As BarraProgresso
        Try
            vBarraProgresso = New BarraProgresso("Processando Relacionamentos...", 3)

            ' Deletion comes first so the replay below writes over a set without the user-altered
            ' relationships. The same flag tells the DAO which ones to remove.
            If Not glfFonteDestinacaoDAO.funExcluirRelacionamentosAlteradosPeloUsuario(parConsiderarFonteRecursoCodigoAplicacaoComMovimento) Then Return False
            vBarraProgresso.Incrementa()

            If Not funProcessarRelacionamentoPadrao(parConsiderarFonteRecursoCodigoAplicacaoComMovimento) Then Return False
            vBarraProgresso.Incrementa()

            'Grava relacionamento baseado no relacionamento do ano anterior
            If parReplicaExercicioAnterior Then
                Dim vDuplicarSemDetalhamento As Boolean
                Dim vParamatroPLServico As New clsParametrosPL

                ' Loads parameters for 1 January of the year before the vigência, for example
                ' "01/01/" & (Y - 1) for a vigência in year Y. Those parameters decide the copy
                ' mode.
                vParamatroPLServico.CarregaVigencia("01/01/" & Year(glfDataVigencia) - 1)
                ' The copy drops detalhamento when the previous year used neither código de
                ' aplicação nor detalhamento but glbidUtilizaAplicacao is now nonzero. Every
                ' copied pair then gets detalhamento 0.
                If Not vParamatroPLServico.UtilizaCodigoAplicacao AndAlso Not vParamatroPLServico.UtilizaDetalhamentoFR _
                    AndAlso glbidUtilizaAplicacao <> 0 Then
                    vDuplicarSemDetalhamento = True
                End If

                If Not DuplicarRelacionamentoVigenciaAnterior(vDuplicarSemDetalhamento) Then
                    Return False
                End If
            End If

            ' The third increment runs whether or not the copy was requested, so the bar always
            ' reaches its count of 3 on success.
            vBarraProgresso.Incrementa()

            Return True
        Finally
            vBarraProgresso.Finaliza()
        End Try

    End Function

    ''' <summary>
    ''' Writes default relationships for the fonte-recurso/aplicação pairs that qualify. A pair
    ''' qualifies if it is in the movement set or already related, with both checks keyed by the
    ''' same string form. Afterwards it regenerates the crypto backup structure of the
    ''' default-relationship table.
    ''' </summary>
    Private Function funProcessarRelacionamentoPadrao(parRelacionarTodasFonteRecursoCodigoAplicacao As Boolean) As Boolean
        Dim vColecaoRelacionamentoPadraoNegocio As New Collection
        Dim vFonteDestinacaoNegocio As FonteDestinacaoNegocio
        Dim vFonteRecursoCodigoAplicacaoStr As AutoStringBuilder
        Dim vColecaoFontesRelacionadas As New Collection
        Dim vListaFonteRecursoAplicacaoJaRelacionadas As New System.Collections.Generic.HashSet(Of String)

        ' The key is cdFonte, followed by "¿" and cdAplicacao when aplicação is in use: cdFonte
        ' 100 with cdAplicacao 7 gives "100¿7", and without aplicação just "100".
        ObterFontesRelacionadas(vColecaoFontesRelacionadas, enuNivelFonte.enuNivelNatureza_Ambas)
        'Obtem relacionamentos de fonte de recurso com código aplicação que já estão relacionados automaticamente
        For Each vFonteDestinacaoNegocio In vColecaoFontesRelacionadas
            vFonteRecursoCodigoAplicacaoStr = vFonteDestinacaoNegocio.FonteRecurso.cdFonte.ToString()

            If glbidUtilizaAplicacao <> 0 Then
                vFonteRecursoCodigoAplicacaoStr &= "¿" & vFonteDestinacaoNegocio.DetalhamentoFonteRecurso.cdAplicacao.ToString()
            End If

            If Not vListaFonteRecursoAplicacaoJaRelacionadas.Contains(vFonteRecursoCodigoAplicacaoStr) Then
                vListaFonteRecursoAplicacaoJaRelacionadas.Add(vFonteRecursoCodigoAplicacaoStr)
            End If
        Next

        ' The default pairs are loaded with the active-only default of ObterRelacionamentosPadrao.
        ObterRelacionamentosPadrao(vColecaoRelacionamentoPadraoNegocio)

        'Caso for PR CONSIDERAR SOMENTE FONTES DE RECURSO QUE JÁ FORAM MOVIMENTADAS
        Dim vListaFonteRecursoCodigoAplicacaoMovimentadas As System.Collections.Generic.HashSet(Of String)
        ' With the flag True the movement set stays empty, so in the loop below only pairs already
        ' in vListaFonteRecursoAplicacaoJaRelacionadas pass. Otherwise the set holds the pairs
        ' that MovimentoContaCorrenteSRV reports for glbExercicio, and its strings must follow the
        ' key format built here.
        If parRelacionarTodasFonteRecursoCodigoAplicacao Then
            vListaFonteRecursoCodigoAplicacaoMovimentadas = New System.Collections.Generic.HashSet(Of String)
        Else
            Dim vMovimentoCCService = New Torravo.CP.MovimentoContaCorrenteSRV()
            vMovimentoCCService.Inicializar(CShort(glbExercicio))
            vListaFonteRecursoCodigoAplicacaoMovimentadas = vMovimentoCCService.ObterFonteRecursoCodigoAplicacaoMovimentadasMesBloqueado(CShort(glbExercicio))
        End If


        ' Each default pair is keyed the same way as above. A DAO write failure returns False at
        ' once, leaving earlier writes in place.
        For Each vFonteDestinacaoNegocio In vColecaoRelacionamentoPadraoNegocio
            vFonteRecursoCodigoAplicacaoStr = vFonteDestinacaoNegocio.FonteRecurso.cdFonte.ToString()
            If glbidUtilizaAplicacao <> 0 Then
                vFonteRecursoCodigoAplicacaoStr &= "¿" & vFonteDestinacaoNegocio.DetalhamentoFonteRecurso.cdAplicacao.ToString()
            End If

            'CASO VELHO: RELACIONA TODAS AS FONTE DE RECURSO CODIGO APLICAÇÃO (SEM CONSIDERAR AS JÁ MOVIMENTADAS)
            'CASO NOVO: SOMENTE FONTES DE RECURSO JÁ MOVIMENTADAS PODEM SER RELACIONADAS AUTOMATICAMENTE NA FONTE DESTINAÇÃO PADRÃO
            If vListaFonteRecursoCodigoAplicacaoMovimentadas.Contains(vFonteRecursoCodigoAplicacaoStr) OrElse vListaFonteRecursoAplicacaoJaRelacionadas.Contains(vFonteRecursoCodigoAplicacaoStr) Then
                If Not glfFonteDestinacaoDAO.funGravarRelacionamentoPadrao(vFonteDestinacaoNegocio) Then Return False
            End If
        Next

        ' The backup structure is regenerated for all records of the default-relationship table,
        ' even when the loop wrote nothing.
        Dim vCriptoServico As New CriptoGlobal
        vCriptoServico.Inicializar(enuCriptoTabela.cpRelacionamentoPadrao_FonteRec_Codigo_Aplicacao_X_FonteDestinacao)
        vCriptoServico.GeraEstruturaBackupTodosRegistros()

        funProcessarRelacionamentoPadrao = True
    End Function

    Public Function funExisteRelacionamentoPadrao() As Boolean
        funExisteRelacionamentoPadrao = glfFonteDestinacaoDAO.funExisteRelacionamentoPadrao
    End Function

    ''' <summary>
    ''' Removes every relationship tied to the given fonte de recurso, as decided by the DAO.
    ''' </summary>
    Public Function funExcluirRelacionamentosFonteRecurso(parFonteRecursoDTO As FonteRecursoDTO) As Boolean
        funExcluirRelacionamentosFonteRecurso = glfFonteDestinacaoDAO.funExcluirRelacionamentosFonteRecurso(parFonteRecursoDTO)
    End Function
    ''' <summary>
    ''' Removes the relationships of one detalhamento/código de aplicação.
    ''' </summary>
    Public Function funExcluirRelacionamentoDetalhamentoCodigoAplicacao(parDetalhamentoFonteDTO As DetalhamentoFonteDTO) As Boolean
        funExcluirRelacionamentoDetalhamentoCodigoAplicacao = glfFonteDestinacaoDAO.funExcluirRelacionamentoDetalhamentoCodigoAplicacao(parDetalhamentoFonteDTO)
    End Function
    ''' <summary>
    ''' Returns SQL text for the caller to execute.
    ''' </summary>
    Public Function ObterSQLMovimentoCC_MSC() As String
        ObterSQLMovimentoCC_MSC = glfFonteDestinacaoDAO.ObterSQLMovimentoCC_MSC
    End Function

    Public Function excluirRelacionamentosBaseOrigem() As Boolean

        excluirRelacionamentosBaseOrigem = glfFonteDestinacaoDAO.excluirRelacionamentosBaseOrigem

    End Function

    ''' <summary>
    ''' Lazy load: the mask is fetched from the DAO only while the cache is empty or whitespace. If
    ''' the DAO itself returns an empty value, every call goes back to the DAO.
    ''' </summary>
    Public Function ObterMascaraPorExercicio() As String
        If String.IsNullOrWhiteSpace(glfMascaraCompleta) Then
            glfMascaraCompleta = glfFonteDestinacaoDAO.ObterMascaraCompleta()
        End If
        ObterMascaraPorExercicio = glfMascaraCompleta
    End Function

    ''' <summary>
    ''' Produces a fully masked code. The input goes through supTiraMascara, is right-padded with
    ''' "0" to the mask's digit count and is then passed to supEditaMascara.
    ''' </summary>
    Public Function ObterFonteDestinacaoFormatada(ByRef parFonteDestinacao As String) As String
        Dim vTamanhoFonteDestinacao As Short
        Dim vMascaraCompleta, vFonteDestinacaoFormatada As String

        vMascaraCompleta = ObterMascaraPorExercicio()

        vFonteDestinacaoFormatada = supTiraMascara(parFonteDestinacao, vTamanhoFonteDestinacao)

        ' The target length is the mask with dots removed. For a mask with eight digits, a
        ' four-character value such as "1540" becomes "15400000" before the mask is applied.
        ' Values already that long are not padded.
        While Len6(vFonteDestinacaoFormatada) < Len6(Replace(vMascaraCompleta, ".", ""))
            vFonteDestinacaoFormatada = vFonteDestinacaoFormatada & "0"
        End While

        vFonteDestinacaoFormatada = supEditaMascara(vFonteDestinacaoFormatada, vMascaraCompleta)

        Return vFonteDestinacaoFormatada
    End Function

    ''' <summary>
    ''' Passes False for both flags, whereas DuplicarRelacionamentoVigenciaAnterior reads its rows
    ''' with the second flag True.
    ''' </summary>
    Public Function SQLObterRelacionamentosParaCopia(parCampos As String) As String
        Return glfFonteDestinacaoDAO.SQLObterRelacionamentosParaCopia(parCampos, False, False)
    End Function

    ''' <summary>
    ''' Rebuilds this vigência's relationships from those of the previous vigência. Each copied row
    ''' is resolved against the current fonte-recurso and detalhamento dictionaries, its old pair
    ''' relationship is deleted, and its old destinação code is converted to the current one. The
    ''' pair is linked to the destinação with that converted code.
    ''' </summary>
    Private Function DuplicarRelacionamentoVigenciaAnterior(parUsaIdSemDetalhamento As Boolean) As Boolean
        Dim vDicionarioFontesApp = New Dictionary(Of Integer, FonteRecursoDTO)
        Dim vFonteServicoApp = New FonteRecursoServico
        Dim vDicionarioDetalhamentoFontesApp = New Dictionary(Of Integer, DetalhamentoFonteDTO)
        Dim vDetalhamentoFonteServicoApp = New DetalhamentoFonteSRV
        Dim vReferenciaDetalhamento As DetalhamentoFonteDTO
        Dim vFonteDestinacao As KeyValuePair(Of Integer, FonteDestinacao)
        Dim vFonteDestinacaoNegocio As FonteDestinacaoNegocio
        Dim vDicFonteDestinacao As Dictionary(Of Integer, FonteDestinacao)
        Dim vDataViewTemp As DAORecordset
        Dim vBarra As BarraProgresso
        Try
            vFonteServicoApp.Inicializar()
            ' Both dictionaries are loaded for the current vigência date, so the copied rows must
            ' refer to IDs that exist in this vigência.
            If Not vFonteServicoApp.ObterDicionarioFontesdeRecursos(glfDataVigencia, vDicionarioFontesApp) Then Return False

            vDetalhamentoFonteServicoApp.Inicializar()
            If Not vDetalhamentoFonteServicoApp.ObterDicionarioFontesdeRecursos(glfDataVigencia, vDicionarioDetalhamentoFontesApp) Then Return False

            ' In the no-detalhamento mode, every copied pair uses the detalhamento stored under
            ' key 0, so that entry must exist.
            If parUsaIdSemDetalhamento Then
                If vDicionarioDetalhamentoFontesApp.ContainsKey(0) Then
                    vReferenciaDetalhamento = vDicionarioDetalhamentoFontesApp.Item(0)
                Else
                    ' A missing key 0 is reported through sugRepassaMensagemExcecao.
                    TratamentoExcecoes.sugRepassaMensagemExcecao(New ValidacaoException("Não foi cadastrado o Detalhamento de Fonte de Recurso 0 (Sem Detalhamento)"))
                End If
            End If

            ' This dictionary is keyed by idFonte but is searched by CodigoFonte in the loop
            ' below.
            vDicFonteDestinacao = Me.ObterDicionarioFontesdeRecursos

            ' The rows to copy come from the DAO with the second flag True; False here means
            ' nothing is copied.
            If Not glfFonteDestinacaoDAO.ObterRelacionamentosParaCopia(vDataViewTemp, parUsaIdSemDetalhamento, True) Then Return False


            ' The progress bar is created only when rows exist, which is why the Finally block
            ' checks it for Nothing.
            If Not vDataViewTemp.EOF Then

                vBarra = New BarraProgresso("Copiando relacionamentos anteriores", vDataViewTemp.RecordCount)

                While Not vDataViewTemp.EOF

                    ' Dictionary.Item throws KeyNotFoundException when ID_FONTE_RECURSO has no
                    ' entry for the current vigência, and that ends the whole copy with the
                    ' exception.
                    vFonteDestinacaoNegocio = New FonteDestinacaoNegocio With
                        {
                            .FonteRecurso = vDicionarioFontesApp.Item(CInt(vDataViewTemp.Item("ID_FONTE_RECURSO").Value))
                        }

                    If glbidUtilizaAplicacao <> 0 Then
                        ' The row's ID_CODIGO_APLICACAO is always looked up first, so it must
                        ' exist even when the next line replaces it with the key-0 detalhamento.
                        vFonteDestinacaoNegocio.DetalhamentoFonteRecurso = vDicionarioDetalhamentoFontesApp.Item(CInt(vDataViewTemp.Item("ID_CODIGO_APLICACAO").Value))
                        If parUsaIdSemDetalhamento Then
                            vFonteDestinacaoNegocio.DetalhamentoFonteRecurso = vReferenciaDetalhamento
                        End If
                    End If

                    ' The existing relationship is deleted before a match is sought. If no
                    ' destinação matches the converted code, the pair is left with no relationship
                    ' at all.
                    Me.ExcluirRelacionamento(vFonteDestinacaoNegocio)

                    ' Conta corrente 0 and an empty nivel contábil mean the account-specific
                    ' rewrite in ConverterDestinacao2022 never applies here. For a 2022 vigência,
                    ' a previous code "1.112.0000" becomes "1.540".
                    Dim vCodigoFonteDestinacaoNovoExeriucio = ConverterDestinacaoExercicioAnterior(vDataViewTemp.Item("CODIGO").Value, glbParametroDTO.idTipoInstituicao, 0, "")

                    ' Linear search by code through every destinação. The first match is written
                    ' and the loop stops.
                    For Each vFonteDestinacao In vDicFonteDestinacao
                        If vFonteDestinacao.Value.CodigoFonte = vCodigoFonteDestinacaoNovoExeriucio Then
                            vFonteDestinacaoNegocio.FonteDestinacao = vFonteDestinacao.Value
                            Me.GravarRelacionamentoComFonteRecursoAplicacao(vFonteDestinacaoNegocio)
                            Exit For
                        End If
                    Next

                    ' Advancing the recordset before the increment keeps the bar in step with the
                    ' rows consumed.
                    vDataViewTemp.MoveNext()

                    vBarra.Incrementa()

                End While
            End If

            Return True

        Finally
            If vBarra IsNot Nothing Then
                vBarra.Finaliza()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves the vigência through the DAO. ImportarFontesVigenciaAnterior reads its Id right after
    ''' this call.
    ''' </summary>
    Public Function GravarVigencia(parFonteDestinacaoVigencia As FonteDestinacaoVigencia) As Boolean
        If Not glfFonteDestinacaoDAO.GravarVigencia(parFonteDestinacaoVigencia) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves one level; ImportarFontesVigenciaAnterior calls it once per level after repointing
    ''' Id_Vigencia.
    ''' </summary>
    Public Function GravarNivel(parNivel As FonteDestinacaoNivel) As Boolean
        If Not glfFonteDestinacaoDAO.GravarNivel(parNivel) Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Deletes without checks; PodeExcluir is the separate test for relationships.
    ''' </summary>
    Public Function ExcluirFonteDestinacao(parFonteDestinacao As FonteDestinacao) As Boolean
        If Not glfFonteDestinacaoDAO.Excluir(parFonteDestinacao) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Opens the lookup screen over the fontes of this origin and vigência at the requested level.
    ''' On a selection it returns the chosen code and description through the ByRef parameters; on
    ''' cancel it returns False and leaves them untouched.
    ''' </summary>
    Public Function ObterFonteDestinacao(ByRef parCodigo As String, ByRef parDescricao As String, parNivelFonte As enuNivelFonte) As Boolean
        Dim vFonteDestinacao As New FonteDestinacao
        Dim vSql As String

        vSql = glfFonteDestinacaoDAO.ObterTodasFontesDestinacaoPorOrigemEVigencia(glfOrigemFonte, glfDataVigencia, parNivelFonte)
        ' The screen receives the ODBC connection, the SQL, the title, the columns to show, the
        ' property names to fill, the headers and the column widths.
        If fugExecutaTelaConsulta(New ParametroPesquisaTabela(glbDataBasePAODBC.Connect,
                                                              vSql,
                                                              "Fonte/Destinação de Recursos", "", "[CODIGOFONTE] [DESCRICAO]",
                                                              "CodigoFonte Descricao",
                                                              "[Código] [Descrição]",
                                                              "17 80", 8000), vFonteDestinacao) Then
            parCodigo = vFonteDestinacao.CodigoFonte
            parDescricao = vFonteDestinacao.Descricao
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only when neither DAO check finds a link, neither to a fonte de recurso query nor to
    ''' another fonte de destinação.
    ''' </summary>
    Public Function PodeExcluir(parFonteDestinacao As FonteDestinacao) As Boolean
        Return (Not glfFonteDestinacaoDAO.ExisteRelacionamentoQueryFonteRecurso(parFonteDestinacao) _
            AndAlso Not glfFonteDestinacaoDAO.ExisteFonteDestinacaoRelacionada(parFonteDestinacao))
    End Function

    ''' <summary>
    ''' Copies five tables in sequence from the source database into the target database. The first
    ''' failure stops with False, and tables already copied stay in place. An exception is reported,
    ''' sets a fixed message and also returns False.
    ''' </summary>
    Public Function ImportarBaseZerada(parBDOrigem As GARMETIX.Financeira.Dominio.enuBancoFinanceira, parDataBaseDestino As DAODatabase, parDataBaseDestinoODBC As DAODatabase, ByRef parMensagem As String) As Boolean
        Dim vSql As String
        ' Built as "01/01/" plus the system exercício. The SQL for every table except the first
        ' receives it.
        Dim vDataVigenciaMinima As String = String.Format("01/01/{0}", GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio)

        Try
            parMensagem = ""

            vSql = glfFonteDestinacaoDAO.SQLObterFontesDestinacaoOrigem_ImportarBaseZerada
            ' The origin table is read without the date filter.
            If Not TransfereTodosRegistrosBaseZerada("FONTEDESTINACAO_ORIGEM", vSql, parBDOrigem, parDataBaseDestino, parDataBaseDestinoODBC) Then
                Return False
            End If

            vSql = glfFonteDestinacaoDAO.SQLObterFontesDestinacaoVigencia_ImportarBaseZerada(vDataVigenciaMinima)
            If Not TransfereTodosRegistrosBaseZerada("FONTEDESTINACAO_VIGENCIA", vSql, parBDOrigem, parDataBaseDestino, parDataBaseDestinoODBC) Then
                Return False
            End If

            vSql = glfFonteDestinacaoDAO.SQLObterFontesDestinacaoNivel_ImportarBaseZerada(vDataVigenciaMinima)
            If Not TransfereTodosRegistrosBaseZerada("FONTEDESTINACAO_NIVEL", vSql, parBDOrigem, parDataBaseDestino, parDataBaseDestinoODBC) Then
                Return False
            End If

            vSql = glfFonteDestinacaoDAO.SQLObterFontesDestinacao_ImportarBaseZerada(vDataVigenciaMinima)
            If Not TransfereTodosRegistrosBaseZerada("FONTEDESTINACAO", vSql, parBDOrigem, parDataBaseDestino, parDataBaseDestinoODBC) Then
                Return False
            End If

            vSql = glfFonteDestinacaoDAO.SQLObterFontesDestinacaoOcorrencia_ImportarBaseZerada(vDataVigenciaMinima)
            If Not TransfereTodosRegistrosBaseZerada("FONTEDESTINACAO_OCORRENCIA", vSql, parBDOrigem, parDataBaseDestino, parDataBaseDestinoODBC) Then
                Return False
            End If

            ImportarBaseZerada = True

        Catch exception As Exception
            parMensagem = "Erro ao importar estrutura de Fonte Destinação para a base de dados zerada."
            TratamentoExcecoes.sugRepassaMensagemExcecao(exception)
            ImportarBaseZerada = False
        End Try
    End Function

    ''' <summary>
    ''' Creates the current vigência by cloning the previous one: its levels first, then its fontes,
    ''' which are handed to Importar. If the current vigência already exists, nothing is done and
    ''' True is returned.
    ''' </summary>
    Public Function ImportarFontesVigenciaAnterior(parVigenciaAnterior As Date, ByRef parMensagem As String) As Boolean


        Dim vColecao As New Collection
        Dim vListaFontesDestinacao As New Collection
        Dim vFontesDestinacao As FonteDestinacao
        Dim vNivel As FonteDestinacaoNivel
        ' A second service holds the previous vigência, fully initialized with its own DAO, so
        ' this instance keeps its current date.
        Dim vServico As New FonteDestinacaoServico
        Dim vVigencia As FonteDestinacaoVigencia

        If Not vServico.Inicializar(parVigenciaAnterior, glfOrigemFonte) Then
            Return False
        End If

        vVigencia = New FonteDestinacaoVigencia
        If Not vServico.ObterVigencia(vVigencia) Then
            Return False
        End If

        ' Id 0 after a successful read means the previous vigência was not found, and the message
        ' names its year.
        If vVigencia.Id = 0 Then
            parMensagem = String.Format("Vigência de {0} não existe na base de dados.", parVigenciaAnterior.Year)
            Return False
        End If

        vVigencia = New FonteDestinacaoVigencia
        If Not ObterVigencia(vVigencia) Then
            Return False
        End If

        ' An existing current vigência makes repeated calls return True without importing again.
        If vVigencia.Id <> 0 Then
            Return True
        End If

        ' The numbering is recalculated before any new record is saved.
        fugRecalculaProximaNumeracaoFonteDestinacao()

        ' The new vigência's Id is read right after GravarVigencia, so the levels point to it only
        ' if the save writes the Id back to this object.
        vVigencia = New FonteDestinacaoVigencia With {.IdFonteDestinacaoOrigem = CShort(glfOrigemFonte), .Descricao = "VIGÊNCIA " & glfDataVigencia.ToShortDateString & " FONTE DESTINAÇÃO TCE/PR"}
        ' From here on there is no rollback: a later failure leaves the new vigência and any
        ' levels saved so far.
        If Not GravarVigencia(vVigencia) Then
            parMensagem = "Não foi possível cadastrar uma nova Vigência."
            Return False
        End If

        If Not vServico.ObterFonteDestinacaoNiveis(vColecao) Then
            parMensagem = "Não foi possível consultar a estrutura de codificação da Fonte Destinação."
            Return False
        End If

        ' The previous vigência's level objects are reused: each is repointed to the new
        ' vigência's Id and saved.
        For Each vNivel In vColecao
            vNivel.Id_Vigencia = vVigencia.Id
            If Not GravarNivel(vNivel) Then
                parMensagem = "Não foi possível cadastrar a estrutura de codificação da Fonte Destinação."
                Return False
            End If
        Next
        If Not vServico.ObterListaFontesDestinacao(glfOrigemFonte, parVigenciaAnterior, vListaFontesDestinacao) Then
            parMensagem = String.Format("Não foi possível consultar o cadastro de Fonte Destinação de {0}.", parVigenciaAnterior.Year)
            Return False
        End If

        ' Every imported fonte is stamped with the current vigência date before Importar receives
        ' the list.
        For Each vFontesDestinacao In vListaFontesDestinacao
            vFontesDestinacao.DataAlteracao = glfDataVigencia
        Next

        Return Importar(glfDataVigencia, glfOrigemFonte, vListaFontesDestinacao, parMensagem)

    End Function

    ''' <summary>
    ''' Returns SQL for both level natures; callers run it themselves.
    ''' </summary>
    Public Function ObterTodasFontesDestinacaoPorOrigemEVigencia(parOrigem As Integer, parVigencia As Date) As String
        Return glfFonteDestinacaoDAO.ObterTodasFontesDestinacaoPorOrigemEVigencia(parOrigem, parVigencia, enuNivelFonte.enuNivelNatureza_Ambas)
    End Function

    Public Function ObterTodasFontesDestinacaoPorOrigemEVigenciaCamposNiveis(parOrigem As Integer, parVigencia As Date) As String
        Return glfFonteDestinacaoDAO.ObterTodasFontesDestinacaoPorOrigemEVigenciaCamposNiveis(parOrigem, parVigencia)
    End Function

    Public Function ObterDescricaoFonteDestinacaoPorOrigemVigenciaCodigo(parOrigem As Integer, parVigencia As Date, parCodigo As String) As String
        Return glfFonteDestinacaoDAO.ObterDescricaoFonteDestinacaoPorOrigemVigenciaCodigo(parOrigem, parVigencia, parCodigo)
    End Function

    ''' <summary>
    ''' Looks up only by ID; the ByRef parameters receive the code and description.
    ''' </summary>
    Public Function ObterFonteDestinacaoPorID(parID As Integer, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Return glfFonteDestinacaoDAO.ObterFonteDestinacaoPorOrigemVigenciaID(parID, parCodigo, parDescricao)
    End Function

    Public Function ObterIDFonteDestinacaoPorOrigemVigenciaCodigo(parOrigem As Integer, parVigencia As Date, parCodigo As String) As Integer
        Return glfFonteDestinacaoDAO.ObterIDFonteDestinacaoPorOrigemVigenciaCodigo(parOrigem, parVigencia, parCodigo)
    End Function

    Public Function ObterDescricaoFonteDestinacaoPorOrigemVigenciaID(parOrigem As Integer, parVigencia As Date, parCodigo As String) As String
        Return glfFonteDestinacaoDAO.ObterDescricaoFonteDestinacaoPorOrigemVigenciaID(parOrigem, parVigencia, parCodigo)
    End Function

    ''' <summary>
    ''' Fills the caller's collection for any origin and date, not only this instance's.
    ''' ImportarFontesVigenciaAnterior uses it through the previous-vigência service.
    ''' </summary>
    Public Function ObterListaFontesDestinacao(parOrigem As Integer, parDtVigencia As Date, parListaFontes As Collection) As Boolean
        Return glfFonteDestinacaoDAO.ObterListaFontesDestinacao(parOrigem, parDtVigencia, parListaFontes)
    End Function

    ''' <summary>
    ''' Collapses any code containing one of four prefixes to that prefix plus ".0000", so
    ''' "1.410.0123" becomes "1.410.0000". Codes without those prefixes come back unchanged. The
    ''' checks run in order and the first match wins.
    ''' </summary>
    Private Function ConverterDestinacao2020(parCodigoFonteDestinacaoAnterior As String) As String
        Dim vCodigoFonteDestinacaoNovoExeriucio As String

        vCodigoFonteDestinacaoNovoExeriucio = parCodigoFonteDestinacaoAnterior

        If vCodigoFonteDestinacaoNovoExeriucio.Contains("1.410") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.410.0000"
        ElseIf vCodigoFonteDestinacaoNovoExeriucio.Contains("1.420") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.420.0000"
        ElseIf vCodigoFonteDestinacaoNovoExeriucio.Contains("2.410") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.410.0000"
        ElseIf vCodigoFonteDestinacaoNovoExeriucio.Contains("2.420") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.420.0000"
        End If

        ConverterDestinacao2020 = vCodigoFonteDestinacaoNovoExeriucio

    End Function

    ''' <summary>
    ''' Maps an old code to a new shorter code. The first Contains match in the listed order
    ''' decides, and a code matching no branch is returned unchanged. For example "1.116.0060"
    ''' becomes "1.540" and "2.512.0000" passes through as is. The mapped result may then be
    ''' adjusted by the rule after the table.
    ''' </summary>
    Private Function ConverterDestinacao2022(parCodigoFonteDestinacaoAnterior As String, paridTipoInstituicao As Integer, parcdContaCorrenteTCE As Integer, parNivelContabil As String) As String

        Dim vCodigoFonteDestinacaoNovoExeriucio As String

        vCodigoFonteDestinacaoNovoExeriucio = parCodigoFonteDestinacaoAnterior

        If parCodigoFonteDestinacaoAnterior.Contains("1.001.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.090.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.501"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.111.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.112.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.113.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.114.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.541"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.115.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.541"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.116.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.116.0060") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.116.0040") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.117.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.541"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.117.0060") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.541"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.117.0040") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.541"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.118.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.119.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.129.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.129.0060") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.129.0040") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.542"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.120.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.550"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.121.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.551"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.122.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.552"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.123.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.553"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.124.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.569"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.125.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.570"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.130.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.574"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.140.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.573"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.150.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.151.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.152.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.541"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.190.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.599"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.211.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.212.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.622"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.213.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.621"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.214.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.600"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.214.2100") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.602"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.215.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.601"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.215.2100") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.603"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.220.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.631"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.230.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.634"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.240.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.635"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.250.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.600"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.290.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.659"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.311.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.660"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.312.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.665"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.390.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.669"


        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.410.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.800"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.420.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.801"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.430.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.802"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.450.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.501"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.460.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.803"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.510.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.700"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.520.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.701"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.530.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.704"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.540.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.705"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.550.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.706"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.560.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.707"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.610.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.750"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.620.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.751"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.630.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.752"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.910.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.880"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.920.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.754"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.930.0000") AndAlso (paridTipoInstituicao = 1 OrElse paridTipoInstituicao = 2 OrElse paridTipoInstituicao = 7) Then
            ' Reached only for tipo de instituição 1, 2 or 7. Any other type falls to the next
            ' branch and gets "1.756" instead.
            vCodigoFonteDestinacaoNovoExeriucio = "1.755"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.930.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.756"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.940.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.749"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.950.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.753"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.961.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.757"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.962.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.758"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.971.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.860"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.972.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.861"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.979.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.869"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.980.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.898"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("1.990.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "1.899"


        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.001.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.090.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.501"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.111.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.112.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.113.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.114.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.541"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.115.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.541"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.116.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.116.0060") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.116.0040") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.117.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.541"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.117.0060") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.541"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.117.0040") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.541"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.118.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.119.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.129.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.129.0060") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.542"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.129.0040") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.542"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.120.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.550"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.121.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.551"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.122.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.552"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.123.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.553"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.124.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.569"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.125.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.570"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.130.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.574"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.140.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.573"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.150.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.151.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.540"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.152.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.541"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.190.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.599"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.211.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.500"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.212.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.622"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.213.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.621"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.214.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.600"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.214.2100") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.602"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.215.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.601"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.215.2100") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.603"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.220.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.631"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.230.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.634"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.240.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.635"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.250.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.600"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.290.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.659"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.311.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.660"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.312.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.665"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.390.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.669"


        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.410.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.800"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.420.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.801"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.430.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.802"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.450.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.501"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.460.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.803"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.510.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.700"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.520.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.701"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.530.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.704"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.540.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.705"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.550.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.706"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.560.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.707"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.610.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.750"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.620.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.751"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.630.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.752"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.910.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.880"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.920.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.754"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.930.0000") AndAlso (paridTipoInstituicao = 1 OrElse paridTipoInstituicao = 2 OrElse paridTipoInstituicao = 7) Then
            ' Same institution split as the "1.930" case: types 1, 2 and 7 get "2.755", all others
            ' "2.756".
            vCodigoFonteDestinacaoNovoExeriucio = "2.755"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.930.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.756"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.940.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.749"

        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.950.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.753"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.961.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.757"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.962.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.758"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.971.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.860"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.972.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.861"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.979.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.869"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.980.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.898"
        ElseIf parCodigoFonteDestinacaoAnterior.Contains("2.990.0000") Then
            vCodigoFonteDestinacaoNovoExeriucio = "2.899"
        End If

        'Sicom-23074 - Nao permitir incluir destinacao 1 (praticamente desativado) para conta bancaria TCE MG 105 contas 8.2.1.1.1.01
        If glbUFPrefeitura = "MG" Then
            ' Applies only when the UF is "MG", the conta corrente TCE is 105 and the nivel
            ' contábil starts with "8.2.1.1.1.01". A result starting with "1" then gets that digit
            ' replaced by "2": "1.540" becomes "2" & ".540" = "2.540". Mid keeps four characters
            ' after the first, which fits the codes this table produces.
            If parcdContaCorrenteTCE = 105 Then
                If Mid(parNivelContabil, 1, 12) = "8.2.1.1.1.01" Then
                    If Mid(vCodigoFonteDestinacaoNovoExeriucio, 1, 1) = "1" Then
                        vCodigoFonteDestinacaoNovoExeriucio = "2" & Mid(vCodigoFonteDestinacaoNovoExeriucio, 2, 4)
                    End If
                End If
            End If
        End If

        ConverterDestinacao2022 = vCodigoFonteDestinacaoNovoExeriucio

    End Function

    ''' <summary>
    ''' Picks the conversion by the vigência year: the 2020 table, the 2022 table, or no change for
    ''' any other year. Only the 2022 table uses the institution, account and nivel contábil
    ''' arguments.
    ''' </summary>
    Public Function ConverterDestinacaoExercicioAnterior(parCodigoFonteDestinacao As String, paridTipoInstituicao As Integer, parcdContaCorrenteTCE As Integer, parNivelContabil As String) As String

        Select Case Year(glfDataVigencia)
            Case 2020
                Return ConverterDestinacao2020(parCodigoFonteDestinacao)
            Case 2022
                Return ConverterDestinacao2022(parCodigoFonteDestinacao, paridTipoInstituicao, parcdContaCorrenteTCE, parNivelContabil)
            Case Else
                Return parCodigoFonteDestinacao

        End Select
    End Function

    ''' <summary>
    ''' Runs the source SQL, bulk-inserts the rows into the named target table through
    ''' clsContainerDB and then adjusts the hash structure for the two tables that need it. It
    ''' returns False when the query, the insert or the hash step fails.
    ''' </summary>
    Private Function TransfereTodosRegistrosBaseZerada(parTabela As String, parComandoSQL As String, parBDOrigem As GARMETIX.Financeira.Dominio.enuBancoFinanceira, parDataBaseDestino As DAODatabase, parDataBaseDestinoODBC As DAODatabase) As Boolean
        Dim vInsere = New clsContainerDB
        Using vDataViewTemp As New RecordSetFinanceira
            vDataViewTemp.setSQL(parComandoSQL, parBDOrigem)

            ' A failed source query stops the transfer before anything is written to the target.
            If Not vDataViewTemp.Exec() Then Return False

            ' An empty source result is not an error: nothing is inserted and the transfer
            ' continues.
            If Not vDataViewTemp.EOF Then
                vInsere.InicializarDB(parTabela, parDataBaseDestino, parDataBaseDestinoODBC, enuPlataforma.SQLServer, TipoParametro.Sem_Parede, Nothing)
                vInsere.Servico = enumContainerDBServico.enuInsert
                ' The rows are taken from the recordset's snapshot into the container's data
                ' before the insert runs.
                vInsere.Data.LoadFromRecordset(vDataViewTemp.snapShot, False)

                If Not vInsere.Executar Then Return False
            End If

            ' Only FONTEDESTINACAO and FONTEDESTINACAO_OCORRENCIA get the hash step; each is
            ' mapped to its own crypto table enum.
            If parTabela = "FONTEDESTINACAO_OCORRENCIA" OrElse parTabela = "FONTEDESTINACAO" Then
                If Not AjustaIntegridadeHASH(If(parTabela = "FONTEDESTINACAO", enuCriptoTabela.cpFonteDestinacao, enuCriptoTabela.cpFonteDestinacao_Ocorrencia), vInsere) Then
                    Return False
                End If
            End If

            vInsere = Nothing
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Initializes the crypto service for the table and builds its backup structure from the rows
    ''' the container just wrote. It returns False if either step fails.
    ''' </summary>
    Private Function AjustaIntegridadeHASH(parTabela As enuCriptoTabela, parInsere As clsContainerDB) As Boolean
        Dim vCriptoServico = New CriptoGlobal

        If Not vCriptoServico.Inicializar(parTabela) Then Return False

        If Not vCriptoServico.GeraEstruturaBackupPeloContainerDBOriginalGravado(parInsere) Then Return False

        Return True

    End Function

End Class
