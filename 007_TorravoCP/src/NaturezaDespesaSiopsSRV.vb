' Provides the SIOPS expense-nature side of the nature-relationship service: it answers list and
' lookup requests and builds tree-view SQL for screens, mostly by passing them to a
' NaturezaDespesaSiopsDAO. Inicializar must run first, because it sets the validity dates, the
' relationship type and the shared DAO that most other members use.
' GerarRelacionamentoDesdobramentoBaseOrigem links each unrelated system nature to the SIOPS
' nature of its nearest TCE-standard ancestor. TrataRelacionamento rebuilds a single relationship
' from a code rule, using a cached nature dictionary and nature-level list that CarregaListas
' loads once.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class NaturezaDespesaSiopsSRV
    Implements INaturezaNegocioServico
    Implements IConsultaHelper

#Region "Variáveis globais"


    Private glfNaurezaServico As NaturezaServico
    ''' <summary>
    ''' Start of the validity window; set only by Inicializar and used to initialise every DAO and
    ''' helper service created here.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' End of the validity window, derived in Inicializar as the last day of the bimester that
    ''' holds glfDataVigencia.
    ''' </summary>
    Private glfDataVigenciaFim As Date
    Private glfNaturezaVigencia As clsNaturezaVigencia
    ''' <summary>
    ''' Shared DAO, initialised with the relationship type passed to Inicializar; the base-origin
    ''' operations create their own DAO instead of using this one.
    ''' </summary>
    Private glfNaturezaDespesaSiopsDAO As NaturezaDespesaSiopsDAO

    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Relationship type passed to Inicializar; it is also forwarded to every NaturezaDAO created
    ''' by the dictionary and level helpers.
    ''' </summary>
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    Private glfTipoRelacionamento As enuTipoRelacionamento

    ''' <summary>
    ''' Maps a system nature id to the base-origin SIOPS nature related to it; filled by
    ''' subCriaDicionarioIdNaturezaSistema and read by funObterNaturezaBaseOrigem.
    ''' </summary>
    Private glfRelacionamentoBaseOrigemPorIdSistema As Dictionary(Of Integer, INaturezaNegocio)

    ''' <summary>
    ''' Expense natures keyed by masked code; BuscaCodigoNaturezaDespesaSIOPSPelaRegra and
    ''' TrataRelacionamento search it by exact key and by Like prefix.
    ''' </summary>
    Private glfDicNaturezaDespesa As Dictionary(Of String, Natureza)
    ''' <summary>
    ''' Declared as Object so that TrataRelacionamento can read MascaraAteNivel from its items
    ''' late-bound; it stays an empty Collection until CarregaListas replaces it.
    ''' </summary>
    Private glfListaNaturezaNivelDespesa As Object = New Collection

#End Region ' Variáveis globais

#Region "Propriedades"

    Private ReadOnly Property NomeCampoCodigo As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    Private ReadOnly Property Mascara As String Implements IConsultaHelper.Mascara
        Get
            Return ObterNaturezaMascara()
        End Get
    End Property

    ''' <summary>
    ''' Wraps the unordered all-natures query in a subquery, so that the single ORDER BY CODIGO is
    ''' applied outside it. CODIGO is returned twice (the second copy as NIVEL), and every row gets
    ''' SELECIONADO = 'N'. With parId = 15, the join keeps only natures that NATUREZA_HIERARQUIA
    ''' lists as children of parent 15; with 0 or less, every nature is returned.
    ''' </summary>
    Private Function ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        Dim sql As String

        sql = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        sql = sql & " FROM ("
        sql = sql & Me.SQLObterTodasNaturezas(False)
        sql = sql & "      ) A"
        If parId > 0 Then
            sql = sql & $" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {parId}"
        End If
        sql = sql & " ORDER BY CODIGO"

        ObterConsultaSQLTreeView = sql
    End Function

    Private ReadOnly Property Titulo As String Implements IConsultaHelper.Titulo
        Get
            Return "Naturezas de Despesas do SIOPS"
        End Get
    End Property

    Public ReadOnly Property DataVigencia As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

#End Region ' Propriedades

#Region "Métodos públicos"


    Private Function ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        Err.Raise(911, "NaturezaDespesaSiopsServico", "Método não implementado.")
    End Function

    Private Function GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        Return glfNaturezaDespesaSiopsDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, parNaturezaSistema)
    End Function

    ''' <summary>
    ''' The origin is always set to Siops, and the DAO gets the window from the given date to the
    ''' end of its bimester. It returns False, the default value, when the DAO fails to initialise;
    ''' exceptions are raised again through Err with the current error values.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento, Optional parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar
        Try
            glfDataVigencia = parDataVigencia
            glfOrigemNatureza = enuOrigemNatureza.Siops
            ' ObterBimestreMes maps the month to its bimester, and ObterUltimoDiaBimestreAno turns
            ' that bimester and the year into the closing date of the window.
            glfDataVigenciaFim = ObterUltimoDiaBimestreAno(ObterBimestreMes(glfDataVigencia.Month), glfDataVigencia.Year)

            glfNaurezaServico = New NaturezaServico
            glfNaurezaServico.Inicializar(glfDataVigencia, enuOrigemNatureza.Siops)

            glfTipoRelacionamento = parTipoRelacionamento
            glfNaturezaVigencia = New clsNaturezaVigencia
            glfNaturezaDespesaSiopsDAO = New NaturezaDespesaSiopsDAO

            If Not glfNaturezaDespesaSiopsDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, glfTipoRelacionamento) Then
                GoTo sai
            End If

            Inicializar = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    sai:
        Exit Function
    End Function

    ''' <summary>
    ''' Reloads the current mask into glfNaturezaVigencia on every call. It removes the mask from
    ''' the input, adds zeros on the right until the digit count equals the number of non-dot
    ''' characters in the mask, and then applies the mask again. With a six-digit mask, "31" becomes
    ''' "310000" before it is formatted.
    ''' </summary>
    Private Function ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada

        Dim SrvNaturezaVigencia As clsNaturezaVigenciaSRV
        Dim sCodigoNatureza As String
        Dim iTamMascara As Short

        SrvNaturezaVigencia = New clsNaturezaVigenciaSRV
        SrvNaturezaVigencia.Inicializar(glfDataVigencia, glfOrigemNatureza)
        SrvNaturezaVigencia.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa)

        sCodigoNatureza = supTiraMascara(parNatureza, iTamMascara)

        ObterNaturezaFormatada = sCodigoNatureza
        While Len(sCodigoNatureza) < Len(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            sCodigoNatureza = sCodigoNatureza & "0"
        End While

        ObterNaturezaFormatada = supEditaMascara(sCodigoNatureza, glfNaturezaVigencia.Mascara)

    End Function

    ''' <summary>
    ''' All natures at every level, through the shared DAO and its relationship type; the caller's
    ''' collection is filled in place.
    ''' </summary>
    Private Function ObterTodasNaturezas(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas

        If Not glfNaturezaDespesaSiopsDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todos, parNaturezasDespesa) Then
            ObterTodasNaturezas = False
            Exit Function
        End If

        ObterTodasNaturezas = True

    End Function

    ''' <summary>
    ''' Uses a fresh DAO that is always set to the base-origin relationship, so the result does not
    ''' depend on the type given to Inicializar.
    ''' </summary>
    Private Function ObterTodasNaturezasBaseOrigem(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim DAO As NaturezaDespesaSiopsDAO

        DAO = New NaturezaDespesaSiopsDAO
        If Not DAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, enuTipoRelacionamento.BaseOrigem) Then
            ObterTodasNaturezasBaseOrigem = False
            Exit Function
        End If

        If Not DAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todos, parNaturezasDespesa) Then
            ObterTodasNaturezasBaseOrigem = False
            Exit Function
        End If

        ObterTodasNaturezasBaseOrigem = True
    End Function

    ''' <summary>
    ''' Only analytic-level natures are requested; the shared DAO does not receive parMensagemErro.
    ''' </summary>
    Private Function ObterTodasNaturezasAnaliticas(parNaturezasDespesa As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas

        If Not glfNaturezaDespesaSiopsDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Analitico, parNaturezasDespesa) Then
            ObterTodasNaturezasAnaliticas = False
            Exit Function
        End If

        ObterTodasNaturezasAnaliticas = True

    End Function

    ''' <summary>
    ''' Related and unrelated lookups both work at the analytic level only, and each differs from
    ''' the other only in the search kind passed to the DAO.
    ''' </summary>
    Private Function ObterNaturezasRelacionadas(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas

        If Not glfNaturezaDespesaSiopsDAO.ObterNaturezas(enuTipoBusca.Relacionados, enuNivelNatureza.Analitico, parNaturezasDespesa) Then
            ObterNaturezasRelacionadas = False
            Exit Function
        End If

        ObterNaturezasRelacionadas = True

    End Function

    Private Function ObterNaturezasNaoRelacionadas(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas

        If Not glfNaturezaDespesaSiopsDAO.ObterNaturezas(enuTipoBusca.NaoRelacionados, enuNivelNatureza.Analitico, parNaturezasDespesa) Then
            ObterNaturezasNaoRelacionadas = False
            Exit Function
        End If

        ObterNaturezasNaoRelacionadas = True

    End Function

    ''' <summary>
    ''' Search across all natures; parBuscaNaturezasRelacionadas is passed to the DAO so it can
    ''' decide whether to load each nature's related natures too.
    ''' </summary>
    Private Function ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo

        If Not glfNaturezaDespesaSiopsDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas) Then
            ObterNaturezaPorCodigo = False
            Exit Function
        End If

        ObterNaturezaPorCodigo = True

    End Function

    ''' <summary>
    ''' The DAO fills the NaturezaDespesaSiops object it is given, with the search limited to
    ''' related natures.
    ''' </summary>
    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSiops, parMensagemErro As String) As Boolean
        If Not glfNaturezaDespesaSiopsDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionados, parNatureza, parMensagemErro) Then
            ObterNaturezaRelacionadaPorCodigo = False
            Exit Function
        End If

        ObterNaturezaRelacionadaPorCodigo = True

    End Function

    ''' <summary>
    ''' Same lookup as the related version, but the search is limited to natures that have no
    ''' relationship.
    ''' </summary>
    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSiops, parMensagemErro As String) As Boolean
        If Not glfNaturezaDespesaSiopsDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionados, parNatureza, parMensagemErro) Then
            ObterNaturezaNaoRelacionadaPorCodigo = False
            Exit Function
        End If

        ObterNaturezaNaoRelacionadaPorCodigo = True
    End Function

    Private Function ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
        Err.Raise(911, "NaturezaDespesaSiopsServico", "Método não implementado.")
    End Function

    Private Function ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
        Err.Raise(911, "NaturezaDespesaSiopsServico", "Método não implementado.")
    End Function


    Private Function ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaDespesaSiopsServico", "Método não implementado.")
    End Function

    Private Function ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaDespesaSiopsServico", "Método não implementado.")
    End Function

    ''' <summary>
    ''' Runs two steps in order and stops at the first one that fails: first the desdobramento links
    ''' from system natures to the SIOPS nature of their TCE-standard ancestor, then the DAO's own
    ''' base-origin generation.
    ''' </summary>
    Private Function RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Try
            If Not GerarRelacionamentoDesdobramentoBaseOrigem() Then
                RelacionarAutomaticamenteNegocioESistema = False
                GoTo sai
            End If

            If Not glfNaturezaDespesaSiopsDAO.GerarRelacionamentoPelaBaseOrigem() Then
                RelacionarAutomaticamenteNegocioESistema = False
                GoTo sai
            End If

            RelacionarAutomaticamenteNegocioESistema = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    sai:
        Exit Function
    End Function

    ''' <summary>
    ''' Returns False, the default value, when the DAO reports that it could not delete the
    ''' relationships.
    ''' </summary>
    Private Function RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        Try
            If Not glfNaturezaDespesaSiopsDAO.ExcluirRelacionamentoComNaturezaSistema() Then
                GoTo sai
            End If

            RemoverTodosRelacionamentos = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    sai:
        Exit Function
    End Function

    ''' <summary>
    ''' Deletes through the shared DAO in the same way, but calls the base-origin delete operation.
    ''' </summary>
    Private Function RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        Try
            If Not glfNaturezaDespesaSiopsDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() Then
                GoTo sai
            End If

            RemoverTodosRelacionamentosBaseOrigem = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    sai:
        Exit Function
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        Return glfNaturezaDespesaSiopsDAO.SQLObterTodasNaturezasAnaliticas()
    End Function

    Private Function SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        Err.Raise(911, "NaturezaDespesaSiopsServico", "Método não implementado.")
    End Function

    ''' <summary>
    ''' The shared DAO gives the answer, so it reflects the relationship type that Inicializar
    ''' received.
    ''' </summary>
    Private Function ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada

        ExisteNaturezaRelacionada = glfNaturezaDespesaSiopsDAO.ExisteNaturezaRelacionada

    End Function

    '=======================================================================================================

    ' migrado para usar pela tela
    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String
        ' Passing False leaves out the ORDER BY, which ObterConsultaSQLTreeView needs because it
        ' uses this text as a subquery.
        Return glfNaturezaDespesaSiopsDAO.SQLObterTodasNaturezas(ordenarConsulta)
    End Function

    ' migrado para usar pela tela
    Public Function SQLObterTodasNaturezasAnaliticas() As String
        Return INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas()
    End Function

    '=======================================================================================================

#End Region ' Métodos públicos

#Region "Métodos privados"

    ''' <summary>
    ''' Loads the current SIOPS expense mask into glfNaturezaVigencia; when the service cannot give
    ''' a mask, it raises an error with the current Err number.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String
        Dim SrvNaturezaVigencia As clsNaturezaVigenciaSRV

        SrvNaturezaVigencia = New clsNaturezaVigenciaSRV
        SrvNaturezaVigencia.Inicializar(glfDataVigencia, glfOrigemNatureza)
        ' chamada para obter mascara do SIOPS
        If SrvNaturezaVigencia.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa) Then
            ObterNaturezaMascara = glfNaturezaVigencia.Mascara
        Else
            Err.Raise(Err.Number, "NaturezaDespesaSiopsServico.ObterNaturezaMascara", "Não foi possível obter a máscara da natureza de despesa do SIOPS.")
        End If

    End Function

    ''' <summary>
    ''' The shared DAO answers whether any record is already registered.
    ''' </summary>
    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        ExisteOcorrenciaCadastrada = glfNaturezaDespesaSiopsDAO.existeOcorrenciaCadastrada
    End Function

    ''' <summary>
    ''' For each SIOPS nature, registers every system nature related to it under that system
    ''' nature's id. When two SIOPS natures relate to the same system id, the first one in
    ''' collection order is kept and later ones are skipped.
    ''' </summary>
    Private Sub subCriaDicionarioIdNaturezaSistema(parNaturezaNegocioCollection As Collection)
        Dim natSistema As INaturezaNegocio
        Dim natSiops As INaturezaNegocio

        glfRelacionamentoBaseOrigemPorIdSistema = New Dictionary(Of Integer, INaturezaNegocio)
        For Each natSiops In parNaturezaNegocioCollection
            For Each natSistema In natSiops.NaturezasRelacionadas
                If Not glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(natSistema.Natureza.idNatureza)) Then
                    glfRelacionamentoBaseOrigemPorIdSistema.Add(natSistema.Natureza.idNatureza, natSiops)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when no SIOPS nature is registered for the id, because the function value is
    ''' left unassigned.
    ''' </summary>
    Private Function funObterNaturezaBaseOrigem(parIdNaturezaSistema As Integer) As INaturezaNegocio


        If glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(parIdNaturezaSistema)) Then
            funObterNaturezaBaseOrigem = glfRelacionamentoBaseOrigemPorIdSistema.Item(Trim(parIdNaturezaSistema))
        End If
    End Function


    ''' <summary>
    ''' For each unrelated system nature that is not TCE-standard, walks up its NaturezaPai chain to
    ''' the first ancestor that is TCE-standard. The nature is then related to the base-origin SIOPS
    ''' nature mapped to that ancestor's id. The walk stops at that first TCE-standard ancestor even
    ''' when no SIOPS nature is mapped to it. A failed write returns False right away, and natures
    ''' already processed keep their relationships.
    ''' </summary>
    Public Function GerarRelacionamentoDesdobramentoBaseOrigem() As Boolean
        Dim natSiops As INaturezaNegocio
        Dim natSiopBaseOrigemCollection As Collection
        Dim natSistemaCollection As Collection
        Dim natSistemaListaNaoRelacionada As Collection
        Dim NaturezaDespesaSistemaSRV As NaturezaDespesaSistemaSRV
        Dim NvFatherNatureza As Natureza
        Dim NaturezaDespesaSistema As NaturezaDespesaSistema


        natSistemaCollection = New Collection
        natSiopBaseOrigemCollection = New Collection
        natSistemaListaNaoRelacionada = New Collection

        Dim NaturezaDespesaSiopsDAO = New NaturezaDespesaSiopsDAO
        ' This local DAO is always base-origin, so the relationships written below go to the base
        ' origin whatever type the shared DAO has.
        NaturezaDespesaSiopsDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, enuTipoRelacionamento.BaseOrigem)

        NaturezaDespesaSistemaSRV = New NaturezaDespesaSistemaSRV
        NaturezaDespesaSistemaSRV.Inicializar(glfDataVigencia, enuOrigemNatureza.Siops, enuTipoRelacionamento.BaseOrigem)
        NaturezaDespesaSistemaSRV.ObterNaturezasNaoRelacionadas(natSistemaListaNaoRelacionada)
        NaturezaDespesaSistemaSRV.ObterTodasNaturezas(natSistemaCollection)

        ' The full system list is passed through AtualizarHierarquiaNatureza before the loop, so
        ' that each Natureza there exposes a NaturezaPai chain to walk.
        natSistemaCollection = glfNaurezaServico.AtualizarHierarquiaNatureza(natSistemaCollection)

        ObterTodasNaturezasBaseOrigem(natSiopBaseOrigemCollection)

        ' The id map must be built before the loop, because funObterNaturezaBaseOrigem reads it.
        Call subCriaDicionarioIdNaturezaSistema(natSiopBaseOrigemCollection)

        For Each NaturezaDespesaSistema In natSistemaListaNaoRelacionada
            If NaturezaDespesaSistema.Natureza.NaturezaPadraoTCE = False Then
                ' The unrelated item only gives the id; the parent chain comes from the same
                ' nature in the hierarchy-updated collection, found by its id as a string key.
                NvFatherNatureza = DirectCast(natSistemaCollection.Item(Trim(NaturezaDespesaSistema.Natureza.idNatureza)), NaturezaDespesaSistema).Natureza.NaturezaPai
                While Not NvFatherNatureza Is Nothing
                    If NvFatherNatureza.NaturezaPadraoTCE = True Then

                        natSiops = funObterNaturezaBaseOrigem(NvFatherNatureza.idNatureza)
                        ' A missing SIOPS match and a successful write both move on to the next
                        ' system nature.
                        If natSiops Is Nothing OrElse NaturezaDespesaSiopsDAO.GravarRelacionamentoComNaturezaSistema(natSiops, NaturezaDespesaSistema) Then
                            GoTo proximaNatureza
                        Else
                            GerarRelacionamentoDesdobramentoBaseOrigem = False
                            Exit Function
                        End If
                    End If
                    NvFatherNatureza = NvFatherNatureza.NaturezaPai
                End While
            End If
proximaNatureza:
        Next

        GerarRelacionamentoDesdobramentoBaseOrigem = True
    End Function

    ''' <summary>
    ''' Runs the SQL for moved but unrelated natures against glbDatabaseMvtoODBC, using a DAO set to
    ''' the user relationship type; a failed load is thrown as an Exception that carries
    ''' Err.Description.
    ''' </summary>
    Public Function RetornaListaNaturezasNaoRelacionada(parDataInicio As Date, parDataFinal As Date) As SULibrary.clsContainer
        Dim DAO As NaturezaDespesaSiopsDAO
        Dim cont As New clsContainer
        Dim SQL As String
        DAO = New NaturezaDespesaSiopsDAO
        DAO.Inicializar(parDataInicio, parDataFinal, enuTipoRelacionamento.Usuario)
        SQL = DAO.obterSQLNaturezaMovimentadaNaoRelacionada(parDataInicio)
        If cont.LoadFromSQL(SQL, glbDatabaseMvtoODBC) = False Then Throw New Exception(Err.Description)
        RetornaListaNaturezasNaoRelacionada = cont
    End Function

    '==========================================================================================
    Public Function RetornaListaFonteRecursoNaoRelacionada(parDataInicio As Date, parDataFinal As Date, parCdUg As Short, paridUsaAplicacao As enuidAplicacao) As SULibrary.clsContainer
        Dim DAO As NaturezaDespesaSiopsDAO
        Dim cont As New clsContainer
        Dim SQL As String
        DAO = New NaturezaDespesaSiopsDAO
        DAO.Inicializar(parDataInicio, parDataFinal, enuTipoRelacionamento.Usuario)
        SQL = DAO.obterSQLFonteRecursoMovimentadaNaoRelacionada(parDataInicio, parDataFinal, parCdUg, paridUsaAplicacao)
        If cont.LoadFromSQL(SQL, glbDatabaseMvtoODBC) = False Then Throw New Exception(Err.Description)
        RetornaListaFonteRecursoNaoRelacionada = cont
    End Function

    ''' <summary>
    ''' Each call creates a new NaturezaDAO with this service's date, origin and relationship type,
    ''' and returns the dictionary that DAO builds.
    ''' </summary>
    Public Function RetornaDicionarioNatureza() As Dictionary(Of String, Natureza)
        Dim DAONatureza As NaturezaDAO
        DAONatureza = New NaturezaDAO
        DAONatureza.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
        Return DAONatureza.RetornaDicionarioNatureza
    End Function

    '==========================================================================================
    ' carrega um Collection com todos os niveis cadastrados
    Public Function RetornaListaNaturezaNivel() As Collection
        Dim DAONatureza As NaturezaDAO
        Dim ListaNaturezaNivel As New Collection

        DAONatureza = New NaturezaDAO
        DAONatureza.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
        ' The levels are read for 1 January of glbExercicio, not for glfDataVigencia.
        Call DAONatureza.ObterNaturezaNivel(enuOrigemNatureza.Siops, enuTipoNatureza.Despesa, New DateTime(glbExercicio, 1, 1), ListaNaturezaNivel)
        Return ListaNaturezaNivel
    End Function

    '==========================================================================================
    ' insere na variavel global os itens necessários para execução do grid de relacionamento
    ' precisa ser rodada antes de iinicar os processos de incluçao, alteraçao ou exclusao
    ' para melhorar o desempenho da tela
    Private Sub CarregaListas()
        If glfDicNaturezaDespesa Is Nothing Then
            glfDicNaturezaDespesa = RetornaDicionarioNatureza()
            glfListaNaturezaNivelDespesa = RetornaListaNaturezaNivel()
        End If
    End Sub

    '==========================================================================================
    ' coloca no escopo da rotina o valor do collection que a classe recuperou no inicio do processo
    '
    Public Sub DicNaturezaDespesa(parDicNaturezaDespesa As Dictionary(Of String, Natureza))
        glfDicNaturezaDespesa = parDicNaturezaDespesa
    End Sub

    '==========================================================================================
    ' trata a exclusao e o insert do relacionamento do orcamento
    Public Sub TrataRelacionamento(parCdNatureza As String,
                                   parIdNatureza As Integer,
                                   parTipoNatureza As String,
                                   parAtivo As Boolean)
        Dim DAONatureza As NaturezaDespesaSiopsDAO
        Dim iTamanhoMascara As Integer
        Dim iTamanhoCodigoSemMascara As Integer
        Dim sCdNaturezaRel As String
        Dim sMascaraNatureza As String
        Dim CodSistema As NaturezaDespesaSistema
        Dim CodSiops As NaturezaDespesaSiops


        ' obtem o relacionamento da natureza do orcamento
        DAONatureza = New NaturezaDespesaSiopsDAO
        Call CarregaListas()

        ' Exclui os relacionamentos
        ' otamento
        DAONatureza.Inicializar(New Date(Year(glfDataVigencia), 1, 1), New Date(Year(glfDataVigencia), 12, 31), enuTipoRelacionamento.Usuario)
        DAONatureza.ExcluirRelacionamentoComNaturezaSistema(parIdNatureza)
        ' base origem
        DAONatureza.Inicializar(New Date(Year(glfDataVigencia), 1, 1), New Date(Year(glfDataVigencia), 12, 31), enuTipoRelacionamento.BaseOrigem)
        DAONatureza.ExcluirRelacionamentoComNaturezaSistema(parIdNatureza)


        If parAtivo = True Then
            ' A Collection starts at index 1, so Count selects the deepest level; its mask has "9"
            ' changed to "#" so that supEditaMascara can use it as a digit mask.
            sMascaraNatureza = glfListaNaturezaNivelDespesa(glfListaNaturezaNivelDespesa.Count).MascaraAteNivel.Replace("9", "#")
            iTamanhoMascara = Len(sMascaraNatureza)
            iTamanhoCodigoSemMascara = Len(sMascaraNatureza.Replace(".", ""))

            'montar o codigo da natureza de despesa com mascara, incluar os zeros a direita
            '"xx.xxx.xxx.xx.xx.xxxx-00"
            '"xx.xxx.xxx.xx.xx.xxxx.00"
            sCdNaturezaRel = supEditaMascara(Replace(parCdNatureza, ".", ""), sMascaraNatureza)

            ' busca o codigo da natureza de despesa relacionada SIOPS que sera desdobrada
            sCdNaturezaRel = BuscaCodigoNaturezaDespesaSIOPSPelaRegra(parIdNatureza, parTipoNatureza, sMascaraNatureza, iTamanhoMascara, sCdNaturezaRel, iTamanhoCodigoSemMascara)

            '==========================================================================================
            ' gera o relacionamento do dasdobramento na base de Origem

            CodSistema = New NaturezaDespesaSistema
            CodSistema.Natureza.idNatureza = parIdNatureza

            CodSiops = New NaturezaDespesaSiops
            ' The SIOPS id comes from the dictionary entry under the code the rule resolved.
            CodSiops.Natureza.idNatureza = glfDicNaturezaDespesa(sCdNaturezaRel).idNatureza


            DAONatureza.GravarRelacionamentoComNaturezaSistema(CodSiops, CodSistema)

        End If

    End Sub

    '==========================================================================================
    ' busca a natureza de despesa relacionada pela regra associada SIOPS-SETORIAL
    Public Function BuscaCodigoNaturezaDespesaSIOPSPelaRegra(parCdNatureza As Integer,
                                                             parTipoNatureza As String,
                                                             parMascaraNatureza As String,
                                                             parTamanhoMascara As Integer,
                                                             parCdNaturezaRecSIOPS As String,
                                                             parTamanhoCodigoSemMascara As Integer) As String
        Dim sRetorno As String


        ' enquanto NÃO encontra a natureza no dicionario do orçamento
        ' busca a natureza na hierarquia da tabela de natureza

        sRetorno = parCdNaturezaRecSIOPS

        If Not glfDicNaturezaDespesa.ContainsKey(sRetorno) AndAlso Len(Replace(Replace(sRetorno, ".", ""), "0", "")) > 1 Then

            ' 01.01.99.9999 -> 01.013.01.999.999
            ' 01.02.99.9999 -> 01.023.02.999.999
            ' 01.03.99.9999 -> 01.033.03.999.999
            While InStrRev(sRetorno, ".00") > parTamanhoMascara - 3
                sRetorno = Mid(sRetorno, 1, parTamanhoMascara - 3)
                parTamanhoMascara = parTamanhoMascara - 3
            End While

            ' Example: with no key starting "01.02.03", the code becomes "01.02.99". If there is
            ' still no match, it becomes "01.02", and then "01.99".
            While glfDicNaturezaDespesa.Where(Function(p) p.Key Like sRetorno & "*").Count = 0

                If Mid(sRetorno, parTamanhoMascara - 2) = ".99" Then
                    sRetorno = Mid(sRetorno, 1, parTamanhoMascara - 3)
                    parTamanhoMascara = parTamanhoMascara - 3
                Else
                    sRetorno = Mid(sRetorno, 1, parTamanhoMascara - 3) & ".99"
                End If

            End While

            sRetorno = supEditaMascara(Replace(sRetorno, ".", "").PadRight(parTamanhoCodigoSemMascara, CChar("0")), parMascaraNatureza)

        End If


        ' When an analytic nature resolves to a synthetic SIOPS nature, the code is replaced by
        ' the code of the last dictionary entry, in enumeration order, whose key starts with the
        ' synthetic code without its trailing zeros.
        If parTipoNatureza = "A" AndAlso glfDicNaturezaDespesa.Item(sRetorno).Tipo = "S" Then
            ' para permitir vincular uma sintetica com varias orcamentarias
            sRetorno = glfDicNaturezaDespesa.Item(sRetorno).CodigoNaturezaSemZerosNaDireita & "*"
            sRetorno = glfDicNaturezaDespesa.Where(Function(p) p.Key Like sRetorno).Last().Value.CodigoNatureza
        End If

        BuscaCodigoNaturezaDespesaSIOPSPelaRegra = sRetorno

    End Function

    ''' <summary>
    ''' Método para finalizar o relacionamento entre o SIOPS e a Base de Origem sendo que este processo implica em remover o relacionamento das naturezas do SIOPS que não estão 
    ''' mais relacionadaes no exercício referente a DataVigencia. Com isso, elas serão analises como NaoRelacioandos pois não possuem mais informações e, por isso, não é mais 
    ''' responsabilidade da Base de Origem pois não possui valores do exercício correte.
    ''' </summary>
    ''' <returns>Verdadeiro ou falso.</returns>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        ' The shared DAO does all of this work, using the window and relationship type set by
        ' Inicializar.
        Return glfNaturezaDespesaSiopsDAO.FinalizaVigenciaExercicioAnterior
    End Function

#End Region ' Métodos privados

End Class
