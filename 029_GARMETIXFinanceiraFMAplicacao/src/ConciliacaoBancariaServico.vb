' Bank-reconciliation application service that reads reconciliation movements through a DAO, maps
' DTOs to view models with AutoMapper, and adds, alters or removes reconciliation entries by
' chaining other services (movement, history complement, reconciliation control, extrato
' reconciliation, lock, system log). Every write follows a fixed order: validate, write the
' history complement, write the movement, log, then write extra control records. That order exists
' because the complement number feeds the movement, and the movement's new sequence number feeds
' every later step. Behaviour branches on ParametrosSistema.UFPrefeitura and Exercicio: "PR" keeps
' document data in the agency and account columns, and "RJ" from exercise 2016 on adds control
' records and TCE checks. The DAO and all collaborator services sit in Shared fields, so every
' instance works through the set the most recent constructor call installed.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports System.ComponentModel
Imports System.Configuration
Imports GARMETIX.Financeira.FM.Dados
Imports AutoMapper
Imports VBLibrary

''' <summary>
''' Holds no per-instance state: the DAO, factory and collaborator services are all Shared, so two
''' instances built with different dataProviderMock flags end up using the collaborators of
''' whichever was constructed last.
''' </summary>
Public Class ConciliacaoBancariaServico
    Implements IConciliacaoBancariaServico

#Region "Construtor"
    ''' <summary>
    ''' Shared initializers run once per type, so "ado.net" is the data provider until a constructor
    ''' call with dataProviderMock = True overwrites it for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Obtained from the factory at type initialization and reused by every query and write in this
    ''' class.
    ''' </summary>
    Private Shared conciliacaoBancariaDao As IConciliacaoBancariaDao = factory.ConciliacaoBancariaDao

    ' The cleanup subroutine.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The DAO is Shared, so disposing any instance disposes the DAO every other instance uses;
        ' a later constructor call without dataProviderMock does not create a new one.
        conciliacaoBancariaDao.Dispose()
    End Sub


    ' Dispose() calls Dispose(True).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(Disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock True the provider name comes from the executing assembly's config and
    ''' the factory and DAO are rebuilt; the same flag is forwarded to every collaborator service so
    ''' they all read from the same kind of source.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock = True Then
            ' KeyValueConfigurationCollection returns Nothing for an absent key, so a config file
            ' without a "DataProviderMock" entry fails here with a NullReferenceException.
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            conciliacaoBancariaDao = factory.ConciliacaoBancariaDao
        End If

        ' Mapper.Map is called throughout this class, so the reconciliation maps must be
        ' registered before any method runs; each construction registers them again.
        AutoMapperConfig.InicializarAutoMapperConciliacaoBancaria()
        ' Each construction replaces these Shared services, so instances created earlier also
        ' switch to the new objects.
        logSistemaServico = New GARMETIX.Financeira.Aplicacao.LogSistemaServico(dataProviderMock)
        complementoHistoricoServico = New GARMETIX.Financeira.Aplicacao.ComplementoHistoricoServico(dataProviderMock)
        controleConciliacaoBancariaServico = New ControleConciliacaoBancariaServico(dataProviderMock)
        movimentoAnteriorConciliacaoBancariaServico = New MovimentoAnteriorConciliacaoBancariaServico(dataProviderMock)
        bloqueioConciliacaoBancariaServico = New ConciliacaoBancariaBloqueioServico(dataProviderMock)
    End Sub

    Private Shared logSistemaServico As GARMETIX.Financeira.Aplicacao.ILogSistemaServico
    Private Shared complementoHistoricoServico As GARMETIX.Financeira.Aplicacao.IComplementoHistoricoServico
    Private Shared controleConciliacaoBancariaServico As IControleConciliacaoBancariaServico
    Private Shared bloqueioConciliacaoBancariaServico As IConciliacaoBancariaBloqueioServico
    Private Shared movimentoAnteriorConciliacaoBancariaServico As IMovimentoAnteriorConciliacaoBancariaServico

    ''' <summary>
    ''' GravarLogSistema passes these values through FugObterDescricaoEnumerador to build the
    ''' "Operação:" part of the log text, so the Description attributes are what appears in the log.
    ''' </summary>
    Private Enum LogAcao
        <Description("Inclusão")>
        Inclusao = 1

        <Description("Alteração")>
        Alteracao = 2

        <Description("Exclusão")>
        Exclusao = 3
    End Enum

#End Region

#Region "Consultas Conciliação"

    ''' <summary>
    ''' Sends the mapped filter to the DAO and returns a list that is never Nothing (empty when the
    ''' DAO returns Nothing or no rows). Without PermissaoConciliacaoAutomatica every DTO is mapped
    ''' unchanged. With it, each row is linked to its extrato movement, its Situacao and
    ''' StatusBloqueio texts are rewritten, and the row is kept only if it matches the requested
    ''' status.
    ''' </summary>
    Public Function ObterMovimentos(parFiltroConciliacaoBancaria As FiltroConciliacaoBancariaViewModel, parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaViewModel) Implements IConciliacaoBancariaServico.ObterMovimentos
        ' Created on every call, but used only on the PermissaoConciliacaoAutomatica path.
        Dim servicoConciliacaoExtratoBancario As IConciliacaoExtratoBancarioServico = New ConciliacaoExtratoBancarioServico()
        Dim conciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel
        Dim conciliacaoBancariaViewModel As New List(Of ConciliacaoBancariaViewModel)

        Dim listaMovimentosDTO = conciliacaoBancariaDao.ObterMovimentos(Mapper.Map(Of FiltroConciliacaoBancariaViewModel, FiltroConciliacaoBancariaDTO)(parFiltroConciliacaoBancaria), parDataBaseMovto)
        If listaMovimentosDTO IsNot Nothing AndAlso listaMovimentosDTO.Count > 0 Then
            For Each conciliacaoDTO In listaMovimentosDTO
                If parFiltroConciliacaoBancaria.PermissaoConciliacaoAutomatica Then
                    ' Reset on each pass so an extrato link found for an earlier row cannot drive
                    ' the rewrites below for this one.
                    conciliacaoExtratoBancario = Nothing
                    'Busca dados da Movimentação Extrato para atualizar o ID da tela de conciliação bancária
                    If conciliacaoDTO.DataConciliacao > Date.MinValue Then
                        ' Only the first extrato match is used, and its IdMovimentacaoExtrato
                        ' overwrites the DTO's IdMovimentacao. Rows whose DataConciliacao is still
                        ' Date.MinValue skip the lookup and keep the DAO value.
                        conciliacaoExtratoBancario = servicoConciliacaoExtratoBancario.ObterPorLancamentoSistema(conciliacaoDTO.NumeroLancamento, conciliacaoDTO.CodigoUnidadeGestora, parDataBaseMovto).FirstOrDefault()
                        If conciliacaoExtratoBancario IsNot Nothing Then conciliacaoDTO.IdMovimentacao = conciliacaoExtratoBancario.IdMovimentacaoExtrato
                    End If

                    'Ajusta a situação quando conciliações com data desbalanceada
                    If conciliacaoDTO.Situacao = FugObterDescricaoEnumerador(SituacaoConciliacaoExtratoBancario.Desbalanceada) Then
                        If conciliacaoExtratoBancario IsNot Nothing Then
                            'conciliação automática com data desbalanceada
                            conciliacaoDTO.Situacao = FugObterDescricaoEnumerador(StatusConciliacaoBancaria.ConciliadoAutomaticamente)
                        Else
                            'conciliação manual com data desbalanceada
                            conciliacaoDTO.Situacao = FugObterDescricaoEnumerador(StatusConciliacaoBancaria.ConciliadoManualmente)
                        End If
                    End If

                    'Ajusta a situação quanto lançamento bloqueado
                    If conciliacaoExtratoBancario IsNot Nothing Then
                        ' Only rows linked to an extrato movement are rewritten: a blocked row
                        ' becomes MovimentoDesbloqueado, and any other value becomes
                        ' MovimentoLiberado. Unlinked rows keep the DAO's text.
                        If conciliacaoDTO.StatusBloqueio = FugObterDescricaoEnumerador(SituacaoConciliacaoBancaria.MovimentoBloqueado) Then
                            conciliacaoDTO.StatusBloqueio = FugObterDescricaoEnumerador(SituacaoConciliacaoBancaria.MovimentoDesbloqueado)
                        Else
                            conciliacaoDTO.StatusBloqueio = FugObterDescricaoEnumerador(SituacaoConciliacaoBancaria.MovimentoLiberado)
                        End If
                    End If

                    'Filtra os registros retornados conforme os parâmetros da tela de conciliação bancária
                    If parFiltroConciliacaoBancaria.StatusConciliacaoBancaria = StatusConciliacaoBancaria.ConciliadoAutomaticamenteManualmente OrElse parFiltroConciliacaoBancaria.StatusConciliacaoBancaria = StatusConciliacaoBancaria.Todos OrElse FugObterDescricaoEnumerador(parFiltroConciliacaoBancaria.StatusConciliacaoBancaria) = conciliacaoDTO.Situacao Then
                        conciliacaoBancariaViewModel.Add(Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(conciliacaoDTO))
                    End If
                Else
                    ' Without automatic-reconciliation permission there is no extrato lookup, no
                    ' rewrite and no status filtering.
                    conciliacaoBancariaViewModel.Add(Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(conciliacaoDTO))
                End If
            Next
        End If
        Return conciliacaoBancariaViewModel
    End Function

    ''' <summary>
    ''' Unlike ObterMovimentos, returns Nothing rather than an empty list when the DAO yields no
    ''' rows, so callers must test for Nothing. The account view model is mapped to the domain
    ''' ContaBancaria before the DAO call.
    ''' </summary>
    Public Function ObterMovimentosConciliacaoMesAnterior(parContaBancaria As ContaBancariaViewModel, parDataConciliacaoAnterior As Date, parDataConciliacao As Date, parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaViewModel) Implements IConciliacaoBancariaServico.ObterMovimentosConciliacaoMesAnterior
        Dim listaMovimentos As List(Of ConciliacaoBancariaViewModel) = Nothing
        Dim listaMovimentosDTO = conciliacaoBancariaDao.ObterMovimentosConciliacaoMesAnterior(Mapper.Map(Of ContaBancariaViewModel, ContaBancaria)(parContaBancaria), parDataConciliacaoAnterior, parDataConciliacao, parDataBaseMovto)
        If listaMovimentosDTO IsNot Nothing AndAlso listaMovimentosDTO.Count > 0 Then
            listaMovimentos = New List(Of ConciliacaoBancariaViewModel)
            For Each conciliacaoDTO In listaMovimentosDTO
                listaMovimentos.Add(Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(conciliacaoDTO))
            Next
        End If
        Return listaMovimentos
    End Function

    Public Function ObterMovimentoPorId(parNumLancamento As Integer, parCdUnidadeGestora As Integer, parDataBaseMovto As DAODatabase) As ConciliacaoBancariaViewModel Implements IConciliacaoBancariaServico.ObterMovimentoPorId
        Return Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(conciliacaoBancariaDao.ObterMovimentoPorId(parNumLancamento, parCdUnidadeGestora, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Uses the same DAO method as ObterMovimentoSaldoAplicado; the only difference is the constant
    ''' 500 passed here instead of 505.
    ''' </summary>
    Public Function ObterMovimentoSaldoBancario(parCdUG As Integer, parCdContaContabil As Integer, parDtMovimento As Date, parDataBaseMovto As DAODatabase) As ConciliacaoBancariaViewModel Implements IConciliacaoBancariaServico.ObterMovimentoSaldoBancario
        Return Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(conciliacaoBancariaDao.ObterMovimentoSaldoBancario(parCdUG, parCdContaContabil, parDtMovimento, 500, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Same as ObterMovimentoSaldoBancario but passes 505.
    ''' </summary>
    Public Function ObterMovimentoSaldoAplicado(parCdUG As Integer, parCdContaContabil As Integer, parDtMovimento As Date, parDataBaseMovto As DAODatabase) As ConciliacaoBancariaViewModel Implements IConciliacaoBancariaServico.ObterMovimentoSaldoAplicado
        Return Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(conciliacaoBancariaDao.ObterMovimentoSaldoBancario(parCdUG, parCdContaContabil, parDtMovimento, 505, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Keys are each member's description and values its number, in the order Enum.GetValues yields
    ''' (by underlying value). Dictionary.Add throws if two members share a description. The CInt
    ''' result is narrowed to Short, so every member value must fit in the Short range.
    ''' </summary>
    Public Function ObterListaTipoConciliacaoManual() As Dictionary(Of String, Short) Implements IConciliacaoBancariaServico.ObterListaTipoConciliacaoManual
        Dim listaTiposConciliacaoManual As New Dictionary(Of String, Short)
        Dim enumerador = System.Enum.GetValues(GetType(TipoConciliacaoManual))
        For Each tipoMovimento As Object In enumerador
            listaTiposConciliacaoManual.Add(FugObterDescricaoEnumerador(tipoMovimento), CInt(tipoMovimento))
        Next
        Return listaTiposConciliacaoManual
    End Function

    Public Function ObterTipoDocumento(parConciliacao As ConciliacaoBancariaViewModel) As Integer Implements IConciliacaoBancariaServico.ObterTipoDocumento
        ' For "PR" the agency text carries the document type: blank gives 0, and " 07 " gives 7.
        ' The expression is evaluated for every UF, so Agencia must be non-Nothing and blank or
        ' numeric even when the result is not returned, or Trim/CInt throws.
        Dim tipoDocumento = If(parConciliacao.Agencia.Trim.Equals(""), 0, CInt(parConciliacao.Agencia))
        Return If(Not ParametrosSistema.UFPrefeitura.Equals("PR"), parConciliacao.TipoDocumento, tipoDocumento)
    End Function

    Public Function ObterNumeroDocumento(parConciliacao As ConciliacaoBancariaViewModel) As String Implements IConciliacaoBancariaServico.ObterNumeroDocumento
        ' Reverse of GravarMovimento, which for "PR" stores NumeroDocumento in CdContaCorrente, so
        ' the document number is read back from ContaCorrente.
        Return If(Not ParametrosSistema.UFPrefeitura.Equals("PR"), parConciliacao.NumeroDocumento, parConciliacao.ContaCorrente)
    End Function

    ''' <summary>
    ''' Reuses ObterMovimentos with the same filter, including its extrato rewrites. It then keeps
    ''' only rows not yet linked to an extrato movement (IdMovimentacao = 0) that are either
    ''' Movimento rows of any situation or Conciliacao rows still NaoConciliado.
    ''' </summary>
    Public Function ObterMovimentosParaConciliarPeloExtrato(parFiltroConciliacaoBancaria As FiltroConciliacaoBancariaViewModel, parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaViewModel) Implements IConciliacaoBancariaServico.ObterMovimentosParaConciliarPeloExtrato
        Dim listaConciliacoesBancarias = New List(Of ConciliacaoBancariaViewModel)()
        Dim itensConciliacoesBancarias = ObterMovimentos(parFiltroConciliacaoBancaria, parDataBaseMovto)
        ' ObterMovimentos always returns a list, so Count can be read directly.
        If itensConciliacoesBancarias.Count > 0 Then
            For Each conciliacaoBancaria As ConciliacaoBancariaViewModel In itensConciliacoesBancarias
                'Conciliações
                If (conciliacaoBancaria.TipoMovimento.Equals(FugObterDescricaoEnumerador(TipoConciliacaoBancaria.Conciliacao)) AndAlso conciliacaoBancaria.Situacao.Equals(FugObterDescricaoEnumerador(StatusConciliacaoBancaria.NaoConciliado))) Then
                    'Se ja conciliado
                    If conciliacaoBancaria.IdMovimentacao <> 0 Then Continue For
                    'movimentos
                ElseIf conciliacaoBancaria.TipoMovimento.Equals(FugObterDescricaoEnumerador(TipoConciliacaoBancaria.Movimento)) Then
                    'Se ja conciliado
                    If conciliacaoBancaria.IdMovimentacao <> 0 Then Continue For
                Else
                    'outros status e tipos de conciliações
                    Continue For
                End If
                ' Reached only by rows that passed one of the two branches with IdMovimentacao 0;
                ' every other type/status pair was skipped by the Else.
                listaConciliacoesBancarias.Add(conciliacaoBancaria)
            Next
        End If
        Return listaConciliacoesBancarias
    End Function

#End Region

#Region "Adicionar"

    ''' <summary>
    ''' Copies a previous-month entry as a new movement. The complement is written first because its
    ''' number goes into the movement, and the movement's new sequence number then feeds the log,
    ''' the control record and the previous-movement copy. The method returns False at the first
    ''' failing step, and records written by earlier steps are left as written.
    ''' </summary>
    Public Function AdicionarConciliacaoMesAnterior(parConciliacao As ConciliacaoBancariaViewModel, parDatabaseMovto As DAODatabase, parDatabasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.AdicionarConciliacaoMesAnterior
        Dim complemento As Integer

        'Gravar Complemento Histórico
        If Not GravarComplementoHistorico(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, parDatabaseMovto, parDatabasePPA, complemento) Then Return False

        'Gravar Movimento
        Dim numeroLancamento As Integer
        ' Not a manual entry, so the value keeps its sign. idMovConciliado is "N" when Exercicio
        ' is 2016 or later and the UF is "RJ", and "S" otherwise: RJ 2017 gives "N", while RJ 2015
        ' or any other UF gives "S".
        If Not GravarMovimento(parConciliacao, complemento, UsuarioLogadoSistema.Usuario.cdUsuario, False, If((ParametrosSistema.Exercicio >= 2016 AndAlso ParametrosSistema.UFPrefeitura = "RJ"), "N", "S"), parDatabaseMovto, parDatabasePPA, numeroLancamento) Then Return False

        'Gravar Log Sistema
        If Not GravarLogSistema(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, LogAcao.Inclusao, numeroLancamento, enuFormulario.ConciliaMesAnterior, parDatabaseMovto) Then Return False

        'Gravar Informação Adicional
        If Not GravarInformacaoAdicional(parConciliacao, numeroLancamento, parDatabasePPA) Then Return False

        'Gravar Movimento Anterior
        If Not GravarMovimentoAnterior(parConciliacao, numeroLancamento, parDatabaseMovto) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' DataConciliacao is forced to DataMovimento so GravarMovimento stores the movement's own day
    ''' and month as the reconciliation date, e.g. a movement on 31/03 gets day 31 and month 3. No
    ''' complement is written and the entry is always stored as "S".
    ''' </summary>
    Public Function AdicionarConciliacaoSaldoBancario(parConciliacao As ConciliacaoBancariaViewModel, parDatabaseMovto As DAODatabase, parDatabasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.AdicionarConciliacaoSaldoBancario
        parConciliacao.DataConciliacao = parConciliacao.DataMovimento
        'Gravar Movimento 
        Dim complemento As Integer
        ' complemento is never assigned here, so GravarMovimento receives 0 as the complement
        ' number, the same value GravarComplementoHistorico returns for a blank complement.
        Dim numeroLancamento As Integer
        If Not GravarMovimento(parConciliacao, complemento, UsuarioLogadoSistema.Usuario.cdUsuario, False, "S", parDatabaseMovto, parDatabasePPA, numeroLancamento) Then Return False

        'Gravar Log Sistema
        If Not GravarLogSistema(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, LogAcao.Inclusao, numeroLancamento, enuFormulario.ConciliaSaldoBancario, parDatabaseMovto) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Validation runs with remove off, date checks on, data checks on and situation "N". A new
    ''' entry normally has NumeroLancamento 0, so ValidarConciliacaoManual returns before its RJ
    ''' control and link checks. Writes follow the same chain as AdicionarConciliacaoMesAnterior,
    ''' without the previous-movement copy, with the manual flag on.
    ''' </summary>
    Public Function AdicionarConciliacaoManual(parConciliacao As ConciliacaoBancariaViewModel, parIdProdutoFinanceiro As Integer, parDatabaseMovto As DAODatabase, parDatabasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.AdicionarConciliacaoManual
        'Validar dados para conciliação
        If Not ValidarConciliacaoManual(parConciliacao, False, True, True, parIdProdutoFinanceiro, "N", parDatabaseMovto, parDatabasePPA) Then Return False

        'Gravar Complemento Histórico
        Dim complemento As Integer
        If Not GravarComplementoHistorico(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, parDatabaseMovto, parDatabasePPA, complemento) Then Return False

        'Gravar Movimento
        Dim numeroLancamento As Integer
        If Not GravarMovimento(parConciliacao, complemento, UsuarioLogadoSistema.Usuario.cdUsuario, True, If((ParametrosSistema.Exercicio >= 2016 AndAlso ParametrosSistema.UFPrefeitura = "RJ"), "N", "S"), parDatabaseMovto, parDatabasePPA, numeroLancamento) Then Return False

        'Gravar Log Sistema
        If Not GravarLogSistema(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, LogAcao.Inclusao, numeroLancamento, enuFormulario.ConciliaManual, parDatabaseMovto) Then Return False

        'Gravar Informação Adicional
        If Not GravarInformacaoAdicional(parConciliacao, numeroLancamento, parDatabasePPA) Then Return False

        ' The generated sequence number reaches the caller's view model only after every step
        ' succeeded; on any failure it keeps its previous value.
        parConciliacao.NumeroLancamento = numeroLancamento
        Return True
    End Function

#End Region

#Region "Alterar"

    ''' <summary>
    ''' Rewrites only the value, date and user of an existing movement, then logs an Alteracao under
    ''' ConciliaSaldoBancario. dtUltimaAlteracao is set to the movement date, not the current date.
    ''' </summary>
    Public Function AtualizarValorMovimento(parConciliacao As ConciliacaoBancariaViewModel, parDatabaseMovto As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.AtualizarValorMovimento
        Dim movimento As New MovimentoViewModel With {.CdUnidadeGestora = parConciliacao.CodigoUnidadeGestora,
                                                      .dtUltimaAlteracao = parConciliacao.DataMovimento,
                                                      .DtMovimento = parConciliacao.DataMovimento,
                                                      .VlMovimento = parConciliacao.Valor,
                                                      .NrSequencia = parConciliacao.NumeroLancamento,
                                                      .CdUsuario = UsuarioLogadoSistema.Usuario.cdUsuario}

        Dim servicoMovimento As New MovimentoServico

        Dim retorno = servicoMovimento.AtualizarValor(movimento, parDatabaseMovto)
        If retorno Then
            Return GravarLogSistema(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, LogAcao.Alteracao, parConciliacao.NumeroLancamento, enuFormulario.ConciliaSaldoBancario, parDatabaseMovto)
        End If
        ' Reached only when AtualizarValor returned False.
        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o valor de movimento!")
        Return False
    End Function

    Public Function AtualizarConciliacaoMovimento(parConciliacao As ConciliacaoBancariaViewModel, parSituacao As String, parDataConciliacao As Date, parRemoveConciliacaoExtratoBancario As Boolean, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.AtualizarConciliacaoMovimento
        ' Removing ("N") keeps the stored DataConciliacao and reconciling ("S") takes the new one.
        ' With "S" and 15/04, Atualizar stores day 15 and month 4. With "N" on an ordinary
        ' movement type, Atualizar zeroes both, and if parRemoveConciliacaoExtratoBancario is set
        ' the extrato link is removed afterwards.
        Dim dataConciliacao As Date = If(parSituacao.Equals("N"), parConciliacao.DataConciliacao, parDataConciliacao)

        'Validar dados para alteração conciliação
        If Not ValidarAlteracaoConciliacaoMovimento(parConciliacao, parSituacao, dataConciliacao, parDataBaseMovto, parDataBasePPA) Then Return False

        'Atualizar Movimento
        If Not Atualizar(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, parSituacao, dataConciliacao, enuFormulario.ConciliaMovimento, parDataBaseMovto) Then Return False

        'Remover vinculo com saldo bancario
        If parSituacao.Equals("N") AndAlso parRemoveConciliacaoExtratoBancario Then Return RemoverConciliacaoExtratoBancario(parConciliacao, parDataBaseMovto, parDataBasePPA)

        Return True
    End Function

    ''' <summary>
    ''' Validates, upserts the history complement carrying its existing number, then rewrites the
    ''' movement. The movement's current IdMovConciliado is reloaded and passed as the situation, so
    ''' the reconciliation status stays as stored while the other fields are replaced.
    ''' </summary>
    Public Function AtualizarConciliacaoManual(parConciliacao As ConciliacaoBancariaViewModel,
                                               parIdProdutoFinanceiro As Integer,
                                               parSituacao As String,
                                               parDataBaseMovto As DAODatabase,
                                               parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.AtualizarConciliacaoManual

        'Validar dados para conciliação
        If Not ValidarConciliacaoManual(parConciliacao, False, True, True, parIdProdutoFinanceiro, parSituacao, parDataBaseMovto, parDataBasePPA) Then Return False

        'Atualizar Complemento Histórico
        Dim complemento As New ComplementoHistoricoViewModel With {
            .nrComplHistorico = parConciliacao.NumeroComplementoHistorico,
            .cdUnidadeGestora = parConciliacao.CodigoUnidadeGestora,
            .dsComplHistorico = parConciliacao.ComplementoHistorico,
            .dtMovimento = parConciliacao.DataMovimento,
            .cdUsuario = UsuarioLogadoSistema.Usuario.cdUsuario,
            .DescricaoLog = "Conciliação Manual"
        }

        If Not complementoHistoricoServico.AdicionarAtualizar(complemento, parDataBaseMovto, parDataBasePPA) Then
            Return False
        End If


        Dim movimento As New MovimentoViewModel()
        Dim servicoMovimento As IMovimentoServico = New MovimentoServico
        ' Replaces the empty object built just above with the stored movement.
        movimento = servicoMovimento.ObterDadosMovimento(parConciliacao.NumeroLancamento, parConciliacao.CodigoUnidadeGestora, parDataBaseMovto)

        ' Atualizar below reads movimento.IdMovConciliado, so the lancamento must be found for the
        ' update to proceed.
        If movimento Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível localizar o lançamento {0} da UG {1}", parConciliacao.NumeroLancamento, parConciliacao.CodigoUnidadeGestora))
        End If

        'Bloqueando Alteração do status Conciliação.
        If Not Atualizar(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, movimento.IdMovConciliado, parConciliacao.DataConciliacao, enuFormulario.ConciliaManual, parDataBaseMovto) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same validation as AtualizarConciliacaoManual, but only the situation changes, and it is
    ''' logged under the caller-supplied user instead of the logged-in user. Manual types keep their
    ''' day and month in Atualizar even when parSituacao is "N".
    ''' </summary>
    Public Function AtualizarStatusConciliacaoManual(parConciliacao As ConciliacaoBancariaViewModel,
                                                     parSituacao As String,
                                                     parCodigoUsuario As Integer,
                                                     parIdProdutoFinanceiro As Integer,
                                                     parDataBaseMovto As DAODatabase,
                                                     parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.AtualizarStatusConciliacaoManual

        'Validar dados para conciliação
        If Not ValidarConciliacaoManual(parConciliacao, False, True, True, parIdProdutoFinanceiro, parSituacao, parDataBaseMovto, parDataBasePPA) Then Return False

        'Atualizar Movimento
        If Not Atualizar(parConciliacao, parCodigoUsuario, parSituacao, parConciliacao.DataConciliacao, enuFormulario.ConciliaManual, parDataBaseMovto) Then Return False


        Return True
    End Function

#End Region

#Region "Remover"

    ''' <summary>
    ''' Deletes the movement identified by UG and lancamento, then logs an Exclusao under
    ''' ConciliaSaldoBancario.
    ''' </summary>
    Public Function RemoverExtratoBancario(parConciliacao As ConciliacaoBancariaViewModel, parDataBaseMovto As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.RemoverExtratoBancario
        Dim servicoMovimento As New MovimentoServico

        Dim retorno = servicoMovimento.Remover(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroLancamento, parDataBaseMovto)
        If retorno Then
            Return GravarLogSistema(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, LogAcao.Exclusao, parConciliacao.NumeroLancamento, enuFormulario.ConciliaSaldoBancario, parDataBaseMovto)
        End If

        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o saldo extrato bancário.")
        Return False
    End Function

    ''' <summary>
    ''' Validation runs with remove on and the date/data checks off. Removal order is complement,
    ''' control record, movement, extrato link, log. The log is built from the view model, which
    ''' still holds the deleted entry's data.
    ''' </summary>
    Public Function RemoverConciliacaoManual(parConciliacao As ConciliacaoBancariaViewModel,
                                             parIdProdutoFinanceiro As Integer,
                                             parSituacao As String,
                                             parDataBaseMovto As DAODatabase,
                                             parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.RemoverConciliacaoManual
        'Validar dados para conciliação 
        If Not ValidarConciliacaoManual(parConciliacao, True, False, False, parIdProdutoFinanceiro, parSituacao, parDataBaseMovto, parDataBasePPA) Then Return False

        Dim servicoMovimento As New MovimentoServico

        'Remover Complemento Histórico
        If Not complementoHistoricoServico.Remover(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroComplementoHistorico, parDataBaseMovto) Then
            ' A failed removal here and in the next two steps does not return False; the method
            ' continues only as far as sugRepassaMensagemExcecao lets it.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o complemento histórico do lançamento.")
        End If

        'Remover Informação Adicional
        If Not controleConciliacaoBancariaServico.Remover(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroLancamento, ParametrosSistema.Exercicio, parDataBasePPA) Then
            ' Only the control record of the current ParametrosSistema.Exercicio is removed, from
            ' the PPA database.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover a informação adicional do lançamento.")
        End If

        'Remover Movimento
        If Not servicoMovimento.Remover(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroLancamento, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o lançamento.")
        End If

        'Remover vinculo com saldo bancario
        If Not RemoverConciliacaoExtratoBancario(parConciliacao, parDataBaseMovto, parDataBasePPA) Then Return False

        'Gravar Log Sistema
        If Not GravarLogSistema(parConciliacao, UsuarioLogadoSistema.Usuario.cdUsuario, LogAcao.Exclusao, parConciliacao.NumeroLancamento, enuFormulario.ConciliaManual, parDataBaseMovto) Then Return False

        Return True
    End Function

#End Region

#Region "Consulta Saldo Extrato Bancario"

    ''' <summary>
    ''' Gets the SQL from the DAO and the financial product from the accounting account, then opens
    ''' the lookup screen with the columns that suit the product. Returns Nothing when
    ''' fugExecutaTelaConsulta returns False, and otherwise returns the object handed to the lookup.
    ''' </summary>
    Public Function ConsultarSaldoExtratoBancario(parUnidadeGestora As Short, parCdContaContabil As Integer, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As ConciliacaoBancariaViewModel Implements IConciliacaoBancariaServico.ConsultarSaldoExtratoBancario
        Dim conciliacao As ConciliacaoBancariaViewModel = New ConciliacaoBancariaViewModel
        Dim produtoFinanceiro As ProdutoFinanceiroViewModel = New ProdutoFinanceiroViewModel
        Dim servicoProdutoFinanceiro As New ProdutoFinanceiroServico()

        Dim sql As String = conciliacaoBancariaDao.ObterSQLConsultaSaldoExtratoBancario(parUnidadeGestora, parCdContaContabil, parDataBaseMovto)

        ' Overwrites the object created above; VerificarValorAplicadoEhVisivel reads
        ' SaldoExtratoAplicado from it, so a Nothing product fails there.
        produtoFinanceiro = servicoProdutoFinanceiro.ObterPorContaContabil(parCdContaContabil, parDataBasePPA)

        ' Fields, titles, widths and screen width must stay aligned in count: three columns ("20
        ' 27 27", 8000) when the applied value is shown, two ("25 27", 7000) when it is not.
        Dim strCampos = If(VerificarValorAplicadoEhVisivel(produtoFinanceiro),
                      "DataConciliacao SaldoBancario ValorAplicado",
                      "DataConciliacao SaldoBancario")
        Dim strTitulosCampos = If(VerificarValorAplicadoEhVisivel(produtoFinanceiro),
                      "[Data da Conciliação] [Saldo Bancário] [Valor Aplicado]",
                      "[Data da Conciliação] [Saldo Bancário]")
        Dim strTamanhos = If(VerificarValorAplicadoEhVisivel(produtoFinanceiro),
                      "20 27 27",
                      "25 27")
        Dim larguraTela = If(VerificarValorAplicadoEhVisivel(produtoFinanceiro),
                      8000,
                      7000)

        If Not PesquisaTabela.fugExecutaTelaConsulta(Of ConciliacaoBancariaViewModel)(
                                                                 New ParametroPesquisaTabela(
                                                                     parDataBaseMovto.Connect,
                                                                     sql,
                                                                     "Saldo Extrato Bancário",
                                                                         "Movimento",
                                                                         $"@{strCampos}",
                                                                         strCampos,
                                                                         strTitulosCampos,
                                                                         strTamanhos,
                                                                         larguraTela),
                                                                         conciliacao) Then Return Nothing

        Return conciliacao
    End Function

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Reads the previous-movement record stored under the source lancamento (the view model's
    ''' NumeroLancamento, not the new number). It re-adds that record under the new sequence with
    ''' the view model's user and the current date. With no stored record nothing is written and
    ''' True is returned.
    ''' </summary>
    Private Function GravarMovimentoAnterior(parConciliacao As ConciliacaoBancariaViewModel,
                                             parNumeroLancamento As Integer,
                                             parDataBaseMovto As DAODatabase) As Boolean
        Dim movimentoAnteriorViewModel = movimentoAnteriorConciliacaoBancariaServico.Obter(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroLancamento, parDataBaseMovto)
        If movimentoAnteriorViewModel IsNot Nothing Then
            movimentoAnteriorViewModel.NumeroSequencia = parNumeroLancamento
            movimentoAnteriorViewModel.CodigoUsuario = parConciliacao.CodigoUsuario
            movimentoAnteriorViewModel.DataAtual = FuncoesCalendario.fugObterDataCorrente
            If Not movimentoAnteriorConciliacaoBancariaServico.Adicionar(movimentoAnteriorViewModel, parDataBaseMovto) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs only for "RJ" from exercise 2016 on. If the source lancamento has no control record,
    ''' one is created for it first. A control record for the new lancamento is then added with its
    ''' origin and the TCE fields of the source. Example: source 120 without control, new 345,
    ''' exercise 2017, ExercicioOrigem 0 gives records (UG,120,2017) and (UG,345,2017, origin
    ''' exercise 2017).
    ''' </summary>
    Private Function GravarInformacaoAdicional(parConciliacao As ConciliacaoBancariaViewModel,
                                               parNumeroLancamento As Integer,
                                               parDataBasePPA As DAODatabase) As Boolean
        If ParametrosSistema.Exercicio < 2016 OrElse ParametrosSistema.UFPrefeitura <> "RJ" Then Return True

        Dim controleConciliacaoBancariaAntigo = controleConciliacaoBancariaServico.Obter(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroLancamento, ParametrosSistema.Exercicio, parDataBasePPA)
        If controleConciliacaoBancariaAntigo Is Nothing Then
            Dim controleConciliacaoBancaria = New ControleConciliacaoBancariaViewModel With {
                .CodigoUnidadeGestora = parConciliacao.CodigoUnidadeGestora,
                .NumeroSequencia = parConciliacao.NumeroLancamento,
                .Exercicio = ParametrosSistema.Exercicio
            }
            If Not controleConciliacaoBancariaServico.Adicionar(controleConciliacaoBancaria, parDataBasePPA) Then
                Return False
            End If
            ' After the source record is created, the TCE fields copied below take the defaults of
            ' a new ControleConciliacaoBancariaViewModel.
            controleConciliacaoBancariaAntigo = New ControleConciliacaoBancariaViewModel()
        End If

        Dim controleConciliacaoBancariaNovo = New ControleConciliacaoBancariaViewModel With {
            .CodigoUnidadeGestora = parConciliacao.CodigoUnidadeGestora,
            .NumeroSequencia = parNumeroLancamento,
            .Exercicio = ParametrosSistema.Exercicio,
            .ExercicioOrigem = If(parConciliacao.ExercicioOrigem = 0, ParametrosSistema.Exercicio, parConciliacao.ExercicioOrigem),
            .NumeroSequenciaOrigem = parConciliacao.NrSequenciaOrigem,
            .NumeroSequenciaEnviadaTCE = controleConciliacaoBancariaAntigo.NumeroSequenciaEnviadaTCE,
            .DataEnvioTCE = controleConciliacaoBancariaAntigo.DataEnvioTCE
        }
        If Not controleConciliacaoBancariaServico.Adicionar(controleConciliacaoBancariaNovo, parDataBasePPA) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the movement from the view model, with CdHistoricoSistema taken from
    ''' CodigoTipoMovimento as well. Day and month come from DataConciliacao, so an unset date
    ''' (Date.MinValue) is stored as day 1, month 1. On success the new sequence number is returned
    ''' through parNumeroLancamento.
    ''' </summary>
    Private Function GravarMovimento(parConciliacao As ConciliacaoBancariaViewModel,
                                     parnrComplemento As Integer,
                                     parCodigoUsuario As Integer,
                                     parConciliacaoManual As Boolean,
                                     paridMovConciliado As String,
                                     parDatabaseMovto As DAODatabase,
                                     parDatabasePPA As DAODatabase,
                                     ByRef parNumeroLancamento As Integer) As Boolean

        Dim movimento = New MovimentoViewModel With {
            .CdUnidadeGestora = parConciliacao.CodigoUnidadeGestora,
            .DtMovimento = parConciliacao.DataMovimento,
            .CdContaContabil = parConciliacao.CodigoContaContabil,
            .CdContraPartida = parConciliacao.CodigoContraPartida,
            .NrComplHistorico = parnrComplemento,
            .VlMovimento = parConciliacao.Valor,
            .IdMovConciliado = paridMovConciliado,
            .CdUsuario = parCodigoUsuario,
            .IdBcteFinanceiro = "N",
            .CdTipoMovimento = parConciliacao.CodigoTipoMovimento,
            .CdHistoricoSistema = parConciliacao.CodigoTipoMovimento,
            .CdHistoricoPadrao = parConciliacao.CodigoHistoricoPadrao,
            .dtDiaConciliacao = parConciliacao.DataConciliacao.Day,
            .dtMesConciliacao = parConciliacao.DataConciliacao.Month}

        ' Same split as in Atualizar: for "PR" the document type goes to CdAgencia only when above
        ' 0, and the number goes to CdContaCorrente only when not blank. Other UFs always set the
        ' payment-document fields.
        If ParametrosSistema.UFPrefeitura = "PR" Then
            If parConciliacao.TipoDocumento > 0 Then movimento.CdAgencia = CStr(parConciliacao.TipoDocumento)
            If Not String.IsNullOrWhiteSpace(parConciliacao.NumeroDocumento) Then movimento.CdContaCorrente = parConciliacao.NumeroDocumento
        Else
            movimento.idDocumentoPagto = parConciliacao.TipoDocumento
            movimento.nrDocumentoPagto = parConciliacao.NumeroDocumento
        End If

        ' Manual entries also carry the TCE sequence in CdEmenta and pass the value through
        ' VB6Methods.Abs6, the call ObterValorConciliacaoManual uses when summing manual items.
        If parConciliacaoManual Then
            movimento.CdEmenta = parConciliacao.NumeroSequenciaTCE
            movimento.VlMovimento = VB6Methods.Abs6(movimento.VlMovimento) 'Inserir o valor conforme digitado sem alterar o sinal
        End If

        Dim servicoMovimento As New MovimentoServico
        If Not servicoMovimento.Adicionar(movimento, parDatabaseMovto, parDatabasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível Gravar o Movimento!")
            Return False
        Else
            ' Reads NrSequencia from the object handed to Adicionar, so the number assigned there
            ' must be written back onto that object.
            parNumeroLancamento = movimento.NrSequencia
            Return True
        End If
    End Function

    ''' <summary>
    ''' The output is set to 0 before the blank check, so an empty complement returns True with
    ''' number 0. Otherwise a complement is created with number 0 and the text "Conciliação
    ''' Bancária", and its number is read back after Adicionar.
    ''' </summary>
    Private Function GravarComplementoHistorico(parConciliacao As ConciliacaoBancariaViewModel,
                                                parCodigoUsuario As Integer,
                                                parDataBaseMovto As DAODatabase,
                                                parDataBasePPA As DAODatabase,
                                                ByRef parNrComplemento As Integer) As Boolean
        parNrComplemento = 0

        'Salvar somente complemento preenchido.
        If String.IsNullOrWhiteSpace(parConciliacao.ComplementoHistorico) Then Return True

        Dim complemento = New ComplementoHistoricoViewModel(parConciliacao.CodigoUnidadeGestora, 0, parConciliacao.ComplementoHistorico, parConciliacao.DataMovimento, parCodigoUsuario, "Conciliação Bancária")
        If Not complementoHistoricoServico.Adicionar(complemento, parConciliacao.DataMovimento, parDataBaseMovto, parDataBasePPA) Then
            Return False
        Else
            parNrComplemento = complemento.nrComplHistorico
            Return True
        End If
    End Function

    ''' <summary>
    ''' Used by ValidarVinculoEntreMovimentos, which passes the year of the reconciliation date as
    ''' the exercise.
    ''' </summary>
    Private Function ObterConciliacaoPeloMovimento(parUnidadeGestora As Short, parNumeroSequencia As Integer, parExercicio As Short, parDataBaseMovto As DAODatabase) As ConciliacaoBancariaViewModel
        Dim conciliacao = conciliacaoBancariaDao.ObterConciliacaoPeloMovimento(parUnidadeGestora, parNumeroSequencia, parExercicio, parDataBaseMovto)
        Return Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(conciliacao)
    End Function

    ''' <summary>
    ''' Day and month are kept when the situation is "S" or the movement type is manual, and zeroed
    ''' otherwise. So "N" on an ordinary movement clears its reconciliation date, while "N" on a
    ''' manual type keeps it. Success is followed by an Alteracao log under parFuncionalidade.
    ''' </summary>
    Private Function Atualizar(parConciliacao As ConciliacaoBancariaViewModel, parCodigoUsuario As Integer, parSituacao As String, parDataConciliacao As Date, parFuncionalidade As enuFormulario, parDataBaseMovto As DAODatabase) As Boolean
        Dim diaConciliacao As Short = 0
        Dim mesConciliacao As Short = 0

        'Atualizar Movimento
        If parSituacao.Equals("S") OrElse EhTipoMovimentoConciliacaoManual(parConciliacao.CodigoTipoMovimento) Then
            diaConciliacao = Day(CDate(parDataConciliacao))
            mesConciliacao = Month(CDate(parDataConciliacao))
        End If

        Dim movimento As New MovimentoViewModel With {
            .NrSequencia = parConciliacao.NumeroLancamento,
            .CdUnidadeGestora = parConciliacao.CodigoUnidadeGestora,
            .IdMovConciliado = parSituacao,
            .DtMovimento = parConciliacao.DataMovimento,
            .dtDiaConciliacao = diaConciliacao,
            .dtMesConciliacao = mesConciliacao,
            .VlMovimento = parConciliacao.Valor,
            .CdUsuario = parCodigoUsuario,
            .CdTipoMovimento = parConciliacao.CodigoTipoMovimento,
            .CdHistoricoSistema = parConciliacao.CodigoTipoMovimento,
            .CdHistoricoPadrao = parConciliacao.CodigoHistoricoPadrao
        }

        ' Must match GravarMovimento's document split so ObterTipoDocumento and
        ' ObterNumeroDocumento read the values back from the same columns.
        If ParametrosSistema.UFPrefeitura = "PR" Then
            If parConciliacao.TipoDocumento > 0 Then movimento.CdAgencia = CStr(parConciliacao.TipoDocumento)
            If Not String.IsNullOrWhiteSpace(parConciliacao.NumeroDocumento) Then movimento.CdContaCorrente = parConciliacao.NumeroDocumento
        Else
            movimento.idDocumentoPagto = parConciliacao.TipoDocumento
            movimento.nrDocumentoPagto = parConciliacao.NumeroDocumento
        End If

        Dim servicoMovimento As New MovimentoServico
        Dim retorno = servicoMovimento.AtualizarConciliacaoBancaria(movimento, parDataBaseMovto)
        If retorno Then
            Return GravarLogSistema(parConciliacao, parCodigoUsuario, LogAcao.Alteracao, parConciliacao.NumeroLancamento, parFuncionalidade, parDataBaseMovto)
        End If
        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o movimento!")
        Return False
    End Function

    ''' <summary>
    ''' Removes only the first extrato link found for the lancamento; no link returns True without
    ''' calling Remover.
    ''' </summary>
    Private Function RemoverConciliacaoExtratoBancario(parConciliacao As ConciliacaoBancariaViewModel, parDataBaseMvto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean
        Dim servicoConciliacaoExtratoBancario As IConciliacaoExtratoBancarioServico = New ConciliacaoExtratoBancarioServico()
        Dim conciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel
        conciliacaoExtratoBancario = servicoConciliacaoExtratoBancario.ObterPorLancamentoSistema(parConciliacao.NumeroLancamento, parConciliacao.CodigoUnidadeGestora, parDataBaseMvto).FirstOrDefault()
        If conciliacaoExtratoBancario IsNot Nothing Then
            Return servicoConciliacaoExtratoBancario.Remover(conciliacaoExtratoBancario, False, parDataBaseMvto, parDataBasePPA)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns an empty string when the lancamento has no extrato link. Otherwise it loads every
    ''' link in the group reached through the first one, describes each extrato movement, and lists
    ''' the linked system lancamentos when the group includes any lancamento other than the
    ''' requested one.
    ''' </summary>
    Public Function MontarDetalhesConciliacaoPeloExtrato(parNumeroLancamento As Integer, parCodigoUnidadeGestora As Short, parDataBaseMvto As DAODatabase) As String Implements IConciliacaoBancariaServico.MontarDetalhesConciliacaoPeloExtrato
        Dim servicoConciliacaoExtratoBancario As New ConciliacaoExtratoBancarioServico
        Dim servicoMovimentacaoExtrato As New MovimentacaoExtratoBancarioServico

        Dim dadosConciliacao As String = ""

        'Adicionar os números de lançamentos
        Dim listaDetalhes As List(Of ConciliacaoExtratoBancarioViewModel)
        Dim conciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel

        Dim IdMovimentacaoExtratoAux As Integer = 0
        Dim vinculoComOutros As Boolean = False
        conciliacaoExtratoBancario = servicoConciliacaoExtratoBancario.ObterPorLancamentoSistema(parNumeroLancamento, parCodigoUnidadeGestora, parDataBaseMvto).FirstOrDefault()
        If conciliacaoExtratoBancario Is Nothing Then Return dadosConciliacao

        listaDetalhes = servicoConciliacaoExtratoBancario.ObterTodosVinculos(conciliacaoExtratoBancario, parDataBaseMvto)
        'Os vinculos sao efetuados entre um para muitos.
        'Nova regra verificada por exemplo no mes 12, onde o movimento de 15000 liquida a cota mensal e a cota 13 em lançamento diversos.
        If listaDetalhes.Count > 0 Then
            '1.Buscar o NumeroMovimento, Descricao e Valor
            ' _/ Dados dos Lançamentos Vinculados
            dadosConciliacao = $"Dados dos Lançamentos Vinculados:{vbCrLf}"
            For Each detalhe As ConciliacaoExtratoBancarioViewModel In listaDetalhes
                ' Only the previous id is compared, so duplicates are skipped only when adjacent:
                ' ids 7,7,9 print 7 and 9 once each, but 7,9,7 print 7 twice.
                If IdMovimentacaoExtratoAux = detalhe.IdMovimentacaoExtrato Then Continue For
                Dim movimentacaoExtratoTemporario As MovimentacaoExtratoBancarioViewModel = servicoMovimentacaoExtrato.Obter(detalhe.IdMovimentacaoExtrato, parDataBaseMvto)
                ' An extrato movement that cannot be loaded is skipped without updating the
                ' previous id.
                If movimentacaoExtratoTemporario Is Nothing Then Continue For
                dadosConciliacao &= $"---------------------------------------------------------{vbCrLf}"
                dadosConciliacao &= $" Lançamento do Extrato: {movimentacaoExtratoTemporario.Id} "
                dadosConciliacao &= $" Data: {movimentacaoExtratoTemporario.DataMovimentacao:dd/MM/yyyy}{vbCrLf}"
                dadosConciliacao &= $" Descrição: {movimentacaoExtratoTemporario.Descricao}{vbCrLf}"
                ' Uses the current culture's separators; under en-US 1234567.5 prints as
                ' "1,234,567.50".
                dadosConciliacao &= $" Valor: {Format(movimentacaoExtratoTemporario.ValorMovimentacao, "####,###,###,##0.00")}{vbCrLf}"

                IdMovimentacaoExtratoAux = detalhe.IdMovimentacaoExtrato
            Next

            '2.Adicionar as Conciliações Vinculadas extraindo as informações diferentes da consulta acima
            Dim autoStrLancamentosSistema As New AutoStringBuilder("")
            ' Every link adds its lancamento as "n, ", and any number other than
            ' parNumeroLancamento marks the group as linked to others.
            For Each detalhe As ConciliacaoExtratoBancarioViewModel In listaDetalhes
                autoStrLancamentosSistema &= $"{detalhe.NumeroLancamento}, "
                If detalhe.NumeroLancamento <> parNumeroLancamento Then vinculoComOutros = True
            Next

            dadosConciliacao &= $"---------------------------------------------------------{vbCrLf}"
            If Not String.IsNullOrWhiteSpace(autoStrLancamentosSistema) Then
                If vinculoComOutros Then
                    dadosConciliacao &= $"Dados das Conciliações Vinculadas:{vbCrLf}"
                    dadosConciliacao &= $"---------------------------------------------------------{vbCrLf}"
                    ' Trim drops the final space and the length minus one drops the comma: "10,
                    ' 12, " becomes "10, 12".
                    dadosConciliacao &= $" Lançamentos do Sistema: {autoStrLancamentosSistema.ToString.Substring(0, autoStrLancamentosSistema.ToString.Trim.Length - 1)}{vbCrLf}"
                    dadosConciliacao &= $"---------------------------------------------------------{vbCrLf}"
                End If
            End If
        End If
        Return dadosConciliacao
    End Function

    ''' <summary>
    ''' Builds a detail text such as "Operação: Inclusão Movimento - Lancto: (345) - Conta: 1111 -
    ''' UG: 1 - Valor: 1,500.00" and logs it dated with the movement date, not the current date,
    ''' under the given functionality and its description.
    ''' </summary>
    Private Function GravarLogSistema(parConciliacao As ConciliacaoBancariaViewModel,
                                      parCodigoUsuario As Integer,
                                      parLogAcao As LogAcao,
                                      parNumeroLancamento As Integer,
                                      parFuncionalidade As enuFormulario,
                                      parDatabaseMovto As DAODatabase) As Boolean
        Dim detalhe As String = $"Operação: {FugObterDescricaoEnumerador(parLogAcao)}"
        detalhe &= " Movimento"
        detalhe &= $" - Lancto: ({parNumeroLancamento})"
        detalhe &= $" - Conta: {parConciliacao.CodigoContaContabil}"
        detalhe &= $" - UG: {parConciliacao.CodigoUnidadeGestora}"
        detalhe &= $" - Valor: {parConciliacao.Valor.ToString("####,###,###,##0.00")}"

        Dim logSistema = New LogSistemaViewModel(FugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                                 parConciliacao.CodigoUnidadeGestora,
                                                 parCodigoUsuario,
                                                 parFuncionalidade,
                                                 parConciliacao.DataMovimento,
                                                 FugObterDescricaoEnumerador(parFuncionalidade),
                                                 detalhe)

        Return logSistemaServico.Adicionar(logSistema, parDatabaseMovto)
    End Function

#End Region

#Region "Métodos Validações "
    ''' <summary>
    ''' ConsultarSaldoExtratoBancario calls this once per column setting, all with the same product.
    ''' </summary>
    Public Function VerificarValorAplicadoEhVisivel(parProdutoFinanceiro As ProdutoFinanceiroViewModel) As Boolean Implements IConciliacaoBancariaServico.VerificarValorAplicadoEhVisivel
        'Por Produto esta definido se é Trabalhado Valor Aplicado
        Return parProdutoFinanceiro.SaldoExtratoAplicado
    End Function

    ''' <summary>
    ''' Only "PR" and "SC" show document fields, and ValidarConciliacaoManual checks document number
    ''' and type only for those UFs.
    ''' </summary>
    Public Function VerificarCampoDocumentoEhVisivel() As Boolean Implements IConciliacaoBancariaServico.VerificarCampoDocumentoEhVisivel
        Return ParametrosSistema.UFPrefeitura.Equals("PR") OrElse ParametrosSistema.UFPrefeitura.Equals("SC")
    End Function

    ''' <summary>
    ''' Every failed check here hands its message to sugRepassaMensagemExcecao; only a False from
    ''' ValidarMovimentoTCERJ makes this method return False itself.
    ''' </summary>
    Public Function ValidarAlteracaoConciliacaoMovimento(parConciliacaoBancaria As ConciliacaoBancariaViewModel,
                                                         parSituacao As String,
                                                         parDataConciliacao As Date,
                                                         parDataBaseMovto As DAODatabase,
                                                         parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.ValidarAlteracaoConciliacaoMovimento

        ' Checked case-insensitively here, but the later checks compare with "S" and "N" exactly,
        ' so "s" passes this check and matches none of them.
        If Not parSituacao.ToUpper.Equals("S") AndAlso Not parSituacao.ToUpper.Equals("N") Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Indicador de Conciliação Inválida. Utilize (S-Sim) ou (N-Não)!")
        End If

        ' Only rows whose TipoMovimento reads "MOVIMENTO" (any case) may be reconciled or
        ' unreconciled; the two messages differ only by direction.
        If Not parConciliacaoBancaria.TipoMovimento.ToUpper.Equals("MOVIMENTO") AndAlso parSituacao = "S" Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Permitido conciliar apenas lançamentos do tipo 'Movimento'")
        End If
        If Not parConciliacaoBancaria.TipoMovimento.ToUpper.Equals("MOVIMENTO") AndAlso parSituacao = "N" Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Permitido excluir apenas lançamentos do tipo 'Movimento'")
        End If

        ' The request must change the state: asking "S" for a row already "S" reports that only
        ' 'Não Conciliado' rows are allowed.
        If parSituacao.Equals(parConciliacaoBancaria.idMovConciliado) Then
            Dim situacao As String = If(parSituacao.Equals("S"), "Não Conciliado", "Conciliado")
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Permitido apenas lançamentos com situação de '{situacao}'.")
        End If

        ' Building the validator also writes DataExpiracao, and DataConciliacao when a date is
        ' given, into the caller's view model.
        Dim ConciliacaoBancariaValidador As ConciliacaoBancariaValidador = Me.ObterConciliacaoBancariaValidador(parConciliacaoBancaria, parDataConciliacao)
        If parSituacao.ToUpper.Equals("S") AndAlso Not ConciliacaoBancariaValidador.ValidarDataConciliacao Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(ConciliacaoBancariaValidador.Erros)
        End If

        'Conta Validação de Movto TCE. Passa na data de Mvto de conciliacao
        If Not ValidarMovimentoTCERJ(parConciliacaoBancaria, 2014, parDataBaseMovto, parDataBasePPA) Then Return False

        'Movimentos Bloqueados ou Desbloqueados devido a fechamento dentro do periodo de computação do TCE
        If parConciliacaoBancaria.StatusBloqueio = FugObterDescricaoEnumerador(SituacaoConciliacaoBancaria.MovimentoBloqueado) _
            OrElse parConciliacaoBancaria.StatusBloqueio = FugObterDescricaoEnumerador(SituacaoConciliacaoBancaria.MovimentoDesbloqueado) Then
            ' Both blocked and unblocked statuses are rejected; the message depends on whether the
            ' request reconciles or removes.
            If parSituacao.ToUpper.Equals("S") Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Permitido conciliar apenas lançamentos que não estejam com período de conciliação bloqueado!")
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido realizar remoção da conciliação de lançamentos que estejam compreendidos em um período de conciliação bloqueada. Para realizar a remoção se faz necessário desbloquear a data desejada.")
            End If
        End If

        'Possui Conciliação Movimento com Id Conciliação
        If parConciliacaoBancaria.IdMovimentacao > 0 AndAlso parSituacao = "S" Then
            ' Only reconciling is refused for rows linked to an extrato movement; "N" passes, so
            ' the link can still be undone.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido conciliar um lançamento do movimento que esteja conciliado a um lançamento do extrato bancário. Para realizar alterações deve ser feito a exclusão da conciliação no 'Remove Conciliação' dentro do período conciliado.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Callers pass: add (remove off, dates on, data on, "N"); update (off, on, on, situation);
    ''' remove (on, off, off, situation). The validator gets Nothing as its date, which is
    ''' Date.MinValue, so the view model keeps its own DataConciliacao.
    ''' </summary>
    Public Function ValidarConciliacaoManual(parConciliacaoBancaria As ConciliacaoBancariaViewModel,
                                             parRemover As Boolean,
                                             parValidarDatasMovtoConciliacao As Boolean,
                                             parAlterarDados As Boolean,
                                             parIdProdutoFinanceiro As Integer,
                                             parSituacao As String,
                                             parDataBaseMovto As DAODatabase,
                                             parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoBancariaServico.ValidarConciliacaoManual

        'validar conciliações manuais
        Dim ConciliacaoBancariaValidador As ConciliacaoBancariaValidador = Me.ObterConciliacaoBancariaValidador(parConciliacaoBancaria, Nothing)
        ' Runs for adding as well, even though the message mentions only removing and updating.
        If Not EhTipoMovimentoConciliacaoManual(parConciliacaoBancaria.CodigoTipoMovimento) Then TratamentoExcecoes.sugRepassaMensagemExcecao($"Permitido excluir/atualizar apenas lançamentos do tipo 'Manual'. Verifique o lançamento {parConciliacaoBancaria.NumeroLancamento} selecionado.")

        'Validar data de bloqueio de conciliações
        If Not bloqueioConciliacaoBancariaServico.ValidarDataBloqueio(parConciliacaoBancaria.DataConciliacao, parIdProdutoFinanceiro, Date.Now, parDataBaseMovto) Then
            ' The lock is checked against the reconciliation date and the financial product, with
            ' Date.Now as the reference moment.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido excluir/atualizar a conciliação de lançamentos que estejam compreendidos em um período de conciliação bloqueada. Para realizar alteração se faz necessário desbloquear a data desejada.")
        End If

        ' OrElse stops at the first failing validator check, so Erros covers only the checks that
        ' ran.
        If parValidarDatasMovtoConciliacao Then
            If Not ConciliacaoBancariaValidador.ValidarDataConciliacao OrElse
                    Not ConciliacaoBancariaValidador.ValidarDataMovimento OrElse
                    Not ConciliacaoBancariaValidador.ValidarComplementoHistorico OrElse
                    Not ConciliacaoBancariaValidador.ValidarValor Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(ConciliacaoBancariaValidador.Erros)
            End If
        End If

        ' Document number and type are checked only when data is altered and the UF shows document
        ' fields.
        If parAlterarDados AndAlso VerificarCampoDocumentoEhVisivel() Then
            If Not ConciliacaoBancariaValidador.ValidarNumeroDocumento OrElse Not ConciliacaoBancariaValidador.ValidarTipoDocumento Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(ConciliacaoBancariaValidador.Erros)
            End If
        End If

        'Validações do Tipo Conciliação Manual 'Somente quando altera ou consulta
        If parConciliacaoBancaria.NumeroLancamento = 0 Then Return True
        'Validar
        If ParametrosSistema.UFPrefeitura.Equals("RJ") AndAlso ParametrosSistema.Exercicio >= 2016 Then

            'Alterar vinculos de bancos diversos
            If parAlterarDados AndAlso parSituacao.Equals(parConciliacaoBancaria.idMovConciliado) Then
                ' Same state-change rule as ValidarAlteracaoConciliacaoMovimento, applied only
                ' when data is altered.
                Dim situacao As String = If(parSituacao.Equals("S"), "Não Conciliado", "Conciliado")
                TratamentoExcecoes.sugRepassaMensagemExcecao($"Permitido apenas lançamentos com situação de '{situacao}'.")
            End If

            ' Looked up in the current exercise; without a record, the copy and TCE-sent checks
            ' are skipped.
            Dim controleConciliacaoBancaria = controleConciliacaoBancariaServico.Obter(parConciliacaoBancaria.CodigoUnidadeGestora, parConciliacaoBancaria.NumeroLancamento, ParametrosSistema.Exercicio, parDataBasePPA)
            If controleConciliacaoBancaria IsNot Nothing Then
                'Verificar se possui vinculo para o próximo mês no mesmo exercio, caso sim validar se foi enviado ao tce
                If controleConciliacaoBancariaServico.ObterSeExisteCopiaPosterior(parConciliacaoBancaria.CodigoUnidadeGestora, parConciliacaoBancaria.NumeroLancamento, parDataBasePPA) Then
                    'Na regularização o lançamento deve estar nos meses posteriores
                    If (parRemover AndAlso controleConciliacaoBancaria.NumeroSequenciaOrigem = 0) OrElse parAlterarDados Then
                        ' The later-copy check runs when altering, or when removing an entry whose
                        ' control record has origin 0.
                        If Not ValidarSePossuiCopiaPosterior(parConciliacaoBancaria, parDataBasePPA) Then Return False
                    End If
                End If
                'Se possuir controle efetuar a validação
                If parRemover AndAlso Not ValidarMovimentoEnviadoTCERJ(parConciliacaoBancaria, controleConciliacaoBancaria) Then Return False
            End If

            'Procura por vínculos com outros movimentos nos meses posteriores
            If parAlterarDados OrElse parRemover Then
                ' For "RJ" from 2016, ValidarMovimentoTCERJ below calls
                ' ValidarVinculoEntreMovimentos again, so on that path the link check runs twice.
                If Not ValidarVinculoEntreMovimentos(parConciliacaoBancaria, parDataBaseMovto, parDataBasePPA) Then Return False
            End If
        End If

        'Para as conciliações manuais deverá considerar a data de conciliação como a data de movimentação ao verificar
        If parAlterarDados OrElse parRemover Then
            ' Threshold 2016 here, while ValidarAlteracaoConciliacaoMovimento passes 2014: an RJ
            ' exercise of 2015 runs this check for automatic movements but not for manual ones.
            If Not ValidarMovimentoTCERJ(parConciliacaoBancaria, 2016, parDataBaseMovto, parDataBasePPA) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Active only for "RJ" when Exercicio is at least parExercicio. It builds its own
    ''' ControleConciliacaoBancariaServico with False instead of using the Shared one, so the
    ''' constructor's dataProviderMock flag has no effect here.
    ''' </summary>
    Private Function ValidarMovimentoTCERJ(parConciliacaoBancaria As ConciliacaoBancariaViewModel,
                                            parExercicio As Integer,
                                            parDataBaseMovto As DAODatabase,
                                            parDataBasePPA As DAODatabase) As Boolean
        Dim ConciliacaoBancaria As New ControleConciliacaoBancariaServico(False)
        Dim mensagem As New AutoStringBuilder("")
        'Validação de Movto TCE
        If ParametrosSistema.UFPrefeitura.Equals("RJ") AndAlso
            ParametrosSistema.Exercicio >= parExercicio Then
            'Validação de Regularização
            Dim regularizacao As ControleConciliacaoBancariaViewModel = ConciliacaoBancaria.ObterRegularizacaoTCERJ(parConciliacaoBancaria.CodigoUnidadeGestora, parConciliacaoBancaria.NumeroLancamento, parConciliacaoBancaria.DataConciliacao, parDataBasePPA)
            ' Any regularization record for the UG, lancamento and reconciliation date produces
            ' the message; RegularizacaoEnviada "S" selects the REGULARIZA.TXT text, anything else
            ' the CONCILIA.TXT text.
            If regularizacao IsNot Nothing Then
                'Movimento Já enviado a regularizacao
                If regularizacao.RegularizacaoEnviada.Equals("S") Then
                    mensagem &= "Este movimento foi gerado no arquivo REGULARIZA.TXT no mês da data de conciliação informada."
                Else
                    mensagem &= "Este movimento foi gerado no arquivo CONCILIA.TXT no mês da data de conciliação informada."
                End If
                mensagem &= $"{vbCrLf}{vbCrLf}"
                mensagem &= "Não poderá ser alterado!"
                mensagem &= $"{vbCrLf}{vbCrLf}"
                mensagem &= "Necessitando alterar este movimento, utilize a funcionalidade 'GARMETIX IA\Módulos\Módulo TCE-RJ\Manutenção\Conciliação Bancária'."
                TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
            End If

            ' Runs after the regularization check whenever the RJ condition holds.
            If Not ValidarVinculoEntreMovimentos(parConciliacaoBancaria, parDataBaseMovto, parDataBasePPA) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Two cases raise the message. First: reconciled, regularization sent, regularization change
    ''' not allowed, and origin 0 or more. Second: not reconciled, a TCE sequence already sent,
    ''' concilia change not allowed, and origin 0. The method returns True on every path.
    ''' </summary>
    Private Function ValidarMovimentoEnviadoTCERJ(parConciliacao As ConciliacaoBancariaViewModel, parControleConciliacao As ControleConciliacaoBancariaViewModel) As Boolean
        'Caso a conciliação foi retornada no exercício sem o aceite do TCE, permito a exclusão.
        If (parConciliacao.idMovConciliado.Equals("S") AndAlso parControleConciliacao.RegularizacaoEnviada.Equals("S") AndAlso parControleConciliacao.PermiteAlteracaoRegulariza.Equals("N") AndAlso parControleConciliacao.NumeroSequenciaOrigem >= 0) OrElse
            (Not parConciliacao.idMovConciliado.Equals("S") AndAlso parControleConciliacao.NumeroSequenciaEnviadaTCE > 0 AndAlso parControleConciliacao.PermiteAlteracaoConcilia.Equals("N") AndAlso parControleConciliacao.NumeroSequenciaOrigem = 0) Then
            Dim mensagem As New AutoStringBuilder("Este movimento já foi enviado ao TCE e não pode ser excluído.")
            mensagem &= $"{vbCrLf}{vbCrLf}"
            mensagem &= " Necessitando excluir este movimento, utilize a funcionalidade"
            mensagem &= " GARMETIX IA\Módulos\Módulo TCE-RJ\Manutenção\Conciliação Bancária."
            TratamentoExcecoes.sugRepassaMensagemExcecao($"{mensagem}")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Asks ObterMesConciliado with False first; if that gives 0, it asks with True and labels the
    ''' month with the next exercise. With Exercicio 2017, 0 then 3 gives the month text from
    ''' FugMesExtenso(3) followed by "/2018".
    ''' </summary>
    Private Function ValidarSePossuiCopiaPosterior(parConciliacao As ConciliacaoBancariaViewModel, parDataBasePPA As DAODatabase) As Boolean
        Dim mensagem As New AutoStringBuilder("")
        Dim mesConciliadoPosterior = controleConciliacaoBancariaServico.ObterMesConciliado(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroLancamento, False, parDataBasePPA)
        If mesConciliadoPosterior = 0 Then
            mesConciliadoPosterior = controleConciliacaoBancariaServico.ObterMesConciliado(parConciliacao.CodigoUnidadeGestora, parConciliacao.NumeroLancamento, True, parDataBasePPA)
            If mesConciliadoPosterior > 0 Then mensagem = $"({FuncoesCalendario.FugMesExtenso(mesConciliadoPosterior)}/{ParametrosSistema.Exercicio + 1})"
        Else
            mensagem = $"({FuncoesCalendario.FugMesExtenso(mesConciliadoPosterior)})"
        End If

        If Not String.IsNullOrWhiteSpace(mensagem) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Este movimento possui cópia para meses posteriores {mensagem} e não pode ser alterado ou removido.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Makes two passes and builds the message across both. The first pass reports later
    ''' lancamentos of the same link in the current exercise, sending the message as it grows. The
    ''' second pass lists regularized links, and the final check sends whatever accumulated.
    ''' </summary>
    Private Function ValidarVinculoEntreMovimentos(parConciliacaoBancaria As ConciliacaoBancariaViewModel,
                                                   parDataBaseMovto As DAODatabase,
                                                   parDataBasePPA As DAODatabase) As Boolean
        Dim conciliacaoBancaria As ConciliacaoBancariaViewModel
        Dim controleConciliacaoBancaria As New ControleConciliacaoBancariaServico(False)
        Dim mensagem As New AutoStringBuilder("")

        'Procura por movimentos que estejam no orçamento no mesmo exercício
        Dim controleConciliacaoBancariaList = controleConciliacaoBancaria.ObterMesmoVinculo(parConciliacaoBancaria.CodigoUnidadeGestora, parConciliacaoBancaria.NumeroLancamento, parDataBasePPA)
        If controleConciliacaoBancariaList.Count > 0 Then
            ' Skips the loop when no linked sequence is above the selected one; the loop then also
            ' requires the current exercise.
            If controleConciliacaoBancariaList.Where(Function(x) x.NumeroSequencia > parConciliacaoBancaria.NumeroLancamento).Count > 0 Then
                For Each itemControleConciliaoBancaria In controleConciliacaoBancariaList
                    If itemControleConciliaoBancaria.Exercicio = ParametrosSistema.Exercicio AndAlso itemControleConciliaoBancaria.NumeroSequencia > parConciliacaoBancaria.NumeroLancamento Then
                        conciliacaoBancaria = Me.ObterConciliacaoPeloMovimento(itemControleConciliaoBancaria.CodigoUnidadeGestora, itemControleConciliaoBancaria.NumeroSequencia, Year(parConciliacaoBancaria.DataConciliacao), parDataBaseMovto)
                        If conciliacaoBancaria IsNot Nothing Then
                            mensagem &= $"O movimento selecionado ({parConciliacaoBancaria.NumeroLancamento})"
                            mensagem &= $" está vinculado ao movimento da conciliação ({itemControleConciliaoBancaria.NumeroSequencia})"
                            ' The "00" format pads day and month, so day 5, month 3 and exercise
                            ' 2017 print as "05/03/2017".
                            mensagem &= $" com a data de conciliação ({conciliacaoBancaria.DiaConciliacao:00}/{conciliacaoBancaria.MesConciliacao:00}/{itemControleConciliaoBancaria.Exercicio})."
                            mensagem &= " Não poderá ser alterado/removido."
                            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
                        End If
                    End If
                Next
            End If
        End If

        'Procura por movimentos que estejam na regularização
        controleConciliacaoBancariaList = controleConciliacaoBancaria.ObterMesmoVinculoRegularizado(parConciliacaoBancaria.CodigoUnidadeGestora, parConciliacaoBancaria.NumeroLancamento, parDataBasePPA)
        If controleConciliacaoBancariaList.Count > 0 Then
            For Each itemControleConciliaoBancaria In controleConciliacaoBancariaList
                ' Looks up the reconciliation of the selected lancamento itself, so every line in
                ' this pass shows that entry's day and month next to each item's exercise and
                ' sequence.
                conciliacaoBancaria = Me.ObterConciliacaoPeloMovimento(parConciliacaoBancaria.CodigoUnidadeGestora, parConciliacaoBancaria.NumeroLancamento, Year(parConciliacaoBancaria.DataConciliacao), parDataBaseMovto)
                If conciliacaoBancaria IsNot Nothing Then
                    ' The heading is added only when the message is still empty, so text left by
                    ' the first pass leaves these lines without it.
                    If String.IsNullOrWhiteSpace(mensagem) Then
                        mensagem = "Existem registros conciliados e que foram gerados no arquivo REGULARIZA.TXT em períodos posteriores vinculados a este movimento. Não poderá ser alterado."
                        mensagem &= $"{vbCrLf}{vbCrLf}Abaixo os registros:"
                    End If
                    mensagem &= $"{vbCrLf}Período: "
                    If conciliacaoBancaria.MesConciliacao > 0 Then
                        mensagem &= $"{conciliacaoBancaria.DiaConciliacao.ToString(0)}/{conciliacaoBancaria.MesConciliacao.ToString(0)}/{itemControleConciliaoBancaria.Exercicio}"
                    Else
                        mensagem &= $"{itemControleConciliaoBancaria.Exercicio}"
                    End If
                    mensagem &= $" Lançamento: {itemControleConciliaoBancaria.NumeroSequencia}"
                End If
            Next
        End If
        ' Sends the accumulated text when either pass found something.
        If Not String.IsNullOrWhiteSpace(mensagem) Then TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
        Return True
    End Function

    ''' <summary>
    ''' Sets DataExpiracao from SULibrary.modSULIB.glbDtExpiracao when it is filled (CDate throws on
    ''' text that is not a date), otherwise from FugObterUltimoDiaMes(12, Exercicio).
    ''' DataConciliacao is replaced only by a date later than Date.MinValue.
    ''' </summary>
    Private Function ObterConciliacaoBancariaValidador(parConciliacao As ConciliacaoBancariaViewModel, parDataConciliacao As Date) As ConciliacaoBancariaValidador
        If Not String.IsNullOrWhiteSpace(SULibrary.modSULIB.glbDtExpiracao) Then
            parConciliacao.DataExpiracao = CDate(SULibrary.modSULIB.glbDtExpiracao)
        Else
            parConciliacao.DataExpiracao = FuncoesCalendario.FugObterUltimoDiaMes(12, ParametrosSistema.Exercicio)
        End If
        If parDataConciliacao > Date.MinValue Then parConciliacao.DataConciliacao = parDataConciliacao
        Return New ConciliacaoBancariaValidador(parConciliacao)
    End Function
#End Region

#Region "Métodos Auxiliares"

    ''' <summary>
    ''' UG and account lists are passed through as strings; the constant 500 is the only difference
    ''' from ObterValorSaldoAplicado, which passes 505.
    ''' </summary>
    Public Function ObterValorSaldoBancario(parCdUGs As String, parCdContasContabeis As String, parDtFimMvto As Date, parDataBaseMovto As DAODatabase) As Decimal Implements IConciliacaoBancariaServico.ObterValorSaldoBancario
        Return conciliacaoBancariaDao.ObterValorSaldoBancario(parCdUGs, parCdContasContabeis, parDtFimMvto, 500, parDataBaseMovto)
    End Function

    Public Function ObterValorSaldoAplicado(parCdUGs As String, parCdContasContabeis As String, parDtFimMvto As Date, parDataBaseMovto As DAODatabase) As Decimal Implements IConciliacaoBancariaServico.ObterValorSaldoAplicado
        Return conciliacaoBancariaDao.ObterValorSaldoBancario(parCdUGs, parCdContasContabeis, parDtFimMvto, 505, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' From February on, the DAO's ObterValorSaldoContaContabil amount is added to the period
    ''' amount. In January only ObterValorSaldoContabil is returned; in March both are summed.
    ''' </summary>
    Public Function ObterValorSaldoContabil(parCdUGs As String, parCdContasContabeis As String, parDtConciliacao As Date, parDataBaseMovto As DAODatabase) As Decimal Implements IConciliacaoBancariaServico.ObterValorSaldoContabil

        Dim valor As Decimal = 0

        'Somente Busca Saldo Anterior se o SaldoContábil não for quando Mês = 1
        If parDtConciliacao.Month > 1 Then
            valor = conciliacaoBancariaDao.ObterValorSaldoContaContabil(parCdUGs, parCdContasContabeis, parDtConciliacao, parDataBaseMovto)
        End If

        valor += conciliacaoBancariaDao.ObterValorSaldoContabil(parCdUGs, parCdContasContabeis, parDtConciliacao, parDataBaseMovto)
        Return valor

    End Function

    ''' <summary>
    ''' A soma dos valores dos movimentos selecionados na tela para conciliar. A Nothing list gives 0.
    ''' </summary>
    Public Function ObterValorAConciliar(parListaMovimentos As ICollection(Of ConciliacaoBancariaViewModel)) As Decimal Implements IConciliacaoBancariaServico.ObterValorAConciliar
        If parListaMovimentos Is Nothing Then Return 0
        ' An empty selection sums to 0 as well.
        Return parListaMovimentos.Where(Function(item) item.Selecionado).Sum(Function(item) item.Valor)
    End Function

    ''' <summary>
    ''' Counts only manual types already reconciled ("S"). The two reapresentação codes are summed
    ''' into one group and the other manual codes into devolução, both after Abs6. The result is
    ''' reapresentação minus devolução: 300 and 500 give -200.
    ''' </summary>
    Public Function ObterValorConciliacaoManual(parListaMovimentos As ICollection(Of ConciliacaoBancariaViewModel)) As Decimal Implements IConciliacaoBancariaServico.ObterValorConciliacaoManual
        Dim valorDevolucao As Decimal = 0
        Dim valorReapresentacao As Decimal = 0
        Dim codigoMovimento As enumHistoricoPadrao
        If parListaMovimentos Is Nothing Then Return 0

        'Somar valor de itens conciliados e verificar se pode ser manual
        For Each item In parListaMovimentos
            'Verificar se é um movimento manual
            codigoMovimento = item.CodigoTipoMovimento
            If EhTipoMovimentoConciliacaoManual(codigoMovimento) AndAlso item.idMovConciliado.Equals("S") Then
                If codigoMovimento = enumHistoricoPadrao.ReapresentacaoCancPagto OrElse codigoMovimento = enumHistoricoPadrao.ReapresentacaoCancPerdaPagto Then
                    valorReapresentacao += VB6Methods.Abs6(item.Valor)
                Else
                    valorDevolucao += VB6Methods.Abs6(item.Valor)
                End If
            End If
        Next

        'Devolução e Reapresentações são acumulados em seu respectivo grupo
        'Devolução é Credito e Reapresentação Débito
        'Se Devolução > Reapresentação Positivo
        'Se Devolução < Reapresentação Negativo
        Return valorReapresentacao - valorDevolucao
    End Function

    ''' <summary>
    ''' Exactly these four historical codes count as manual; Atualizar, ValidarConciliacaoManual and
    ''' ObterValorConciliacaoManual all decide through this method.
    ''' </summary>
    Public Function EhTipoMovimentoConciliacaoManual(parCodigoMovimento As enumHistoricoPadrao) As Boolean Implements IConciliacaoBancariaServico.EhTipoMovimentoConciliacaoManual
        Return (parCodigoMovimento = enumHistoricoPadrao.DevParcialAquisAcoesCobrancas OrElse
                parCodigoMovimento = enumHistoricoPadrao.RenovacaoRemuneracao OrElse
                parCodigoMovimento = enumHistoricoPadrao.ReapresentacaoCancPagto OrElse
                parCodigoMovimento = enumHistoricoPadrao.ReapresentacaoCancPerdaPagto)
    End Function

    ''' <summary>
    ''' For "RJ" from 2016, an unreconciled Movimento row with day and month set gets a forecast
    ''' prefix, e.g. day 5, month 3, exercise 2017 and complement "Pagto" give "Prev. Conciliação
    ''' 05/03/2017 - Pagto". Every other row returns the complement unchanged.
    ''' </summary>
    Public Function ObterComplementoHistorico(parConciliacaoViewModel As ConciliacaoBancariaViewModel) As String Implements IConciliacaoBancariaServico.ObterComplementoHistorico
        'TCERJ - Conciliação Bancária - Mostrar Complemento com a Data de Conciliação
        If ParametrosSistema.Exercicio >= 2016 AndAlso ParametrosSistema.UFPrefeitura = "RJ" AndAlso parConciliacaoViewModel.Situacao.Equals(EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.NaoConciliado)) AndAlso parConciliacaoViewModel.TipoMovimento.Equals(EnumHelper.GetEnumDescription(TipoConciliacaoBancaria.Movimento)) AndAlso parConciliacaoViewModel.DiaConciliacao > 0 AndAlso parConciliacaoViewModel.MesConciliacao > 0 Then
            Return $"Prev. Conciliação {parConciliacaoViewModel.DiaConciliacao:D2}/{parConciliacaoViewModel.MesConciliacao:D2}/{ParametrosSistema.Exercicio:D4} - {parConciliacaoViewModel.ComplementoHistorico}"
        End If
        Return parConciliacaoViewModel.ComplementoHistorico
    End Function

#End Region

End Class
