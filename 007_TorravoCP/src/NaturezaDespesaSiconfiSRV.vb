' Serves the expense natures of the balance matrix (Siconfi origin) to lookup screens and to
' relationship routines, mostly by delegating to a NaturezaDespesaSiconfiDAO. Inicializar must run
' first. It stores the validity start date and derives the bimester end date. It also builds the
' DAO, a NaturezaServico and a NaturezaDespesaSistemaSRV, which later methods share. Reads of the
' base-origin relationship type use separate DAO instances initialized with BaseOrigem, so they do
' not depend on the relationship type chosen at initialization. Automatic relating runs three
' steps in order: linking unrelated system natures through flagged ancestors, the DAO's
' base-origin pass, and an optional copy of earlier links.
Imports SULibrary.SUConversao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports SULibrary
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dados
Imports VBLibrary

Public Class NaturezaDespesaSiconfiSRV
    Implements INaturezaNegocioServico
    Implements IConsultaHelper

    ''' <summary>
    ''' Used only for AtualizarHierarquiaNatureza during automatic relating; created in Inicializar
    ''' with the Siconfi origin.
    ''' </summary>
    Private glfNaturezaServico As NaturezaServico
    ''' <summary>
    ''' Start of the validity window; every DAO and vigency service created by this class is
    ''' initialized from it.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' End of the validity window, derived in Inicializar from glfDataVigencia and never set
    ''' elsewhere.
    ''' </summary>
    Private glfDataVigenciaFim As Date
    Private glfOrigemRestosPagar As Boolean
    ''' <summary>
    ''' Filled in place by ObterMascaraVigente each time a mask is needed, so its Mascara reflects
    ''' the latest lookup.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    ''' <summary>
    ''' Shared DAO initialized with the caller's relationship type; the BaseOrigem routines use
    ''' their own DAO instances instead of this one.
    ''' </summary>
    Private glfNaturezaDespesaSiconfiDAO As NaturezaDespesaSiconfiDAO
    ''' <summary>
    ''' Always set to Siconfi by Inicializar, whatever origin the caller passes.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' System-side service used when existing relationships are copied, both to list system natures
    ''' and to clear their current links.
    ''' </summary>
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' Keyed by system nature id, valued by the base-origin nature linked to it; rebuilt by
    ''' subCriaDicionarioIdNaturezaSistema and read by funObterNaturezaBaseOrigem.
    ''' </summary>
    Private glfRelacionamentoBaseOrigemPorIdSistema As Dictionary(Of Integer, INaturezaNegocio)  'Usado para otimizar a rotina de replica

    ''' <summary>
    ''' Column name the lookup helper uses for the description text shown to the user.
    ''' </summary>
    Private ReadOnly Property CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    ''' <summary>
    ''' Recomputed on every read, so each access queries the vigency service again and refreshes
    ''' glfNaturezaVigencia.
    ''' </summary>
    Private ReadOnly Property Mascara As String Implements IConsultaHelper.Mascara
        Get
            Return ObterNaturezaMascara()
        End Get
    End Property

    ''' <summary>
    ''' Builds the tree-view query. The DAO's nature query is wrapped as derived table A, and CODIGO
    ''' is exposed a second time as NIVEL, with a constant 'N' as SELECIONADO.
    ''' </summary>
    Private Function ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        Dim strSQL As String
        strSQL = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        strSQL = strSQL & " FROM ("
        ' False asks the DAO for an unordered query; ordering happens once, through the outer
        ' ORDER BY CODIGO.
        strSQL = strSQL & Me.SQLObterTodasNaturezas(False)
        strSQL = strSQL & "      ) A"
        ' With a positive parId, the join to NATUREZA_HIERARQUIA keeps only rows registered as
        ' children of that parent; zero or a negative value returns every nature.
        If parId > 0 Then
            strSQL = strSQL & String.Format(" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {0}", parId)
        End If
        strSQL = strSQL & " ORDER BY CODIGO"
        ObterConsultaSQLTreeView = strSQL

    End Function

    Private ReadOnly Property Titulo As String Implements IConsultaHelper.Titulo
        Get
            Return "Naturezas de Despesas da Matriz de Saldos Contábeis"
        End Get
    End Property

    Public ReadOnly Property DataVigencia As Date
        Get
            Return glfDataVigencia
        End Get
    End Property

    Private Function INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario(ByVal parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasAlteradasPeloUsuario
        Throw New NotImplementedException
    End Function

    Private Function INaturezaNegocioServico_ExcluirRelacionamento(ByVal parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        Throw New NotImplementedException
    End Function

    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(ByVal parNaturezaNegocio As INaturezaNegocio, ByVal parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        ' DirectCast requires the system-side argument to be a NaturezaDespesaSistema; any other
        ' INaturezaNegocio raises InvalidCastException before the DAO is called.
        INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema = glfNaturezaDespesaSiconfiDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, DirectCast(parNaturezaSistema, NaturezaDespesaSistema))
    End Function

    ''' <summary>
    ''' Must be called before any other member that uses the DAO or the services, since all of them
    ''' are created here. Returns False when the system service or the DAO fails to initialize;
    ''' exceptions are re-raised through Err.Raise.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parOrigemNatureza As enuOrigemNatureza, ByVal parTipoRelacionamento As enuTipoRelacionamento, Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar
        Try

            Me.glfDataVigencia = parDataVigencia
            glfOrigemRestosPagar = parOrigemRestosPagar

            ' The stored origin is fixed to Siconfi, while parOrigemNatureza is only forwarded to
            ' the system-side service.
            glfOrigemNatureza = enuOrigemNatureza.Siconfi

            ' The month of the start date is turned into its bimester by ObterBimestreMes, and the
            ' last day of that bimester in the same year becomes the end of the window handed to
            ' the DAO.
            glfDataVigenciaFim = ObterUltimoDiaBimestreAno(ObterBimestreMes(Me.glfDataVigencia.Month), CShort(Me.glfDataVigencia.Year))

            glfNaturezaServico = New NaturezaServico
            glfNaturezaServico.Inicializar(Me.glfDataVigencia, enuOrigemNatureza.Siconfi)
            glfTipoRelacionamento = parTipoRelacionamento
            glfNaturezaVigencia = New clsNaturezaVigencia
            glfNaturezaSistemaServico = New NaturezaDespesaSistemaSRV
            ' The system service is initialized before the DAO; if it fails, the DAO is never
            ' created and glfNaturezaDespesaSiconfiDAO stays Nothing.
            If Not glfNaturezaSistemaServico.Inicializar(Me.glfDataVigencia, parOrigemNatureza, parTipoRelacionamento, parOrigemRestosPagar) Then
                Return False
            End If
            'Cria sub-classe de persistencia
            glfNaturezaDespesaSiconfiDAO = New NaturezaDespesaSiconfiDAO
            'Inicializa a classe de persistencia
            If Not glfNaturezaDespesaSiconfiDAO.Inicializar(Me.glfDataVigencia, glfDataVigenciaFim, glfTipoRelacionamento, parOrigemRestosPagar) Then
                Return False
            End If

            Return True
        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function


    ''' <summary>
    ''' Strips the mask from the code, pads it with zeros to the digit count of the current mask,
    ''' then reapplies the mask. A fresh vigency service is used each call, so the mask follows
    ''' glfDataVigencia.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada

        Dim strNatureza As String
        Dim shtTamanho As Short
        Dim clsNaturezaVigenciaSRV As clsNaturezaVigenciaSRV

        clsNaturezaVigenciaSRV = New clsNaturezaVigenciaSRV
        Call clsNaturezaVigenciaSRV.Inicializar(Me.glfDataVigencia, glfOrigemNatureza)
        Call clsNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa)

        strNatureza = supTiraMascara(parNatureza, shtTamanho)

        ' formata natureza
        Do While Len6(strNatureza) < Len6((Replace(glfNaturezaVigencia.Mascara, ".", "")))
            strNatureza &= "0"
        Loop
        strNatureza = supEditaMascara(strNatureza, glfNaturezaVigencia.Mascara)
        INaturezaNegocioServico_ObterNaturezaFormatada = strNatureza

    End Function

    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        Return glfNaturezaDespesaSiconfiDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todas, parNaturezasDespesa)
    End Function

    ''' <summary>
    ''' Adds each base-origin nature to the caller's dictionary, keyed by its idNatureza. Entries
    ''' already in the dictionary are kept, and a duplicate id keeps the first nature seen. Returns
    ''' False without touching the dictionary when the load fails.
    ''' </summary>
    Public Function ObterDicionarioTodasNaturezas(parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas
        Dim lclNatureza As INaturezaNegocio
        Dim lclNaturezasBaseOrigem As New Collection

        If Not INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(lclNaturezasBaseOrigem) Then Return False

        For Each lclNatureza In lclNaturezasBaseOrigem
            If Not parNaturezas.ContainsKey(lclNatureza.Natureza.idNatureza) Then
                parNaturezas.Add(lclNatureza.Natureza.idNatureza, lclNatureza)
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Uses its own DAO set to the BaseOrigem relationship type with restos a pagar off, so the
    ''' result ignores the relationship type and flag given to Inicializar; glfDataVigencia and
    ''' glfDataVigenciaFim must already be set.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim lclNaturezaDespesaSiconfiDAO As New NaturezaDespesaSiconfiDAO

        If Not lclNaturezaDespesaSiconfiDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, enuTipoRelacionamento.BaseOrigem, False) Then
            Return False
        End If

        Return lclNaturezaDespesaSiconfiDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todas, parNaturezasDespesa)

    End Function


    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(ByVal parNaturezasDespesa As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        ' Same DAO query as ObterTodasNaturezas, restricted to the analytic level; parMensagemErro
        ' is not written here.
        INaturezaNegocioServico_ObterTodasNaturezasAnaliticas = glfNaturezaDespesaSiconfiDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Analitica, parNaturezasDespesa)
    End Function


    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(ByVal parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        ' Relationship status filters the list, and both this and the unrelated variant return
        ' only analytic natures.
        INaturezaNegocioServico_ObterNaturezasRelacionadas = glfNaturezaDespesaSiconfiDAO.ObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Analitica, parNaturezasDespesa)
    End Function


    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(ByVal parNaturezasDespesa As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        INaturezaNegocioServico_ObterNaturezasNaoRelacionadas = glfNaturezaDespesaSiconfiDAO.ObterNaturezas(enuTipoBusca.NaoRelacionadas, enuNivelNatureza.Analitica, parNaturezasDespesa)
    End Function

    ''' <summary>
    ''' Unlike RemoverTodosRelacionamentos, the DAO call here is not limited to the current validity
    ''' period.
    ''' </summary>
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean

        Try

            If Not glfNaturezaDespesaSiconfiDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() Then
                Return False
            End If

            Return True
        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        ' Searches regardless of relationship status; parBuscaNaturezasRelacionadas is forwarded
        ' so the DAO can decide whether to load the related natures too.
        Return glfNaturezaDespesaSiconfiDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas)
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String, ByRef parListaNatureza As List(Of INaturezaNegocio), ByRef parMensagemErro As String, Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaEFilhasPorCodigo
        Throw New NotImplementedException
    End Function

    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSiconfi, parMensagemErro As String) As Boolean
        ' Same lookup as ObterNaturezaPorCodigo, limited to natures that already have a
        ' relationship.
        Return glfNaturezaDespesaSiconfiDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionadas, parNatureza, parMensagemErro)
    End Function

    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSiconfi, parMensagemErro As String) As Boolean
        ' Same lookup, limited to natures without a relationship.
        Return glfNaturezaDespesaSiconfiDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionadas, parNatureza, parMensagemErro)
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
        Throw New NotImplementedException
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
        Throw New NotImplementedException
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
        Throw New NotImplementedException
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
        Throw New NotImplementedException
    End Function

    ''' <summary>
    ''' Three steps run in a fixed order, and the first False stops the rest. Flagged-ancestor links
    ''' are written first, then the DAO's base-origin pass, and last the optional copy of the
    ''' previous period's links. parAtualizaProgresso is not used here.
    ''' </summary>
    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(ByVal parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, ByVal parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Try

            If Not GerarRelacionamentoDesdobramentoBaseOrigem() Then
                Return False
            End If

            If Not glfNaturezaDespesaSiconfiDAO.GerarRelacionamentoPelaBaseOrigem(parNaoRelacionaNaturezasSistemacomMovto) Then
                Return False
            End If

            ' AndAlso skips the copy entirely when replication is off, so the method then succeeds
            ' on the first two steps alone.
            If parReplicaExercicioAnterior AndAlso Not DuplicarRelacionamentoVigenciaAnterior() Then
                Return False
            End If


            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        Try

            If Not glfNaturezaDespesaSiconfiDAO.ExcluirRelacionamentoComNaturezaSistema Then
                ' Exit Function leaves the return value at its default False.
                Exit Function
            End If

            INaturezaNegocioServico_RemoverTodosRelacionamentos = True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        Try

            If Not glfNaturezaDespesaSiconfiDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() Then
                Exit Function
            End If

            ' Reached only when the DAO deletion reports success.
            INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas = glfNaturezaDespesaSiconfiDAO.SQLObterTodasNaturezasAnaliticas()
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas

        Throw New NotImplementedException

    End Function

    Private Function INaturezaNegocioServico_ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada

        Return glfNaturezaDespesaSiconfiDAO.ExisteNaturezaRelacionada()

    End Function

    ''' <summary>
    ''' The flag is forwarded unchanged; ObterConsultaSQLTreeView passes False because it adds its
    ''' own ordering.
    ''' </summary>
    Public Function SQLObterTodasNaturezas(Optional ByVal ordenarConsulta As Boolean = True) As String

        Return glfNaturezaDespesaSiconfiDAO.SQLObterTodasNaturezas(ordenarConsulta)

    End Function

    Public Function SQLObterTodasNaturezasAnaliticas() As String

        Return INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas()

    End Function


    ''' <summary>
    ''' A new vigency service fills glfNaturezaVigencia for the expense type. When no mask is found,
    ''' an error is raised with this class's message instead of returning an empty value.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String

        Dim lclNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV
        Call lclNaturezaVigenciaSRV.Inicializar(Me.glfDataVigencia, glfOrigemNatureza)

        If Not lclNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa) Then
            Err.Raise(Err.Number, "NaturezaDespesaSiconfiServico.ObterNaturezaMascara", "Não foi possível obter a máscara da natureza de despesa da Matriz de Saldos Contábeis.")
        End If

        ObterNaturezaMascara = glfNaturezaVigencia.Mascara

    End Function


    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        ' Answered entirely by the DAO created in Inicializar.
        Return glfNaturezaDespesaSiconfiDAO.existeOcorrenciaCadastrada
    End Function

    ''' <summary>
    ''' Replaces the lookup dictionary, mapping each related system nature id to the base-origin
    ''' nature that owns it. If two base-origin natures relate to the same system id, the first one
    ''' in the collection wins.
    ''' </summary>
    Private Sub subCriaDicionarioIdNaturezaSistema(parNaturezaNegocioCollection As Collection)
        glfRelacionamentoBaseOrigemPorIdSistema = New Dictionary(Of Integer, INaturezaNegocio)

        For Each lclNaturezaNegocio As INaturezaNegocio In parNaturezaNegocioCollection
            For Each lclNaturezaSistema As INaturezaNegocio In lclNaturezaNegocio.NaturezasRelacionadas
                If Not glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(lclNaturezaSistema.Natureza.idNatureza)) Then
                    glfRelacionamentoBaseOrigemPorIdSistema.Add(lclNaturezaSistema.Natureza.idNatureza, lclNaturezaNegocio)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns Nothing when the id has no base-origin owner; callers treat that as no link to
    ''' write. The dictionary must have been built by subCriaDicionarioIdNaturezaSistema beforehand.
    ''' </summary>
    Private Function funObterNaturezaBaseOrigem(parIdNaturezaSistema As Integer) As INaturezaNegocio
        If glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(parIdNaturezaSistema)) Then
            funObterNaturezaBaseOrigem = glfRelacionamentoBaseOrigemPorIdSistema.Item(Trim(parIdNaturezaSistema))
        End If

    End Function

    ''' <summary>
    ''' Gives a base-origin link to system natures that have none and are not flagged
    ''' NaturezaPadraoTCE. Each one climbs its parents to the nearest flagged ancestor and borrows
    ''' that ancestor's base-origin nature. Natures whose ancestor has no owner are skipped. Only a
    ''' failed write returns False.
    ''' </summary>
    Public Function GerarRelacionamentoDesdobramentoBaseOrigem() As Boolean

        Dim lclNaturezaNegocioServico As NaturezaDespesaSiconfiSRV
        Dim lclTodasNaturezas As New Collection
        Dim lclNaturezasNaoRelacionadas As New Collection
        Dim lclTodasNaturezasBaseOrigem As New Collection
        Dim lclNaturezaSistemaServico As New NaturezaDespesaSistemaSRV

        Dim lclNaturezaDespesaSiconfiDAO As New NaturezaDespesaSiconfiDAO
        ' A separate DAO set to BaseOrigem does the writes, so links made here go to the
        ' base-origin relationship type, not to the type given to Inicializar.
        lclNaturezaDespesaSiconfiDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, enuTipoRelacionamento.BaseOrigem, False)

        lclNaturezaNegocioServico = New NaturezaDespesaSiconfiSRV
        lclNaturezaSistemaServico.Inicializar(glfDataVigencia, enuOrigemNatureza.Siconfi, enuTipoRelacionamento.BaseOrigem, False)


        Call lclNaturezaNegocioServico.Inicializar(Me.glfDataVigencia, Me.glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem)

        'Busca todas as naturezas do sistema que não possuem relacionamento com a LOA
        lclNaturezaSistemaServico.ObterNaturezasNaoRelacionadas(lclNaturezasNaoRelacionadas)
        lclNaturezaSistemaServico.ObterTodasNaturezas(lclTodasNaturezas)

        ' The parent chain walked below is read from the collection this call returns, so
        ' NaturezaPai links depend on it.
        lclTodasNaturezas = glfNaturezaServico.AtualizarHierarquiaNatureza(lclTodasNaturezas)
        INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(lclTodasNaturezasBaseOrigem)
        ' Must run before the loop because funObterNaturezaBaseOrigem reads the dictionary built
        ' here.
        subCriaDicionarioIdNaturezaSistema(lclTodasNaturezasBaseOrigem)

        Dim lclNaturezaNegocio As INaturezaNegocio
        Dim lclNaturezaBaseOrigem As INaturezaNegocio

        For Each lclNaturezaSistema As NaturezaDespesaSistema In lclNaturezasNaoRelacionadas

            'Chama core que realiza o relacionamento com a Base de Origem

            If Not lclNaturezaSistema.Natureza.NaturezaPadraoTCE Then
                ' The Collection is indexed by the id as a string key; an id missing from
                ' lclTodasNaturezas makes this lookup fail.
                lclNaturezaNegocio = lclTodasNaturezas(Trim(lclNaturezaSistema.Natureza.idNatureza))
                Dim lclIteradorAscenteNatureza As Natureza = lclNaturezaNegocio.Natureza.NaturezaPai
                Do While lclIteradorAscenteNatureza IsNot Nothing
                    ' Only the first flagged ancestor is considered. For a chain child, parent,
                    ' grandparent where the parent is flagged, the grandparent is never examined,
                    ' even when the parent has no base-origin owner.
                    If lclIteradorAscenteNatureza.NaturezaPadraoTCE Then
                        lclNaturezaBaseOrigem = funObterNaturezaBaseOrigem(lclIteradorAscenteNatureza.idNatureza)
                        ' A missing owner or a successful write both end the climb for this
                        ' nature; only a failed write aborts the whole method.
                        If lclNaturezaBaseOrigem Is Nothing OrElse lclNaturezaDespesaSiconfiDAO.GravarRelacionamentoComNaturezaSistema(lclNaturezaBaseOrigem, lclNaturezaSistema) Then
                            Exit Do
                        Else
                            Return False
                        End If
                    End If
                    lclIteradorAscenteNatureza = lclIteradorAscenteNatureza.NaturezaPai
                Loop

            End If

        Next

        Return True

    End Function


    Private Function INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai
        Throw New NotImplementedException
    End Function


    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        ' Closing the previous period is left entirely to the DAO.
        Return glfNaturezaDespesaSiconfiDAO.FinalizaVigenciaExercicioAnterior()
    End Function

    ''' <summary>
    ''' parCampos is forwarded unchanged; an empty string leaves the field choice to the DAO.
    ''' </summary>
    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String
        Return glfNaturezaDespesaSiconfiDAO.SQLObterRelacionamentosParaCopia(parCampos)
    End Function
    ''' <summary>
    ''' Replays each relationship row from the DAO onto the current period. Both ids in a row are
    ''' looked up in dictionaries built from the base-origin data, and a missing key raises
    ''' KeyNotFoundException. Each target system nature has its current link removed before the new
    ''' one is written.
    ''' </summary>
    Private Function DuplicarRelacionamentoVigenciaAnterior() As Boolean

        Dim lclRelacionamentos As DAORecordset
        Dim lclNaturezasSistema As New Dictionary(Of Integer, INaturezaNegocio)
        Dim lclNaturezasSiconfi As New Dictionary(Of Integer, INaturezaNegocio)
        Dim lclNaturezaSistemaAtual As INaturezaNegocio
        Dim lclNaturezaSiconfiAtual As INaturezaNegocio

        If Not glfNaturezaSistemaServico.ObterDicionarioTodasNaturezas(lclNaturezasSistema) Then
            Return False
        End If

        If Not ObterDicionarioTodasNaturezas(lclNaturezasSiconfi) Then
            Return False
        End If

        If Not glfNaturezaDespesaSiconfiDAO.ObterRelacionamentosParaCopia(lclRelacionamentos) Then
            Return False
        End If

        While Not lclRelacionamentos.EOF
            lclNaturezaSistemaAtual = lclNaturezasSistema(lclRelacionamentos("ID_NATUREZA_TORRAVO").Value)
            lclNaturezaSiconfiAtual = lclNaturezasSiconfi(lclRelacionamentos("ID_NATUREZA_MSC").Value)

            ' With IND_REPLICA set to S, the link spreads to every system nature whose code
            ' without trailing zeros starts with the current one's code. A trimmed code 33903
            ' matches 33903 itself, 339030 and 33903001. Any other value links only the nature
            ' named in the row.
            If lclRelacionamentos("IND_REPLICA").Value = "S" Then
                For Each lclNaturezaRel As KeyValuePair(Of Integer, INaturezaNegocio) In lclNaturezasSistema.Where(Function(a) a.Value.Natureza.CodigoNaturezaSemZerosNaDireita Like lclNaturezaSistemaAtual.Natureza.CodigoNaturezaSemZerosNaDireita & "*")
                    ' The removal result is ignored; only a failed write stops the copy.
                    Call glfNaturezaSistemaServico.ExcluirRelacionamento(lclNaturezaRel.Value)
                    If Not Me.INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(lclNaturezaSiconfiAtual, lclNaturezaRel.Value) Then
                        Return False
                    End If
                Next
            Else
                Call glfNaturezaSistemaServico.ExcluirRelacionamento(lclNaturezaSistemaAtual)
                If Not Me.INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(lclNaturezaSiconfiAtual, lclNaturezaSistemaAtual) Then
                    Return False
                End If
            End If

            ' Advancing here after both branches keeps the loop moving; each row is processed
            ' once.
            lclRelacionamentos.MoveNext()
        End While

        Return True

    End Function

    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaNegocioServico.RemoverTodasNaturezas
        Throw New NotImplementedException()
    End Function
End Class
