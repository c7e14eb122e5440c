' Serves expense natures of the Sigfis origin through INaturezaNegocioServico and IConsultaHelper,
' and most calls are passed to a NaturezaDespesaSigfisDAO. Inicializar must run first. It stores
' the validity date and computes the end of that date's bimester, then builds the general nature
' service, the system-nature service and the DAO that the other members read. The class also
' formats nature codes against the mask valid at that date and builds the SQL for tree lookups. It
' links business natures to system natures in three ways: by similarity, through a system nature's
' nearest TCE-standard ancestor, or by replaying the previous validity's links row by row.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

Imports System.Collections.Generic

Public Class NaturezaDespesaSigfisSRV
    Implements INaturezaNegocioServico, IConsultaHelper

    '-----------------------------------------------------------------------
    Private glfNaturezaServico As NaturezaServico
    ''' <summary>
    ''' Validity start given to Inicializar. Every vigência service and DAO created in this class
    ''' receives it.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Last day of the bimester containing glfDataVigencia, set in Inicializar. The DAOs receive it
    ''' together with glfDataVigencia as a date range.
    ''' </summary>
    Private glfDataVigenciaFim As Date
    Private glfOrigemRestosPagar As Boolean
    ''' <summary>
    ''' Shared holder filled by ObterMascaraVigente in ObterNaturezaFormatada and
    ''' ObterNaturezaMascara. Both read its Mascara right after filling it, so the latest lookup is
    ''' what they see.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    Private glfNaturezaDespesaSigfisDAO As NaturezaDespesaSigfisDAO
    ''' <summary>
    ''' Set to Sigfis in Inicializar whatever origin the caller passes. It feeds the vigência
    ''' services that pick the mask.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' System-nature service initialized with the caller's origin and relationship type.
    ''' DuplicarRelacionamentoVigenciaAnterior uses it to load system natures and remove their old
    ''' links.
    ''' </summary>
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    ''' <summary>
    ''' Relationship type chosen by the caller. It is handed to the DAO kept in
    ''' glfNaturezaDespesaSigfisDAO, while the base-origin members build their own DAO with
    ''' BaseOrigem instead.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' Maps a system nature id to the first base-origin business nature linked to it.
    ''' subCriaDicionarioIdNaturezaSistema builds it and funObterNaturezaBaseOrigem reads it. It
    ''' stays Nothing until that builder runs.
    ''' </summary>
    Private glfRelacionamentoBaseOrigemPorIdSistema As Dictionary(Of Integer, INaturezaNegocio)
    '-----------------------------------------------------------------------
    Private ReadOnly Property TituloRelBusca As String = "Naturezas de Despesas do SIGFIS" Implements IConsultaHelper.Titulo


    ''' <summary>
    ''' Column the lookup shows as description. It matches the DESCRICAO column selected by the tree
    ''' SQL below.
    ''' </summary>
    Private ReadOnly Property IConsultaHelper_CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    ''' <summary>
    ''' Each read creates a vigência service and looks up the mask again, so nothing is cached
    ''' between reads.
    ''' </summary>
    Private ReadOnly Property IConsultaHelperMascara As String Implements IConsultaHelper.Mascara
        Get
            Return ObterNaturezaMascara()
        End Get
    End Property

    ''' <summary>
    ''' Wraps the DAO's all-natures SQL as derived table A and exposes CODIGO a second time as
    ''' NIVEL, plus a constant 'N' as SELECIONADO. With parId = 15, a join on NATUREZA_HIERARQUIA
    ''' keeps only rows whose hierarchy parent is 15. With parId 0 or negative there is no join and
    ''' every nature from the inner query is returned.
    ''' </summary>
    Private Function IConsultaHelper_ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        'Não percebi o uso, mas como segue a lógica do TreeNatureza.Carregar, 
        ' inseri o ID da Natureza para tentar funcionar como no cursoDespesa

        Dim pSQL As String
        pSQL = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        pSQL += " FROM ("
        ' False asks the DAO for the query without its own ordering, so rows are sorted only once,
        ' by the outer ORDER BY CODIGO.
        pSQL += SQLObterTodasNaturezas(False)
        pSQL += "      ) A"
        If parId > 0 Then
            ' parId is an Integer, so only digits and an optional sign can enter the interpolated
            ' SQL text.
            pSQL += $" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {parId}"
        End If
        pSQL += " ORDER BY CODIGO"

        IConsultaHelper_ObterConsultaSQLTreeView = pSQL
    End Function
    ''' <summary>
    ''' Holds the Date default until Inicializar assigns the validity date.
    ''' </summary>
    Public ReadOnly Property DataVigencia As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property
    Private Function INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasAlteradasPeloUsuario
    End Function
    Private Function INaturezaNegocioServico_ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
    End Function
    ''' <summary>
    ''' Hands the whole collection to the DAO and returns its result, so it needs the DAO built by
    ''' Inicializar.
    ''' </summary>
    Public Function GravarListaNaturezaDespesaSigfis(parNaturezas As Collection) As Boolean

        GravarListaNaturezaDespesaSigfis = glfNaturezaDespesaSigfisDAO.GravarListaNaturezaDespesaSigfis(parNaturezas)

    End Function
    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema

        ' The system side is cast with CType to NaturezaDespesaSistema. Passing any other
        ' INaturezaNegocio implementation throws an invalid-cast exception before the DAO is
        ' reached.
        INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema =
                glfNaturezaDespesaSigfisDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, CType(parNaturezaSistema, NaturezaDespesaSistema))
    End Function
    '-----------------------------------------------------------------------
    Public Function Inicializar(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento, Optional parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar
        '-----------------------------------------------------------------------------------------
        Try
            ' The dates are stored first because each service and DAO created below is initialized
            ' from them.
            glfDataVigencia = parDataVigencia
            glfOrigemRestosPagar = parOrigemRestosPagar
            ' This class's own origin is fixed. parOrigemNatureza is used only for the
            ' system-nature service.
            glfOrigemNatureza = enuOrigemNatureza.Sigfis
            ' The end date is the last day of the bimester that modCalendario assigns to the
            ' validity month, in the validity year.
            glfDataVigenciaFim = modCalendario.ObterUltimoDiaBimestreAno(modCalendario.ObterBimestreMes(glfDataVigencia.Month), glfDataVigencia.Year)
            glfNaturezaServico = New NaturezaServico()
            glfNaturezaServico.Inicializar(glfDataVigencia, enuOrigemNatureza.Sigfis)
            glfTipoRelacionamento = parTipoRelacionamento
            glfNaturezaVigencia = New clsNaturezaVigencia
            glfNaturezaSistemaServico = New NaturezaDespesaSistemaSRV
            ' A False result here stops initialization before the DAO exists. Later calls that use
            ' glfNaturezaDespesaSigfisDAO then have no instance to work with.
            If Not glfNaturezaSistemaServico.Inicializar(glfDataVigencia, parOrigemNatureza, parTipoRelacionamento, parOrigemRestosPagar) Then
                Inicializar = False
                Exit Function
            End If
            glfNaturezaDespesaSigfisDAO = New NaturezaDespesaSigfisDAO
            ' This DAO carries the caller's relationship type and restos-a-pagar flag. Every later
            ' member that uses the shared DAO inherits those settings.
            If Not glfNaturezaDespesaSigfisDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, glfTipoRelacionamento, parOrigemRestosPagar) Then
                Inicializar = False
                Exit Function
            End If
            Inicializar = True
        Catch Exc As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        ' Gets the mask valid at the stored date, strips the mask from the given code, right-pads
        ' it with zeros to the mask's length without dots, and reapplies the mask. For example, if
        ' the stripped code has 7 characters and the mask has 8 characters besides dots, one zero
        ' is appended before the mask is applied.
        Dim pServicoVigencia As clsNaturezaVigenciaSRV

        pServicoVigencia = New clsNaturezaVigenciaSRV()
        pServicoVigencia.Inicializar(glfDataVigencia, glfOrigemNatureza)
        ' Fills glfNaturezaVigencia. Its Mascara drives both the padding loop and the final
        ' supEditaMascara.
        pServicoVigencia.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa)
        ' parNatureza is ByRef but is only read into a local here, so the caller's string is not
        ' changed.
        Dim pNatureza As String = parNatureza
        Dim pNaturezaSemMascara As String = SULibrary.modSULIB.supTiraMascara(pNatureza)
        INaturezaNegocioServico_ObterNaturezaFormatada = pNaturezaSemMascara
        ' Corrige a natureza para preencher com zeros 
        ' Ex: codidgo de natureza sigfis inteiro 339040-1 e mascara de servidor 339040.01
        '     a string do código de natureza deve ter 8 caracteres para formatar a string
        Do While VBLibrary.VB6Methods.Len6(INaturezaNegocioServico_ObterNaturezaFormatada) < VBLibrary.VB6Methods.Len6(Replace(CStr(glfNaturezaVigencia.Mascara), ".", ""))
            INaturezaNegocioServico_ObterNaturezaFormatada = INaturezaNegocioServico_ObterNaturezaFormatada & "0"

        Loop

        INaturezaNegocioServico_ObterNaturezaFormatada =
                SULibrary.modSULIB.supEditaMascara(INaturezaNegocioServico_ObterNaturezaFormatada, glfNaturezaVigencia.Mascara)


    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        ' Uses the shared DAO, so the relationship type given to Inicializar applies. It asks for
        ' every nature at the synthetic level.
        INaturezaNegocioServico_ObterTodasNaturezas =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Sintetica,
                                                               parNaturezasDespesa)
    End Function


    ''' <summary>
    ''' Loads base-origin natures and adds them to the caller's dictionary keyed by idNatureza.
    ''' Existing entries are kept and the dictionary is not cleared, so for a repeated id the entry
    ''' already present wins. Returns False without adding anything when the load fails.
    ''' </summary>
    Public Function ObterDicionarioTodasNaturezas(parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas


        Dim pNaturezasCol As Collection
        Dim pNaturezaNegocio As INaturezaNegocio

        pNaturezasCol = New Collection
        If Not INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(pNaturezasCol) Then
            ObterDicionarioTodasNaturezas = False
            Exit Function
        End If

        With pNaturezasCol
            For Each pNaturezaNegocio In pNaturezasCol
                ' Guarding with ContainsKey avoids the exception Dictionary.Add throws on a
                ' duplicate key.
                If Not parNaturezas.ContainsKey(pNaturezaNegocio.Natureza.idNatureza) Then
                    parNaturezas.Add(pNaturezaNegocio.Natureza.idNatureza, pNaturezaNegocio)
                End If
            Next
        End With

        ObterDicionarioTodasNaturezas = True

    End Function
    ''' <summary>
    ''' Builds a separate DAO fixed to BaseOrigem and without restos a pagar, so the result ignores
    ''' the relationship type given to Inicializar. It still needs Inicializar to have set both
    ''' dates.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem

        Dim pNaturezaDespesaSigfisDAO As NaturezaDespesaSigfisDAO

        pNaturezaDespesaSigfisDAO = New NaturezaDespesaSigfisDAO

        If Not pNaturezaDespesaSigfisDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim,
                                                     enuTipoRelacionamento.BaseOrigem,
                                                     False) Then
            INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem =
            pNaturezaDespesaSigfisDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Sintetica, parNaturezasDespesa)

    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(parNaturezasDespesa As Collection,
                                                                           ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        ' Same shared DAO as above but at the analytic level. parMensagemErro is never written
        ' here.
        INaturezaNegocioServico_ObterTodasNaturezasAnaliticas =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Analitica,
                                                               parNaturezasDespesa)
    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        ' Analytic natures that already have a link, according to the shared DAO's relationship
        ' type.
        INaturezaNegocioServico_ObterNaturezasRelacionadas =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Analitica,
                                                               parNaturezasDespesa)
    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        ' Analytic natures without a link, the complement of the Relacionadas search on the same
        ' DAO.
        INaturezaNegocioServico_ObterNaturezasNaoRelacionadas =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezas(enuTipoBusca.NaoRelacionadas, enuNivelNatureza.Analitica,
                                                               parNaturezasDespesa)
    End Function
    '-----------------------------------------------------------------------
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean

        ' Clears links across all validities through the DAO, unlike RemoverTodosRelacionamentos,
        ' which passes no validity scope.
        Try
            If Not glfNaturezaDespesaSigfisDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() Then
                RemoverTodosRelacionamentosTodasVigencias = False
                Exit Function
            End If
            RemoverTodosRelacionamentosTodasVigencias = True
        Catch Exc As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza As String,
                                                                    ByRef parNatureza As INaturezaNegocio,
                                                                    ByRef parMensagemErro As String,
                                                                    Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        ' Searches among all natures and forwards the caller's flag for loading related natures.
        ' The DAO can write the found nature and the error text back through the ByRef parameters.
        INaturezaNegocioServico_ObterNaturezaPorCodigo =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas)

    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String,
                                                                    ByRef parListaNatureza As List(Of INaturezaNegocio),
                                                                    ByRef parMensagemErro As String,
                                                                    Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaEFilhasPorCodigo
        ' No message argument goes to the DAO, so parMensagemErro is returned exactly as the
        ' caller passed it.
        INaturezaNegocioServico_ObterNaturezaEFilhasPorCodigo =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezaEFilhasPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parListaNatureza, parBuscaNaturezasRelacionadas)

    End Function
    '-----------------------------------------------------------------------
    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSigFis, parMensagemErro As String) As Boolean

        ' parNatureza and parMensagemErro are ByVal, so the caller's variables cannot be
        ' reassigned here. Only changes the DAO makes to the NaturezaDespesaSigFis object's
        ' members reach the caller.
        ObterNaturezaRelacionadaPorCodigo =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionadas, parNatureza, parMensagemErro)

    End Function
    '-----------------------------------------------------------------------
    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSigFis, parMensagemErro As String) As Boolean

        ' Same search restricted to unlinked natures, with the same ByVal behaviour as
        ' ObterNaturezaRelacionadaPorCodigo.
        ObterNaturezaNaoRelacionadaPorCodigo =
                    glfNaturezaDespesaSigfisDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionadas, parNatureza, parMensagemErro)
    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
    End Function
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
    End Function
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
    End Function
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema

        Try
            ' The DAO builds every link itself by comparing nature codes. The progress, movement
            ' and replication arguments are not passed on.
            If Not glfNaturezaDespesaSigfisDAO.GerarRelacionamentoPelaSemelhancaDaNatureza() Then
                INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If
            INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = True
        Catch Exc As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos

        Try

            ' Removes the links of the shared DAO, which is scoped by the dates and relationship
            ' type given to Inicializar.
            If Not glfNaturezaDespesaSigfisDAO.ExcluirRelacionamentoComNaturezaSistema() Then
                INaturezaNegocioServico_RemoverTodosRelacionamentos = False
                Exit Function
            End If
            INaturezaNegocioServico_RemoverTodosRelacionamentos = True
        Catch Exc As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem

        ' Removes links through the DAO's base-origin routine rather than the general one used by
        ' RemoverTodosRelacionamentos.
        Try
            'Regra específica de base de origem para sigfis

            If Not glfNaturezaDespesaSigfisDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() Then
                INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = False
                Exit Function
            End If
            INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = True
        Catch Exc As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas

        ' Returns the DAO's SQL text unchanged. SQLObterTodasNaturezasAnaliticas below exposes it
        ' publicly.
        INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas = glfNaturezaDespesaSigfisDAO.SQLObterTodasNaturezasAnaliticas

    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
    End Function
    '-----------------------------------------------------------------------
    Private Function INaturezaNegocioServico_ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        ' Asks the shared DAO whether any link exists for its scope.
        INaturezaNegocioServico_ExisteNaturezaRelacionada = glfNaturezaDespesaSigfisDAO.ExisteNaturezaRelacionada
    End Function
    '-----Função SQLObterTodasNaturezas com Parâmetro opcional para Ordenação SUGAR #79-----SOBREPOR ASSINATURA ORIGINAL PELA INTERFACE----------
    Public Function SQLObterTodasNaturezas(
                    Optional ordenarConsulta As Boolean = True) As String

        ' ordenarConsulta defaults to True. The tree query passes False so that it can sort
        ' outside the derived table.
        SQLObterTodasNaturezas = glfNaturezaDespesaSigfisDAO.SQLObterTodasNaturezas(ordenarConsulta)
    End Function
    '-----------------------------------------------------------------------
    Public Function SQLObterTodasNaturezasAnaliticas() As String
        SQLObterTodasNaturezasAnaliticas = INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas()
    End Function
    '-----------------------------------------------------------------------
    Private Function ObterNaturezaMascara() As String

        ' Creates a fresh vigência service for the stored date and origin. If the mask cannot be
        ' found it raises an error with a fixed source and message rather than returning an empty
        ' string, so readers of IConsultaHelper.Mascara see the error.
        Dim pServicoVigencia As clsNaturezaVigenciaSRV
        pServicoVigencia = New clsNaturezaVigenciaSRV()
        pServicoVigencia.Inicializar(glfDataVigencia, glfOrigemNatureza)
        If pServicoVigencia.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa) Then
            ObterNaturezaMascara = glfNaturezaVigencia.Mascara
        Else
            Err.Raise(Err.Number, "NaturezaDespesaSigfisServico.ObterNaturezaMascara",
                      "Não foi possível obter a máscara da natureza de despesa da Matriz de Saldos Contábeis.")
        End If


    End Function


    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        ' Result comes straight from the DAO and requires Inicializar.
        Return glfNaturezaDespesaSigfisDAO.existeOcorrenciaCadastrada
    End Function
    ''' <summary>
    ''' Rebuilds the id map from scratch on each call. Every system nature linked to a business
    ''' nature is mapped to that business nature unless its id is already present. For example, if
    ''' business natures A then B are both linked to system id 7, id 7 maps to A.
    ''' </summary>
    Private Sub subCriaDicionarioIdNaturezaSistema(parNaturezaNegocioCollection As Collection)

        Dim pNaturezaNegocio As INaturezaNegocio
        Dim pNaturezaSistema As INaturezaNegocio

        glfRelacionamentoBaseOrigemPorIdSistema = New Dictionary(Of Integer, INaturezaNegocio)

        For Each pNaturezaNegocio In parNaturezaNegocioCollection
            For Each pNaturezaSistema In pNaturezaNegocio.NaturezasRelacionadas
                If Not glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(  ' Só adiciona o primeiro relacionamento para cada natureza sistema.
                    Trim(pNaturezaSistema.Natureza.idNatureza)) Then
                    glfRelacionamentoBaseOrigemPorIdSistema.Add(pNaturezaSistema.Natureza.idNatureza, pNaturezaNegocio)
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Returns the business nature mapped to the id, or Nothing when the id is not in the map. The
    ''' map must be built by subCriaDicionarioIdNaturezaSistema beforehand.
    ''' </summary>
    Private Function funObterNaturezaBaseOrigem(parIdNaturezaSistema As Integer) As INaturezaNegocio

        If glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(parIdNaturezaSistema)) Then
            funObterNaturezaBaseOrigem = glfRelacionamentoBaseOrigemPorIdSistema.Item(Trim(parIdNaturezaSistema))
        End If

    End Function


    ''' <summary>
    ''' For each unlinked system nature that is not TCE-standard, walks up its parents to the
    ''' nearest TCE-standard ancestor. If that ancestor has a base-origin link, the same Sigfis
    ''' nature is linked to this system nature. For example, if X has parent P, which has parent G,
    ''' only G is TCE-standard, and G is linked to S, then X is linked to S. If G has no link, X
    ''' gets nothing and no higher ancestor is tried.
    ''' </summary>
    Public Function GerarRelacionamentoDesdobramentoBaseOrigem() As Boolean

        Dim pNaturezaCollection As Collection
        Dim pNaturezasBaseOrigemCollection As Collection
        Dim pNaturezasSistemaCollection As Collection
        Dim pNaturezaDespesaSigfisDAO As NaturezaDespesaSigfisDAO
        Dim pNaturezaDespesaSistemaSRV As NaturezaDespesaSistemaSRV
        Dim pNaturezaDespesaSistema As NaturezaDespesaSistema
        Dim pNatureza As Natureza
        Dim pNaturezaDespesaSigfis As NaturezaDespesaSigFis


        pNaturezaCollection = New Collection
        pNaturezasBaseOrigemCollection = New Collection
        pNaturezasSistemaCollection = New Collection
        pNaturezaDespesaSistemaSRV = New NaturezaDespesaSistemaSRV
        pNaturezaDespesaSigfisDAO = New NaturezaDespesaSigfisDAO
        ' This local DAO is fixed to BaseOrigem, so the links written in the loop go to the
        ' base-origin relationship rather than to the shared DAO's type.
        pNaturezaDespesaSigfisDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, enuTipoRelacionamento.BaseOrigem, False)

        ' A system service for the Sigfis origin with BaseOrigem. It supplies the unlinked
        ' candidates and, on the next call, the full nature set used for the parent chains.
        pNaturezaDespesaSistemaSRV.Inicializar(glfDataVigencia, enuOrigemNatureza.Sigfis, enuTipoRelacionamento.BaseOrigem, False)
        pNaturezaDespesaSistemaSRV.ObterNaturezasNaoRelacionadas(pNaturezasSistemaCollection)

        pNaturezaDespesaSistemaSRV.ObterTodasNaturezas(pNaturezaCollection)

        ' Atualiza hierarquia das naturezas sintéticas para garantir que os códigos estão completos
        ' pois ao serem exportadas do SIAFI em alguns casos podem ser suprimidos os zeros da direita
        ' nas cotas, como segue para a intenção de casamento a string mais longa, isto é, cota, possui 
        ' lacunas de informação. Este fato pode ser prejudicial para fazer as semelhanças.
        pNaturezaCollection = glfNaturezaServico.AtualizarHierarquiaNatureza(pNaturezaCollection)

        ' O dicionário auxiliar objetivando otimizar a procura de relacionamentos por natureza de sistema
        ' é instanciado por subCriaDicionarioIdNaturezaSistema.
        INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(pNaturezasBaseOrigemCollection)
        ' The map must exist before the loop, because funObterNaturezaBaseOrigem reads it for
        ' every TCE-standard ancestor found.
        subCriaDicionarioIdNaturezaSistema(pNaturezasBaseOrigemCollection)

        For Each pNaturezaDespesaSistema In pNaturezasSistemaCollection

            If Not pNaturezaDespesaSistema.Natureza.NaturezaPadraoTCE Then

                ' Obtém o primeiro pai padrão TCE
                ' Isto visa sugerir relacionamento do desdobramento para todas linhas da despesa analítica.
                ' Caso a conta SIGFIS esteja desdobrada nos grupos de materiais e serviços então
                ' para cada desdobramento deve ser sugerido o mesmo vínculo. O motivo é que
                ' desdobramentos do SIAFI por unidade não constam no pentaho do Sigfis e devem ser acrescentados
                ' manualmente, para cada desdobramento sugere-se o relacionamento.
                pNatureza = CType(pNaturezaCollection.Item(Trim(pNaturezaDespesaSistema.Natureza.idNatureza)), NaturezaDespesaSistema).Natureza.NaturezaPai

                Do While (pNatureza IsNot Nothing)
                    If pNatureza.NaturezaPadraoTCE Then

                        pNaturezaDespesaSigfis = CType(funObterNaturezaBaseOrigem(pNatureza.idNatureza), NaturezaDespesaSigFis)

                        If pNaturezaDespesaSigfis IsNot Nothing Then
                            ' The first failed write returns False. Links already written in
                            ' earlier iterations stay in place.
                            If Not pNaturezaDespesaSigfisDAO.GravarRelacionamentoComNaturezaSistema(pNaturezaDespesaSigfis, pNaturezaDespesaSistema) Then
                                GerarRelacionamentoDesdobramentoBaseOrigem = False
                                Exit Function
                            End If
                        End If
                        ' The climb stops at the first TCE-standard ancestor whether or not it had
                        ' a link.
                        Exit Do

                    End If

                    ' Moves one level up. Reaching a nature with no parent ends the loop without
                    ' writing anything.
                    pNatureza = pNatureza.NaturezaPai

                Loop

            End If

        Next

        GerarRelacionamentoDesdobramentoBaseOrigem = True

    End Function
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai
    End Function
    '-----------------------------------------------------------------------
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        ' Result comes straight from the shared DAO, so it is scoped by the dates and type given
        ' to Inicializar.
        FinalizaVigenciaExercicioAnterior = glfNaturezaDespesaSigfisDAO.FinalizaVigenciaExercicioAnterior
    End Function
    '-----------------------------------------------------------------------
    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String
        ' An empty parCampos is passed to the DAO unchanged, which decides which columns to
        ' select.
        SQLObterRelacionamentosParaCopia = glfNaturezaDespesaSigfisDAO.SQLObterRelacionamentosParaCopia(parCampos)
    End Function
    '-----------------------------------------------------------------------
    Private Function DuplicarRelacionamentoVigenciaAnterior() As Boolean

        ' Builds id dictionaries for system and business natures, reads the previous validity's
        ' links as a recordset, and re-creates each one. Before each new link is written, the
        ' target system nature's existing link is removed. It returns False at the first failed
        ' load. Once the row loop starts, it returns True unless an exception ends it.
        Dim pNaturezaSistema As INaturezaNegocio
        Dim pNaturezaNegocio As INaturezaNegocio
        Dim pRs As VBLibrary.DAORecordset
        Dim pNaturezasSistemaPorID As Dictionary(Of Integer, INaturezaNegocio)
        Dim pNaturezasNegocioPorID As Dictionary(Of Integer, INaturezaNegocio)

        pNaturezasSistemaPorID = New Dictionary(Of Integer, INaturezaNegocio)
        ' The system-side dictionary comes from the system service, keyed by idNatureza, so the
        ' first entry for a repeated id is kept.
        If Not glfNaturezaSistemaServico.ObterDicionarioTodasNaturezas(pNaturezasSistemaPorID) Then
            DuplicarRelacionamentoVigenciaAnterior = False
            Exit Function
        End If
        pNaturezasNegocioPorID = New Dictionary(Of Integer, INaturezaNegocio)

        ' The business-side dictionary comes from this class's base-origin load.
        If Not ObterDicionarioTodasNaturezas(pNaturezasNegocioPorID) Then
            DuplicarRelacionamentoVigenciaAnterior = False
            Exit Function
        End If

        If Not glfNaturezaDespesaSigfisDAO.ObterRelacionamentosParaCopia(pRs) Then
            DuplicarRelacionamentoVigenciaAnterior = False
            Exit Function
        End If
        Do While Not pRs.EOF

            ' Foi uma especificação e mudança de projeto. Os relacionamentos com chave
            ' derivados são feitos com QL, o usuárioa poderia ter escolhido um relacionamento
            ' Q e não ser um L. Manteremos a acusação de erro. Não lembro se era tratado na coleção
            ' de relacionamentos duplicados do SIAFI ( caso exista, depois resolvo ).
            pNaturezaSistema = pNaturezasSistemaPorID.Item(CInt(pRs("ID_NATUREZA_TORRAVO").Value))
            pNaturezaNegocio = pNaturezasNegocioPorID(CInt(pRs("ID_NATUREZA_MSC").Value))

            ' When IND_REPLICA is "S", the row's business nature is applied to the keyed system
            ' nature and to every code below it in the hierarchy, instead of to that single system
            ' nature.
            If pRs("IND_REPLICA").Value = "S" Then
                ' Todos os relacionamentos derivados do relacionamento com a chave, isto é,
                ' S que corresponde a um duplo click da mouse no grid ou a uma
                ' interação Q ou L através de pressionamento da tecla Q ou L para
                ' a linha corrente.
                For Each natureza In pNaturezasSistemaPorID.Where(Function(a) a.Value.Natureza.CodigoNaturezaSemZerosNaDireita Like pNaturezaSistema.Natureza.CodigoNaturezaSemZerosNaDireita & "*")
                    ' The old link is removed through the system service first. The new link is
                    ' then written through this class, which casts each target to
                    ' NaturezaDespesaSistema.
                    glfNaturezaSistemaServico.ExcluirRelacionamento(natureza.Value)
                    INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(pNaturezaNegocio, natureza.Value)
                Next

            Else

                glfNaturezaSistemaServico.ExcluirRelacionamento(pNaturezaSistema)
                INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(pNaturezaNegocio, pNaturezaSistema)

            End If

            ' Advancing at the end of the iteration processes each recordset row exactly once, and
            ' the loop stops at EOF.
            pRs.MoveNext()
        Loop
        DuplicarRelacionamentoVigenciaAnterior = True

    End Function
    '-----------------------------------------------------------------------
    Public Function obterSQLNaturezaDespesaSistemaRelacionadaPorID() As String
        ' Returns the DAO's SQL text as is.
        obterSQLNaturezaDespesaSistemaRelacionadaPorID = glfNaturezaDespesaSigfisDAO.obterSQLNaturezaDespesaSistemaRelacionadaPorID
    End Function
    '-----------------------------------------------------------------------
    Public Function obterSQLNaturezaDespesaSistemaRelacionadaSinteticaPorID() As String
        ' Synthetic-level counterpart of the previous SQL, also taken from the DAO unchanged.
        obterSQLNaturezaDespesaSistemaRelacionadaSinteticaPorID = glfNaturezaDespesaSigfisDAO.obterSQLNaturezaDespesaSistemaRelacionadaSinteticaPorID
    End Function
    '-----------------------------------------------------------------------
    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaNegocioServico.RemoverTodasNaturezas

        ' Removal is done entirely by the shared DAO, and its result is returned as is.
        RemoverTodasNaturezas = glfNaturezaDespesaSigfisDAO.RemoverTodasNaturezas()

    End Function

End Class
