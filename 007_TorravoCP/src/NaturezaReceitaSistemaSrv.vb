' Implements the natureza business service interface for revenue naturezas by passing each query
' to a NaturezaReceitaSistemaDAO. Inicializar must run first. It stores the validity date, origin
' and relationship type, and it builds the shared DAO that most methods use. If that has not
' happened, funConstrutorFoiChamado raises error 9989. Base-origin queries and the per-receita
' lookups build their own DAO from the stored date and origin instead of using the shared one. The
' private interface implementations hold the logic, and the public methods of matching name
' forward to them; several interface members only return False.
Imports SULibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

Public Class NaturezaReceitaSistemaSrv : Implements INaturezaNegocioServico
    ''' <summary>
    ''' Doubles as the initialization marker: funConstrutorFoiChamado treats a date on or before
    ''' 1899-12-30 as "Inicializar not called".
    ''' </summary>
    Dim glfDataVigencia As Date
    ''' <summary>
    ''' Shared DAO built once by Inicializar; it stays Nothing until then.
    ''' </summary>
    Dim glfNaturezaReceitaSistemaDAO As NaturezaReceitaSistemaDAO
    Dim glfOrigemNatureza As enuOrigemNatureza
    Dim glfNaturezaSistemaServico As INaturezaNegocioServico
    Dim glfTipoRelacionamento As enuTipoRelacionamento

    ''' <summary>
    ''' Guard used at the start of most queries. It returns True or raises; it never returns False.
    ''' Callers that test it for False therefore receive an exception rather than a False result.
    ''' </summary>
    Private Function funConstrutorFoiChamado() As Boolean

        Try
            ' A Date field that was never assigned holds 0001-01-01, which is earlier than this
            ' limit, so an instance that skipped Inicializar fails here.
            If glfDataVigencia <= #1899-12-30# Then
                Err.Raise(9989, "NaturezaReceitaSistemaServico", "O método Inicializar() não foi chamado")
            End If

            funConstrutorFoiChamado = True

        Catch ex As Exception
            ' Err.Raise inside the Try throws, and the Catch re-raises with the same number,
            ' source and description, so callers still see error 9989.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function


    Private Function INaturezaNegocioServico_ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        ' Deletion is passed straight to the shared DAO after the initialization check, and its
        ' result is returned unchanged.
        If Not funConstrutorFoiChamado() Then INaturezaNegocioServico_ExcluirRelacionamento = False : Exit Function

        INaturezaNegocioServico_ExcluirRelacionamento = glfNaturezaReceitaSistemaDAO.ExcluirRelacionamento(parNaturezas)

    End Function


    ''' <summary>
    ''' Constant False: this service records no business-to-system relationship.
    ''' </summary>
    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        Return False
    End Function

    ''' <summary>
    ''' Must be called before the other members. parOrigemRestosPagar is accepted for the interface
    ''' but not stored. Calling it again replaces the shared DAO with one built from the new
    ''' arguments.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parOrigemNatureza As enuOrigemNatureza, ByVal parTipoRelacionamento As enuTipoRelacionamento, Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar

        Try
            glfDataVigencia = parDataVigencia
            glfOrigemNatureza = parOrigemNatureza
            glfTipoRelacionamento = parTipoRelacionamento

            ' The DAO receives the same date, origin and relationship type, so its queries are
            ' bound to this configuration.
            glfNaturezaReceitaSistemaDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

            Inicializar = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Removes the mask, pads the code with zeros to the digit count of glbMascaraReceita, then
    ''' applies the mask again. Suppose the mask has 8 non-dot characters and supTiraMascara returns
    ''' "1112": four zeros are added, giving "11120000", before supEditaMascara formats it.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        Dim vVariante As Short
        Dim vResultado As String

        vResultado = supTiraMascara(parNatureza, vVariante)
        ' The target length is the mask length with its dots removed. A code that is already that
        ' long or longer is left unpadded.
        Do While VBLibrary.VB6Methods.Len6(vResultado) < VBLibrary.VB6Methods.Len6(Replace(glbMascaraReceita, ".", ""))
            vResultado = vResultado & "0"
        Loop
        vResultado = supEditaMascara(vResultado, glbMascaraReceita)

        Return vResultado

    End Function

    ''' <param name="parMensagemErro">CUIDADO! Parâmetro sem uso no método.</param>
    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo


        ' parMensagemErro and parBuscaNaturezasRelacionadas are not used. The search always uses
        ' enuTipoBusca.Todas.
        If Not funConstrutorFoiChamado() Then Exit Function

        ' When the DAO finds nothing, the function ends without Return and yields the default
        ' False. parNatureza then holds whatever the DAO left in it.
        If glfNaturezaReceitaSistemaDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza) Then
            Return True
        End If

    End Function

    Private Function INaturezaNegocioServico_ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String,
                                                                           ByRef parListaNatureza As List(Of INaturezaNegocio),
                                                                           ByRef parMensagemErro As String,
                                                                           Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaEFilhasPorCodigo

        ' Constant False: no natureza-plus-children lookup is offered here, and parListaNatureza
        ' is left as passed.
        Return False

    End Function


    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai

        ' Like the other child queries, it fills the caller's collection through the DAO and
        ' returns True only when the DAO reports success.
        If Not funConstrutorFoiChamado() Then Exit Function

        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.Todas, parNaturezasFilhas) Then Exit Function

        Return True

    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem

        Dim vNaturezasReceitaDAO As NaturezaReceitaSistemaDAO

        ' Builds a separate DAO with enuTipoRelacionamento.BaseOrigem in place of the stored
        ' relationship type. The shared DAO is not used, and funConstrutorFoiChamado is not called
        ' here.
        vNaturezasReceitaDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem)

        If Not vNaturezasReceitaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.Todas, parNaturezasFilhas) Then Exit Function

        Return True

    End Function


    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas

        If Not funConstrutorFoiChamado() Then Exit Function

        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, parNaturezas) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' Fills a dictionary keyed by idNatureza from the base-origin set, not from the shared DAO's
    ''' set. Entries already present in parNaturezas are kept. If two items share an id, the first
    ''' one seen wins.
    ''' </summary>
    Public Function ObterDicionarioTodasNaturezas(parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas
        ' Declared as Object, so .Natureza.idNatureza is resolved late at run time. Each item must
        ' expose a Natureza member with idNatureza, or the loop throws.
        Dim vNatureza As Object
        Dim vColecaoNaturezas As Collection

        vColecaoNaturezas = New Collection
        If Not INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(vColecaoNaturezas) Then Exit Function

        For Each vNatureza In vColecaoNaturezas
            If Not parNaturezas.ContainsKey(vNatureza.Natureza.idNatureza) Then
                parNaturezas.Add(vNatureza.Natureza.idNatureza, vNatureza)
            End If
        Next
        Return True
    End Function


    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem

        Dim vNaturezasReceitaDAO As NaturezaReceitaSistemaDAO

        ' Same BaseOrigem override as the child query: the stored relationship type is ignored for
        ' this load.
        vNaturezasReceitaDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem)

        If Not vNaturezasReceitaDAO.ObterNaturezas(enuTipoBusca.Todas, parNaturezas) Then Exit Function

        Return True

    End Function

    Public Function ObterTodasComHierarquiaObjetos() As Collection
        ' The guard raises rather than returning False, so this exit does not produce Nothing in
        ' practice.
        If Not funConstrutorFoiChamado() Then Exit Function

        ' False is passed through to the DAO unchanged; what it selects is decided inside
        ' ObterNaturezasComHierarquiaObjetos.
        Return glfNaturezaReceitaSistemaDAO.ObterNaturezasComHierarquiaObjetos(False)
    End Function


    Private Function INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai

        If Not funConstrutorFoiChamado() Then Exit Function

        ' The same child query as ObterNaturezasFilhasPorCodigoPai, narrowed by
        ' enuTipoBusca.Relacionadas.
        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.Relacionadas, parNaturezasFilhas) Then Exit Function

        Return True

    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai

        If Not funConstrutorFoiChamado() Then Exit Function

        ' Uses a separate DAO method for user-altered children and passes
        ' enuTipoBusca.AlteradoPeloUsuario.
        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.AlteradoPeloUsuario, parNaturezasFilhas) Then Exit Function

        Return True

    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas

        If Not funConstrutorFoiChamado() Then Exit Function

        ' The whole-set queries differ only in the enuTipoBusca filter: Todas, Relacionadas,
        ' AlteradoPeloUsuario or NaoRelacionadas.
        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezas(enuTipoBusca.Relacionadas, parNaturezas) Then Exit Function

        Return True

    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasAlteradasPeloUsuario
        If Not funConstrutorFoiChamado() Then Exit Function

        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezas(enuTipoBusca.AlteradoPeloUsuario, parNaturezas) Then Exit Function

        Return True
    End Function


    Private Function INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai

        If Not funConstrutorFoiChamado() Then Exit Function

        ' The NaoRelacionadas filter is the counterpart of the Relacionadas child query.
        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.NaoRelacionadas, parNaturezasFilhas) Then Exit Function

        Return True
    End Function


    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas

        If Not funConstrutorFoiChamado() Then Exit Function

        If Not glfNaturezaReceitaSistemaDAO.ObterNaturezas(enuTipoBusca.NaoRelacionadas, parNaturezas) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' The four members below are constants returning False; they change no state and do not touch
    ''' the DAO.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(parNaturezas As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        Return False
    End Function

    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Return False
    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        Return False
    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        Return False
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        ' Returns SQL text for the caller to run, not results. It does no initialization check, so
        ' the shared DAO must already exist.
        Return glfNaturezaReceitaSistemaDAO.SQLObterNaturezasVinculadas(enuTipoBusca.Todas, False)
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        ' Adds a fixed ordering by cdNaturezaReceita. The leading and trailing spaces keep the
        ' clause apart from any text the caller appends.
        Return glfNaturezaReceitaSistemaDAO.SQLObterNaturezasVinculadas(enuTipoBusca.Todas, False) & " ORDER BY cdNaturezaReceita "
    End Function

    ''' <summary>
    ''' Passes the DAO's answer straight through, with no initialization check.
    ''' </summary>
    Private Function INaturezaNegocioServico_existeNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        Return glfNaturezaReceitaSistemaDAO.existeNaturezaRelacionada
    End Function


    ''' <summary>
    ''' The public wrappers below let callers that hold the concrete class reach the private
    ''' interface implementations, with the same guards and results.
    ''' </summary>
    Public Function ObterNaturezasNaoRelacionadas(parNaturezasReceita As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezasReceita)
    End Function


    Public Function ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function


    Public Function ObterNaturezasRelacionadas(parNaturezasReceita As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezasReceita)
    End Function

    ''' <summary>
    ''' The ByVal collection still refers to the caller's object, so items the DAO adds are visible
    ''' to the caller.
    ''' </summary>
    Public Function ObterNaturezasFilhasRelacionadasPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByVal parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    Public Function ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByVal parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    Public Function ObterTodasNaturezas(parNaturezasReceita As Collection) As Boolean
        Return INaturezaNegocioServico_ObterTodasNaturezas(parNaturezasReceita)
    End Function

    Public Function ObterTodasNaturezasBaseOrigem(parNaturezasReceita As Collection) As Boolean
        Return INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezasReceita)
    End Function

    Public Function ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    Public Function ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    ''' <summary>
    ''' Passes "" for the ByRef message parameter, so no message returns. The typed
    ''' parNaturezasReceita receives the found natureza through ByRef copy-back.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, ByRef parNaturezasReceita As NaturezaReceitaSistema) As Boolean
        Return INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza, parNaturezasReceita, "")
    End Function

    Public Function ExcluirRelacionamento(ByVal parNaturezasReceita As NaturezaReceitaSistema) As Boolean
        Return INaturezaNegocioServico_ExcluirRelacionamento(parNaturezasReceita)
    End Function

    Public Function ObterNaturezaFormatada(ByVal parNatureza As String) As String
        Return INaturezaNegocioServico_ObterNaturezaFormatada(parNatureza)
    End Function

    ''' <summary>
    ''' Same query as the interface version, with an optional ORDER BY. An empty parCampoOrdenacao
    ''' leaves the SQL unordered. Given "cdNaturezaReceita", it matches the interface's ordered
    ''' variant except for the trailing space.
    ''' </summary>
    Public Function SQLObterTodasNaturezasAnaliticas(Optional parCampoOrdenacao As String = "") As String
        Dim vComando As String
        vComando = glfNaturezaReceitaSistemaDAO.SQLObterNaturezasVinculadas(enuTipoBusca.Todas, False)
        ' The column name is appended as given; no quoting or validation takes place here.
        If parCampoOrdenacao <> "" Then vComando = vComando & " ORDER BY " & parCampoOrdenacao
        Return vComando
    End Function


    Public Function existeNaturezaRelacionada() As Boolean
        Return INaturezaNegocioServico_existeNaturezaRelacionada()
    End Function

    ''' <summary>
    ''' Returns a WHERE fragment from the shared DAO, so Inicializar must have run.
    ''' </summary>
    Public Function ObterWhereSomenteNaturezasVinculadasCadastro() As String

        Return glfNaturezaReceitaSistemaDAO.ObterWhereSomenteNaturezasVinculadasCadastro()

    End Function

    ''' <summary>
    ''' A new DAO is built from the stored settings for each call. Before Inicializar, it gets the
    ''' unset date and a default origin, because no guard runs here.
    ''' </summary>
    Public Function ultimaReceitaVinculada(ByVal parcdReceita As Integer) As Boolean

        Dim vDao As NaturezaReceitaSistemaDAO

        vDao = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Return vDao.ultimaReceitaVinculada(parcdReceita)

    End Function

    ''' <summary>
    ''' Same construction as ultimaReceitaVinculada: a short-lived DAO per call, with the answer
    ''' returned unchanged.
    ''' </summary>
    Public Function naturezaReceitaRelacionada(ByVal parcdReceita As Integer) As Boolean

        Dim vDao As NaturezaReceitaSistemaDAO

        vDao = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Return vDao.naturezaReceitaRelacionada(parcdReceita)

    End Function


    ''' <summary>
    ''' Constant False: this service reports no registered occurrence.
    ''' </summary>
    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        Return False
    End Function

    ''' <summary>
    ''' The three level-7 queries each build a fresh DAO and fill the caller's clsContainer. The
    ''' Boolean result comes straight from the DAO.
    ''' </summary>
    Function ObterNaturezaReceitaQueNaoPossuemTodosTiposCadastradosnoNivel7(ByVal parDados As clsContainer) As Boolean

        Dim vDao As NaturezaReceitaSistemaDAO

        vDao = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Return vDao.ObterNaturezaReceitaQueNaoPossuemTodosTiposCadastradosnoNivel7(parDados)

    End Function

    ''' <summary>
    ''' parNatureza limits the level-7 lookup to one revenue natureza; the next method covers all of
    ''' them.
    ''' </summary>
    Function ObterTiposCadastrosExistentesNoNivel7PorNaturezaReceita(ByVal parNatureza As String, ByVal parDados As clsContainer) As Boolean

        Dim vDao As NaturezaReceitaSistemaDAO

        vDao = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Return vDao.ObterTiposCadastrosExistentesNoNivel7PorNaturezaReceita(parNatureza, parDados)

    End Function

    Function ObterTiposCadastrosExistentesNoNivel7TodasNaturezaReceita(ByVal parDados As clsContainer) As Boolean

        Dim vDao As NaturezaReceitaSistemaDAO

        vDao = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Return vDao.ObterTiposCadastrosExistentesNoNivel7TodasNaturezaReceita(parDados)

    End Function

    ''' <summary>
    ''' Constant False: closing the previous year's validity is not done by this service.
    ''' </summary>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        Return False
    End Function

    ''' <summary>
    ''' Constant False: nothing is removed.
    ''' </summary>
    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaNegocioServico.RemoverTodasNaturezas
        Return False
    End Function

End Class
