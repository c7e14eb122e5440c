' Serves the revenue natures titled "Naturezas de Receitas da Matriz de Saldos Contábeis" to
' lookup screens and to the workflow that relates them with system natures. Reads, writes and SQL
' text are delegated to NaturezaReceitaSiconfiDAO, and the system side is handled by
' NaturezaReceitaSistemaSrv. Inicializar must run first, because it sets the vigência date and
' creates the DAO, services and vigência object that other members read from the private fields.
' Automatic relating runs three steps in order: link unrelated system natures through their
' nearest flagged ancestor, let the DAO relate by base origin, then optionally copy the previous
' vigência's links.
Imports SULibrary
Imports VBLibrary

Partial Public Class NaturezaReceitaSiconfiSRV
    Implements INaturezaNegocioServico
    Implements IConsultaHelper

    Private glfNaurezaServico As NaturezaServico
    ''' <summary>
    ''' Vigência date given to Inicializar; every DAO and helper service created later in this class
    ''' is initialized with it.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Shared output of clsNaturezaVigenciaSRV.ObterMascaraVigente; the mask-formatting code reads
    ''' its Mascara only after that call has refilled it.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    Private glfNaturezaReceitaSiconfiDAO As NaturezaReceitaSiconfiDAO
    ''' <summary>
    ''' Set to Siconfi by Inicializar whatever origin the caller passes; used when looking up the
    ''' vigent mask.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' System-side service, initialized with the caller's origin and relationship type;
    ''' DuplicarRelacionamentoVigenciaAnterior uses it to list system natures and to clear their
    ''' current links.
    ''' </summary>
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    ''' <summary>
    ''' Relationship type passed to Inicializar; it configures glfNaturezaReceitaSiconfiDAO, so the
    ''' shared DAO works on this type while the base-origin helpers create their own DAO.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' Maps a system nature id to the base-origin nature that lists it as related; rebuilt on each
    ''' GerarRelacionamentoDesdobramentoBaseOrigem run and empty of meaning before that.
    ''' </summary>
    Private glfRelacionamentoBaseOrigemPorIdSistema As Dictionary(Of Integer, INaturezaNegocio)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Names the column that holds the description; it matches the DESCRICAO column selected by
    ''' ObterConsultaSQLTreeView.
    ''' </summary>
    Private ReadOnly Property IConsultaHelper_CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    Private ReadOnly Property IConsultaHelper_Mascara As String Implements IConsultaHelper.Mascara
        Get
            Return ObterNaturezaMascara()
        End Get
    End Property

    ''' <summary>
    ''' Builds the tree-view query over the DAO's natures, excluding deductions; with parId &gt; 0
    ''' only the direct hierarchy children of that nature are returned.
    ''' </summary>
    Private Function IConsultaHelper_ObterConsultaSQLTreeView(Optional ByVal parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        ' CODIGO is also exposed as NIVEL, and every row starts with SELECIONADO = 'N'.
        Dim vSQL As String = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        vSQL &= " FROM ("
        ' The inner query is requested unordered because it becomes derived table A; the single
        ' ORDER BY is added to the outer query.
        vSQL &= SQLObterNaturezasMenosDeducao(False)
        vSQL &= "      ) A"

        If parId > 0 Then
            vSQL &= String.Format(" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {0}", parId)
        End If

        vSQL &= " ORDER BY CODIGO"

        Return vSQL
    End Function

    Private ReadOnly Property IConsultaHelper_Titulo As String Implements IConsultaHelper.Titulo
        Get
            Return "Naturezas de Receitas da Matriz de Saldos Contábeis"
        End Get
    End Property

    Public ReadOnly Property DataVigencia As Date
        Get
            Return glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' The system nature is cast to NaturezaReceitaSistema, so passing any other implementation
    ''' raises an invalid cast error.
    ''' </summary>
    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(ByVal parNaturezaNegocio As INaturezaNegocio, ByVal parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        Return glfNaturezaReceitaSiconfiDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, CType(parNaturezaSistema, NaturezaReceitaSistema))
    End Function

    ''' <summary>
    ''' Returns False when the system service fails to initialize, and also when the DAO fails,
    ''' because the return value then keeps its default. Any other member that uses the shared DAO
    ''' needs a prior successful call, since the DAO is only created after the system service
    ''' succeeds.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parOrigemNatureza As enuOrigemNatureza, ByVal parTipoRelacionamento As enuTipoRelacionamento, Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar
        glfDataVigencia = parDataVigencia
        glfOrigemNatureza = enuOrigemNatureza.Siconfi

        glfNaurezaServico = New NaturezaServico
        ' The generic nature service is always set up for Siconfi;
        ' GerarRelacionamentoDesdobramentoBaseOrigem uses it to rebuild the hierarchy.
        glfNaurezaServico.Inicializar(parDataVigencia, enuOrigemNatureza.Siconfi)

        glfTipoRelacionamento = parTipoRelacionamento
        glfNaturezaVigencia = New clsNaturezaVigencia

        glfNaturezaSistemaServico = New NaturezaReceitaSistemaSrv

        If Not glfNaturezaSistemaServico.Inicializar(glfDataVigencia, parOrigemNatureza, parTipoRelacionamento, parOrigemRestosPagar) Then
            Inicializar = False
        Else
            glfNaturezaReceitaSiconfiDAO = New NaturezaReceitaSiconfiDAO
            If glfNaturezaReceitaSiconfiDAO.Inicializar(glfDataVigencia, glfTipoRelacionamento) Then
                Inicializar = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the code reformatted with the vigent revenue mask, padded on the right with zeros.
    ''' For example, a mask with four digits and a stripped input of "12" gives "1200", which is
    ''' then re-masked. Longer inputs are not truncated here.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        Dim objNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV
        Dim vNatureza As String
        Dim vTamanho As Short

        objNaturezaVigenciaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza)
        ' Refreshes glfNaturezaVigencia; its success flag is not checked, so a failed lookup
        ' leaves the previous mask in place.
        objNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita)

        vNatureza = supTiraMascara(parNatureza, vTamanho)

        ' Digits needed are the mask's length with its dots removed; zeros are appended until the
        ' stripped code reaches that length.
        Do While VB6Methods.Len6(vNatureza) < VB6Methods.Len6(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            vNatureza &= "0"
        Loop

        vNatureza = supEditaMascara(vNatureza, glfNaturezaVigencia.Mascara)

        Return vNatureza
    End Function

    ''' <summary>
    ''' Searches among all natures, related or not; the DAO fills parNatureza and parMensagemErro.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        Return glfNaturezaReceitaSiconfiDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas)
    End Function

    ''' <summary>
    ''' Uses the shared DAO, so the result depends on the relationship type given to Inicializar;
    ''' the empty string applies no extra filter.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezas(ByVal parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        If Not glfNaturezaReceitaSiconfiDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todas, parNaturezasReceita, "") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Adds every base-origin nature to the caller's dictionary, keyed by Natureza.idNatureza.
    ''' Natures whose id is already a key are skipped, so the first entry with a given id wins.
    ''' Entries already in the dictionary are kept.
    ''' </summary>
    Public Function ObterDicionarioTodasNaturezas(ByVal parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas
        Dim colNaturezas As New Collection
        Dim objNatureza As Object

        ' Loads through the base-origin DAO, not the shared one, so the keys do not depend on the
        ' relationship type chosen in Inicializar.
        If Not INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(colNaturezas) Then
            Return False
        End If

        For Each objNatureza In colNaturezas
            ' Late-bound access on Object; each item must expose Natureza.idNatureza or a runtime
            ' error is raised.
            If Not parNaturezas.ContainsKey(objNatureza.Natureza.idNatureza) Then
                parNaturezas.Add(objNatureza.Natureza.idNatureza, objNatureza)
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Creates its own DAO fixed to BaseOrigem, so it returns base-origin natures regardless of
    ''' glfTipoRelacionamento; it needs only glfDataVigencia.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(ByVal parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim objNaturezaDAO As New NaturezaReceitaSiconfiDAO

        If Not objNaturezaDAO.Inicializar(glfDataVigencia, enuTipoRelacionamento.BaseOrigem) Then
            Return False
        End If

        If Not objNaturezaDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todas, parNaturezasReceita, "") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same as ObterTodasNaturezas but limited to analytic natures; parMensagemErro is left
    ''' untouched.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(ByVal parNaturezasReceita As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        If Not glfNaturezaReceitaSiconfiDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Analiticas, parNaturezasReceita, "") Then
            Return False
        End If

        Return True
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(ByVal parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        ' Analytic natures that already have a relationship; the next method returns the analytic
        ' ones without one.
        If Not glfNaturezaReceitaSiconfiDAO.ObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Analiticas, parNaturezasReceita, "") Then
            Return False
        End If

        Return True
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(ByVal parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        If Not glfNaturezaReceitaSiconfiDAO.ObterNaturezas(enuTipoBusca.NaoRelacionadas, enuNivelNatureza.Analiticas, parNaturezasReceita, "") Then
            Return False
        End If

        Return True
    End Function

    Public Function SQLObterTodasNaturezas() As String
        Return glfNaturezaReceitaSiconfiDAO.SQLObterTodasNaturezas()
    End Function

    Public Function SQLObterNaturezasMenosDeducao(Optional ByVal ordenarConsulta As Boolean = True) As String
        Return glfNaturezaReceitaSiconfiDAO.SQLObterNaturezasMenosDeducao(ordenarConsulta)
    End Function

    ''' <summary>
    ''' Same lookup as ObterNaturezaPorCodigo, but restricted to natures that have a relationship;
    ''' the next method restricts to those without one.
    ''' </summary>
    Public Function ObterNaturezaRelacionadaPorCodigo(ByVal parCodigoNatureza As String, ByVal parNatureza As NaturezaReceitaSiconfi, ByVal parMensagemErro As String) As Boolean
        Return glfNaturezaReceitaSiconfiDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionadas, parNatureza, parMensagemErro, True)
    End Function

    Public Function ObterNaturezaNaoRelacionadaPorCodigo(ByVal parCodigoNatureza As String, ByVal parNatureza As NaturezaReceitaSiconfi, ByVal parMensagemErro As String) As Boolean
        Return glfNaturezaReceitaSiconfiDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionadas, parNatureza, parMensagemErro, True)
    End Function

    ''' <summary>
    ''' Returns False, the default, when the DAO reports failure; exceptions are re-raised through
    ''' Err with their number, source and description.
    ''' </summary>
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean
        Try
            If Not glfNaturezaReceitaSiconfiDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() Then
                Exit Function
            End If

            RemoverTodosRelacionamentosTodasVigencias = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Any failing step stops the run and returns False. Links written by earlier steps stay in
    ''' place.
    ''' </summary>
    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(ByVal parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, ByVal parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Try
            ' Runs first and writes through a BaseOrigem DAO, so its links exist before the DAO's
            ' own base-origin pass.
            If Not GerarRelacionamentoDesdobramentoBaseOrigem() Then
                INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If

            If Not glfNaturezaReceitaSiconfiDAO.GerarRelacionamentoPelaBaseOrigem(parNaoRelacionaNaturezasSistemacomMovto) Then
                INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If

            ' Runs last, so the copied previous-vigência links replace anything the first two
            ' steps wrote for the same system natures.
            If parReplicaExercicioAnterior AndAlso Not DuplicarRelacionamentoVigenciaAnterior() Then
                INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If

            INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Clears relationships for the current vigência through the shared DAO; returns False, the
    ''' default, on failure.
    ''' </summary>
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        Try
            If Not glfNaturezaReceitaSiconfiDAO.ExcluirRelacionamentoComNaturezaSistema() Then
                Exit Function
            End If

            INaturezaNegocioServico_RemoverTodosRelacionamentos = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Clears only the base-origin relationships; returns False, the default, on failure.
    ''' </summary>
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        Try
            If Not glfNaturezaReceitaSiconfiDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() Then
                Exit Function
            End If

            INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        Return glfNaturezaReceitaSiconfiDAO.SQLObterTodasNaturezasAnaliticas()
    End Function

    Private Function INaturezaNegocioServico_ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        Return glfNaturezaReceitaSiconfiDAO.ExisteNaturezaRelacionada()
    End Function

    ''' <summary>
    ''' Looks up the vigent revenue mask and stores it in glfNaturezaVigencia as a side effect.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String
        Dim objNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV

        objNaturezaVigenciaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza)

        If objNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita) Then
            ObterNaturezaMascara = glfNaturezaVigencia.Mascara
        Else
            ' Raises instead of returning an empty mask, so the Mascara property of
            ' IConsultaHelper fails visibly when no vigent mask exists.
            Err.Raise(Err.Number, "NaturezaReceitaSiconfiServico.ObterNaturezaMascara", "Não foi possível obter a máscara da natureza de receita da Matriz de Saldos Contábeis.")
        End If
    End Function

    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        Return glfNaturezaReceitaSiconfiDAO.existeOcorrenciaCadastrada()
    End Function

    ''' <summary>
    ''' Each related system nature keeps the first base-origin nature that lists it. Later
    ''' duplicates are ignored, so one system id maps to a single base-origin nature.
    ''' </summary>
    Private Sub subCriaDicionarioIdNaturezaSistema(ByVal parNaturezaNegocioCollection As Collection)
        Dim objNaturezaBaseOrigem As INaturezaNegocio
        Dim objNaturezaSistema As INaturezaNegocio

        glfRelacionamentoBaseOrigemPorIdSistema = New Dictionary(Of Integer, INaturezaNegocio)

        For Each objNaturezaBaseOrigem In parNaturezaNegocioCollection
            For Each objNaturezaSistema In objNaturezaBaseOrigem.NaturezasRelacionadas
                If Not glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(objNaturezaSistema.Natureza.idNatureza)) Then
                    glfRelacionamentoBaseOrigemPorIdSistema.Add(objNaturezaSistema.Natureza.idNatureza, objNaturezaBaseOrigem)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the id is not in the map; callers must test for it. The map must have
    ''' been built by subCriaDicionarioIdNaturezaSistema.
    ''' </summary>
    Private Function funObterNaturezaBaseOrigem(ByVal parIdNaturezaSistema As Integer) As INaturezaNegocio
        If glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(parIdNaturezaSistema)) Then
            funObterNaturezaBaseOrigem = glfRelacionamentoBaseOrigemPorIdSistema(Trim(parIdNaturezaSistema))
        End If
    End Function

    ''' <summary>
    ''' Relates each unrelated, unflagged system nature to the base-origin nature of its nearest
    ''' ancestor marked NaturezaPadraoTCE. For example, if X's parent P1 is unflagged and P1's
    ''' parent P2 is flagged and mapped to base nature B, X is linked to B. Returns False on the
    ''' first failed write. Earlier writes remain.
    ''' </summary>
    Public Function GerarRelacionamentoDesdobramentoBaseOrigem() As Boolean
        Dim colNaturezasSistema As New Collection
        Dim colNaturezasBaseOrigem As New Collection
        Dim colNaturezasNaoRelacionadas As New Collection
        Dim objNaturezaSistemaSrv As New NaturezaReceitaSistemaSrv
        Dim objNaturezaDAO As New NaturezaReceitaSiconfiDAO

        ' Both objects are fixed to BaseOrigem for this vigência; their Inicializar results are
        ' not checked.
        objNaturezaDAO.Inicializar(glfDataVigencia, enuTipoRelacionamento.BaseOrigem)
        objNaturezaSistemaSrv.Inicializar(glfDataVigencia, enuOrigemNatureza.Siconfi, enuTipoRelacionamento.BaseOrigem, False)

        objNaturezaSistemaSrv.ObterNaturezasNaoRelacionadas(colNaturezasNaoRelacionadas)
        objNaturezaSistemaSrv.ObterTodasNaturezas(colNaturezasSistema)
        ' The rebuilt collection is used because its items carry the NaturezaPai chain, and it is
        ' looked up by the trimmed id as key.
        colNaturezasSistema = glfNaurezaServico.AtualizarHierarquiaNatureza(colNaturezasSistema)

        ' The base-origin load must come before building the map that funObterNaturezaBaseOrigem
        ' reads.
        INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(colNaturezasBaseOrigem)
        subCriaDicionarioIdNaturezaSistema(colNaturezasBaseOrigem)

        For Each objNaturezaSistema As NaturezaReceitaSistema In colNaturezasNaoRelacionadas
            Dim objNaturezaPai As Natureza

            ' Flagged natures are skipped here; only their unflagged descendants inherit links.
            If Not objNaturezaSistema.Natureza.NaturezaPadraoTCE Then
                ' Throws if the unrelated nature's id is not a key of the full system collection.
                objNaturezaPai = CType(colNaturezasSistema(Trim(objNaturezaSistema.Natureza.idNatureza)), NaturezaReceitaSistema).Natureza.NaturezaPai

                Do While objNaturezaPai IsNot Nothing
                    If objNaturezaPai.NaturezaPadraoTCE Then
                        ' The walk stops at the first flagged ancestor even when it has no mapped
                        ' base-origin nature; higher flagged ancestors are never tried.
                        Dim objNaturezaBaseOrigem As NaturezaReceitaSiconfi = CType(funObterNaturezaBaseOrigem(objNaturezaPai.idNatureza), NaturezaReceitaSiconfi)

                        If objNaturezaBaseOrigem IsNot Nothing Then
                            If Not objNaturezaDAO.GravarRelacionamentoComNaturezaSistema(objNaturezaBaseOrigem, objNaturezaSistema) Then
                                Return False
                            End If
                        End If

                        Exit Do
                    End If

                    objNaturezaPai = objNaturezaPai.NaturezaPai
                Loop
            End If
        Next

        Return True
    End Function

    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        Return glfNaturezaReceitaSiconfiDAO.FinalizaVigenciaExercicioAnterior()
    End Function

    Public Function SQLObterRelacionamentosParaCopia(Optional ByVal parCampos As String = "") As String
        Return glfNaturezaReceitaSiconfiDAO.SQLObterRelacionamentosParaCopia(parCampos)
    End Function

    ''' <summary>
    ''' Copies the relationships returned by the DAO onto the current vigência, replacing each
    ''' target system nature's existing link. Failures of ExcluirRelacionamento or of the write are
    ''' not checked, so only lookup failures return False.
    ''' </summary>
    Private Function DuplicarRelacionamentoVigenciaAnterior() As Boolean
        Dim objNaturezaSistema As INaturezaNegocio
        Dim objNaturezaBaseOrigem As INaturezaNegocio
        Dim rst As DAORecordset

        Dim dicNaturezasSistema As New Dictionary(Of Integer, INaturezaNegocio)
        ' Both dictionaries are keyed by nature id so recordset rows can be resolved directly.
        If Not glfNaturezaSistemaServico.ObterDicionarioTodasNaturezas(dicNaturezasSistema) Then
            Return False
        End If

        Dim dicNaturezasBaseOrigem As New Dictionary(Of Integer, INaturezaNegocio)
        If Not ObterDicionarioTodasNaturezas(dicNaturezasBaseOrigem) Then
            Return False
        End If

        ' Each row gives a system id in ID_NATUREZA_TORRAVO, a base-origin id in ID_NATUREZA_MSC
        ' and a replicate flag in IND_REPLICA.
        If Not glfNaturezaReceitaSiconfiDAO.ObterRelacionamentosParaCopia(rst) Then
            Return False
        End If

        Do While Not rst.EOF
            ' Indexing throws KeyNotFoundException when either id is missing from the current
            ' vigência, which aborts the copy through the caller's error handling.
            objNaturezaSistema = dicNaturezasSistema(rst("ID_NATUREZA_TORRAVO").Value)
            objNaturezaBaseOrigem = dicNaturezasBaseOrigem(rst("ID_NATUREZA_MSC").Value)

            ' With "S", the link is spread to every system nature whose
            ' CodigoNaturezaSemZerosNaDireita begins with the row nature's value, itself included.
            ' For example, "112" matches "112", "1121" and "11253".
            If rst("IND_REPLICA").Value = "S" Then
                For Each kvpNatureza As KeyValuePair(Of Integer, INaturezaNegocio) In dicNaturezasSistema.Where(Function(x) x.Value.Natureza.CodigoNaturezaSemZerosNaDireita Like objNaturezaSistema.Natureza.CodigoNaturezaSemZerosNaDireita & "*")
                    glfNaturezaSistemaServico.ExcluirRelacionamento(kvpNatureza.Value)
                    INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(objNaturezaBaseOrigem, kvpNatureza.Value)
                Next
            Else
                ' Without replication, only the nature named in the row is unlinked and relinked.
                glfNaturezaSistemaServico.ExcluirRelacionamento(objNaturezaSistema)
                INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(objNaturezaBaseOrigem, objNaturezaSistema)
            End If

            rst.MoveNext()
        Loop

        Return True
    End Function

End Class
