' Links bank-statement movements to system ledger entries for reconciliation, and undoes those
' links. Adicionar checks the lock date, checks that the linked amounts match, marks each ledger
' entry as reconciled, sets each movement's situation and then saves the links through the DAO.
' Remover works in the other direction: it checks the lock date for each linked entry, can revert
' the entry's reconciliation, deletes each link, recalculates the movement's situation and writes
' a log record. The DAO, the factory and the provider name sit in Shared fields, so every instance
' uses the same data access. The constructor must run before any mapping call because it sets up
' the AutoMapper profiles.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports AutoMapper


Public Class ConciliacaoExtratoBancarioServico
    Implements IConciliacaoExtratoBancarioServico

#Region "Atributos"
    ''' <summary>
    ''' Log service created by the constructor with the same mock flag. Because the field is Shared,
    ''' each new instance replaces it for every instance.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    Private disposedValue As Boolean

    ''' <summary>
    ''' Default provider name passed to DaoFactories. The constructor overwrites it with a value
    ''' read from configuration when the mock flag is set.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' DAO built from the Shared factory when the type is first used. All query and persistence
    ''' methods below go through this single instance.
    ''' </summary>
    Private Shared conciliacaoExtratoBancarioDao As IConciliacaoExtratoBancarioDao = factory.ConciliacaoExtratoBancarioDao

#End Region

    ''' <summary>
    ''' Disposes the DAO in the Shared field, which is the same object every instance of this class
    ''' uses. The disposing flag is not inspected.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        conciliacaoExtratoBancarioDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' When dataProviderMock is True, reads the DataProviderMock app setting from the executing
    ''' assembly's config file and rebuilds the factory and DAO from it. This changes the Shared
    ''' fields for every instance. The AutoMapper setup runs on every construction, because each
    ''' Mapper.Map call in this class relies on it.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Obtem o provider do arquivo de configuração externo
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            conciliacaoExtratoBancarioDao = factory.ConciliacaoExtratoBancarioDao
        End If

        ' Realiza a configurações para uso do AutoMapper
        AutoMapperConfig.InicializarAutoMapperConciliacaoExtratoBancario()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

#Region "Métodos Privados"


    ''' <summary>
    ''' Builds the log record used by Remover. It combines the entry system code, the creating UG,
    ''' the logged user's code, the reconciliation form and its enum description, the current
    ''' calendar date and the task text passed in.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                               ParametrosSistema.UGCriacao,
                               UsuarioLogadoSistema.Usuario.cdUsuario,
                               enuFormulario.ConciliacaoBancaria,
                               FuncoesCalendario.fugObterDataCorrente,
                               FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ConciliacaoBancaria),
                                                         parTarefa)
    End Function

    ''' <summary>
    ''' Recomputes a movement's situation after one of its links has been removed. If any link still
    ''' points to the movement, the situation becomes ParcialmenteConciliado; if none remain, it
    ''' becomes NaoConciliado. For example, if a movement had two links and one is deleted, the
    ''' remaining link makes it ParcialmenteConciliado. Returns the result of the situation update.
    ''' </summary>
    Private Function AtualizarSituacaoMovimentacao(parIdMovimentacao As Integer, parDataBaseMvto As DAODatabase) As Boolean
        Dim movimentacaoExtratoBancarioServico As New MovimentacaoExtratoBancarioServico(False)
        Dim existeConciliacao As Boolean
        Dim movimentacaoExtratoBancarioVM As MovimentacaoExtratoBancarioViewModel

        existeConciliacao = ObterMovimentacaoExtrato(parIdMovimentacao, parDataBaseMvto).FirstOrDefault IsNot Nothing

        movimentacaoExtratoBancarioVM = movimentacaoExtratoBancarioServico.Obter(parIdMovimentacao, parDataBaseMvto)
        movimentacaoExtratoBancarioVM.Situacao = If(existeConciliacao, enuSituacaoMovimentacao.ParcialmenteConciliado, enuSituacaoMovimentacao.NaoConciliado)

        Return movimentacaoExtratoBancarioServico.AtualizarSituacao(movimentacaoExtratoBancarioVM, parDataBaseMvto)
    End Function
#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Validates and saves a batch of links. The lock date is taken from the statement of the first
    ''' item's movement (its DataFinal), so the batch is expected to be non-empty and to belong to
    ''' one statement. That same date later becomes the reconciliation date written to each ledger
    ''' entry. All amount checks run before any write, and the links themselves are saved last.
    ''' </summary>
    Public Function Adicionar(parLstConciliacaoExtratoBancarioViewModel As List(Of ConciliacaoExtratoBancarioViewModel), parIdProdutoFinanceiro As Integer, parDataBaseMvto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoExtratoBancarioServico.Adicionar
        Dim conciliacaoExtratoBancarioEntidade As ConciliacaoExtratoBancario
        Dim movimentacaoExtratoBancarioVM As MovimentacaoExtratoBancarioViewModel
        Dim conciliacaoBancariaVM As New ConciliacaoBancariaViewModel
        Dim movimentacaoExtratoBancarioServico As New MovimentacaoExtratoBancarioServico(False)
        Dim conciliacaoBancariaBloqueioServico As New ConciliacaoBancariaBloqueioServico(False)
        Dim extratoBancarioServico As New ExtratoBancarioServico(False)
        Dim conciliacaoBancariaServico As New ConciliacaoBancariaServico(False)
        Dim lstMovimentacaoExtratoBancarioVM As New List(Of MovimentacaoExtratoBancarioViewModel)
        Dim lstConciliacaoBancariaVM As New List(Of ConciliacaoBancariaViewModel)
        Dim vlTotLancamentoExtratoBancario As Double
        Dim vlTotLancamentoSistema As Double
        Dim dtDataBloqueio As Date
        Dim lstConciliacaoBancariaMultiVinculo As New List(Of ConciliacaoBancariaViewModel)

        ' Only the first item is used to find the statement whose DataFinal drives the lock check
        ' and the reconciliation date.
        movimentacaoExtratoBancarioVM = movimentacaoExtratoBancarioServico.Obter(parLstConciliacaoExtratoBancarioViewModel.FirstOrDefault.IdMovimentacaoExtrato, parDataBaseMvto)
        dtDataBloqueio = extratoBancarioServico.Obter(movimentacaoExtratoBancarioVM.IdExtratoBancario, parDataBaseMvto).DataFinal

        ' The lock is validated against the statement's end date for this financial product, using
        ' the current time as the reference.
        If Not (conciliacaoBancariaBloqueioServico.ValidarDataBloqueio(dtDataBloqueio, parIdProdutoFinanceiro, Date.Now, parDataBaseMvto)) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Data Bloqueio: {0:dd/MM/yyyy} .Não é permitido vincular movimentações que estejam compreendidos em um período de conciliação bloqueada. Para realizar a conciliação se faz necessário desbloquear a data desejada.", dtDataBloqueio))
        End If

        ' First pass: validates each mapped entity and collects distinct movements, keyed by Id
        ' together with their MultiVinculo flag. For items flagged MultiVinculo it also collects
        ' distinct ledger entries, keyed by NumeroLancamento plus UG. A movement keeps the flag of
        ' the first item that names it.
        For Each itemVM In parLstConciliacaoExtratoBancarioViewModel
            conciliacaoExtratoBancarioEntidade = Mapper.Map(Of ConciliacaoExtratoBancarioViewModel, ConciliacaoExtratoBancario)(itemVM)

            If Not (conciliacaoExtratoBancarioEntidade.EhValido) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(conciliacaoExtratoBancarioEntidade.Erros)
            End If

            If lstMovimentacaoExtratoBancarioVM.Where(Function(x) x.Id = itemVM.IdMovimentacaoExtrato).Count = 0 Then
                lstMovimentacaoExtratoBancarioVM.Add(New MovimentacaoExtratoBancarioViewModel() With {.Id = itemVM.IdMovimentacaoExtrato, .MultiVinculo = itemVM.MultiVinculo})
            End If

            If itemVM.MultiVinculo AndAlso lstConciliacaoBancariaVM.Where(Function(x) x.NumeroLancamento = itemVM.NumeroLancamento AndAlso x.CodigoUnidadeGestora = itemVM.CodigoUnidadeGestora).Count = 0 Then
                lstConciliacaoBancariaVM.Add(New ConciliacaoBancariaViewModel() With {.NumeroLancamento = itemVM.NumeroLancamento, .CodigoUnidadeGestora = itemVM.CodigoUnidadeGestora})
            End If
        Next

        ' One-to-many check for movements that are not MultiVinculo. The sum of the ledger entries
        ' linked to a movement must equal the movement's value after rounding to two decimals.
        ' Example: a movement of 150.00 linked to entries of 100.00 and 50.004 gives 150.004,
        ' which rounds to 150.00 and passes.
        For Each itemVM In (From x In lstMovimentacaoExtratoBancarioVM Where Not x.MultiVinculo)
            movimentacaoExtratoBancarioVM = movimentacaoExtratoBancarioServico.Obter(itemVM.Id, parDataBaseMvto)
            vlTotLancamentoExtratoBancario = Convert.ToDouble(movimentacaoExtratoBancarioVM.ValorMovimentacao)
            vlTotLancamentoSistema = 0

            For Each vinculoVM In parLstConciliacaoExtratoBancarioViewModel.Where(Function(x) x.IdMovimentacaoExtrato = itemVM.Id)
                ' Each link is checked against links already stored. When a duplicate is found,
                ' the whole batch stops with False before anything is written.
                If VerificarDuplicidade(vinculoVM, parDataBaseMvto) Then
                    Return False
                End If

                conciliacaoBancariaVM = conciliacaoBancariaServico.ObterMovimentoPorId(vinculoVM.NumeroLancamento, vinculoVM.CodigoUnidadeGestora, parDataBaseMvto)
                vlTotLancamentoSistema += Convert.ToDouble(conciliacaoBancariaVM.Valor)
            Next

            If VB6Methods.Round6(vlTotLancamentoExtratoBancario, 2) <> VB6Methods.Round6(vlTotLancamentoSistema, 2) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Valor total de lançamento do sistema, diverge do valor total do extrato do Banco. Valor do extrato do banco: {0}, Valor do lançamento do sistema: {1}.", vlTotLancamentoExtratoBancario, vlTotLancamentoSistema))
            End If
        Next

        ' Many-to-one check for MultiVinculo entries, the reverse of the loop above. The sum of
        ' the statement movements linked to one ledger entry must equal that entry's value after
        ' rounding to two decimals. For example, an entry of 300.00 linked to movements of 120.00
        ' and 180.00 passes.
        If lstConciliacaoBancariaVM.Count > 0 Then
            For Each itemVM In lstConciliacaoBancariaVM
                conciliacaoBancariaVM = conciliacaoBancariaServico.ObterMovimentoPorId(itemVM.NumeroLancamento, itemVM.CodigoUnidadeGestora, parDataBaseMvto)
                vlTotLancamentoSistema = Convert.ToDouble(conciliacaoBancariaVM.Valor)
                vlTotLancamentoExtratoBancario = 0

                For Each vinculoVM In parLstConciliacaoExtratoBancarioViewModel.Where(Function(x) x.NumeroLancamento = itemVM.NumeroLancamento AndAlso x.CodigoUnidadeGestora = itemVM.CodigoUnidadeGestora)
                    If VerificarDuplicidade(vinculoVM, parDataBaseMvto) Then
                        Return False
                    End If

                    movimentacaoExtratoBancarioVM = movimentacaoExtratoBancarioServico.Obter(vinculoVM.IdMovimentacaoExtrato, parDataBaseMvto)
                    vlTotLancamentoExtratoBancario += Convert.ToDouble(movimentacaoExtratoBancarioVM.ValorMovimentacao)
                Next

                If VB6Methods.Round6(vlTotLancamentoExtratoBancario, 2) <> VB6Methods.Round6(vlTotLancamentoSistema, 2) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Valor total de lançamento do extrato, diverge do valor total do lançamento do sistema. Valor do extrato do banco: {0}, Valor do lançamento do sistema: {1}.", vlTotLancamentoExtratoBancario, vlTotLancamentoSistema))
                End If
            Next
        End If

        ' Second pass: updates each distinct ledger entry once, even when several links point to
        ' it. The list of already-handled entries, keyed by NumeroLancamento plus UG, prevents the
        ' same entry from being updated twice.
        For Each conciliacaoExtratoBancarioVM In parLstConciliacaoExtratoBancarioViewModel
            If lstConciliacaoBancariaMultiVinculo.Where(Function(x) x.NumeroLancamento = conciliacaoExtratoBancarioVM.NumeroLancamento AndAlso x.CodigoUnidadeGestora = conciliacaoExtratoBancarioVM.CodigoUnidadeGestora).Count = 0 Then

                conciliacaoBancariaVM = conciliacaoBancariaServico.ObterMovimentoPorId(conciliacaoExtratoBancarioVM.NumeroLancamento, conciliacaoExtratoBancarioVM.CodigoUnidadeGestora, parDataBaseMvto)

                If conciliacaoBancariaVM Is Nothing Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível encontrar o movimento do sistema para conciliar.")
                End If

                ' The stored value is made positive with Abs6 before the entry is updated.
                conciliacaoBancariaVM.Valor = VB6Methods.Abs6(conciliacaoBancariaVM.Valor)
                ' Entries whose TipoMovimento equals the ManuaisSiafi description go through
                ' AtualizarConciliacaoMovimento with "S" and the lock date. All other entries go
                ' through AtualizarConciliacaoManual with "N".
                If conciliacaoBancariaVM.TipoMovimento.Equals(FuncoesGerais.FugObterDescricaoEnumerador(TipoConciliacaoBancaria.ManuaisSiafi)) Then
                    conciliacaoBancariaServico.AtualizarConciliacaoMovimento(conciliacaoBancariaVM, "S", dtDataBloqueio, False, parDataBaseMvto, parDataBasePPA)
                Else
                    ' Document type and number are filled in only when the ledger service reports
                    ' that the document field is visible.
                    If conciliacaoBancariaServico.VerificarCampoDocumentoEhVisivel Then
                        conciliacaoBancariaVM.TipoDocumento = conciliacaoBancariaServico.ObterTipoDocumento(conciliacaoBancariaVM)
                        conciliacaoBancariaVM.NumeroDocumento = conciliacaoBancariaServico.ObterNumeroDocumento(conciliacaoBancariaVM)
                    End If

                    conciliacaoBancariaVM.DataConciliacao = dtDataBloqueio
                    conciliacaoBancariaServico.AtualizarConciliacaoManual(conciliacaoBancariaVM, parIdProdutoFinanceiro, "N", parDataBaseMvto, parDataBasePPA)
                End If

                If conciliacaoBancariaVM IsNot Nothing Then
                    lstConciliacaoBancariaMultiVinculo.Add(conciliacaoBancariaVM)
                End If
            End If
        Next

        ' Each distinct movement is reloaded and marked as MultiVinculo or ConciliadoIntegral
        ' according to the flag collected in the first pass.
        For Each itemVM In lstMovimentacaoExtratoBancarioVM
            movimentacaoExtratoBancarioVM = movimentacaoExtratoBancarioServico.Obter(itemVM.Id, parDataBaseMvto)
            movimentacaoExtratoBancarioVM.Situacao = If(itemVM.MultiVinculo, enuSituacaoMovimentacao.MultiVinculo, enuSituacaoMovimentacao.ConciliadoIntegral)
            movimentacaoExtratoBancarioServico.AtualizarSituacao(movimentacaoExtratoBancarioVM, parDataBaseMvto)
        Next

        ' The links are mapped again and inserted only after every validation and ledger update
        ' above has run.
        For Each itemVM In parLstConciliacaoExtratoBancarioViewModel
            conciliacaoExtratoBancarioDao.Adicionar(Mapper.Map(Of ConciliacaoExtratoBancarioViewModel, ConciliacaoExtratoBancario)(itemVM), parDataBaseMvto)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Deletes every link related to the given one, as returned by ObterTodosVinculos. The
    ''' statement is loaded to get the financial product used in the lock check. Each ledger entry
    ''' is processed once, even when several links point to it. When nothing is linked, the method
    ''' returns True without changing anything.
    ''' </summary>
    Public Function Remover(parConciliacaoExtratoBancarioViewModel As ConciliacaoExtratoBancarioViewModel, parAtualizaConciliacaoMovimento As Boolean, parDataBaseMvto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IConciliacaoExtratoBancarioServico.Remover
        Dim conciliacaoBancariaBloqueioServico As New ConciliacaoBancariaBloqueioServico(False)
        Dim movimentacaoExtratoBancarioServico As New MovimentacaoExtratoBancarioServico(False)
        Dim extratoBancarioServico As New ExtratoBancarioServico(False)
        Dim conciliacaoBancariaVM As New ConciliacaoBancariaViewModel
        Dim movimentacaoExtratoBancarioVM As New MovimentacaoExtratoBancarioViewModel
        Dim extratoBancarioVM As New ExtratoBancarioViewModel
        Dim conciliacaoBancariaServico As New ConciliacaoBancariaServico(False)
        Dim lstConciliacaoExtratoBancarioVM As New List(Of ConciliacaoExtratoBancarioViewModel)
        Dim lstConciliacaoBancariaVM As New List(Of ConciliacaoBancariaViewModel)
        Dim conciliacaoExtratoBancarioEntidade As ConciliacaoExtratoBancario

        ' ObterTodosVinculos returns Nothing when no links exist, which is why the check below
        ' tests for Nothing as well as for Count.
        lstConciliacaoExtratoBancarioVM = ObterTodosVinculos(parConciliacaoExtratoBancarioViewModel, parDataBaseMvto)

        movimentacaoExtratoBancarioVM = movimentacaoExtratoBancarioServico.Obter(parConciliacaoExtratoBancarioViewModel.IdMovimentacaoExtrato, parDataBaseMvto)
        extratoBancarioVM = extratoBancarioServico.Obter(movimentacaoExtratoBancarioVM.IdExtratoBancario, parDataBaseMvto)

        If lstConciliacaoExtratoBancarioVM IsNot Nothing AndAlso lstConciliacaoExtratoBancarioVM.Count > 0 Then
            For Each itemVM In lstConciliacaoExtratoBancarioVM

                If lstConciliacaoBancariaVM.Where(Function(x) x.NumeroLancamento = itemVM.NumeroLancamento AndAlso x.CodigoUnidadeGestora = itemVM.CodigoUnidadeGestora).Count = 0 Then
                    conciliacaoBancariaVM = conciliacaoBancariaServico.ObterMovimentoPorId(itemVM.NumeroLancamento, itemVM.CodigoUnidadeGestora, parDataBaseMvto)

                    If conciliacaoBancariaVM IsNot Nothing Then
                        ' Unlike Adicionar, the lock is checked against the ledger entry's own
                        ' reconciliation date, not the statement's end date.
                        If Not (conciliacaoBancariaBloqueioServico.ValidarDataBloqueio(conciliacaoBancariaVM.DataConciliacao, extratoBancarioVM.IdProdutoFinanceiro, Date.Now, parDataBaseMvto)) Then
                            TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Data Bloqueio: {0:dd/MM/yyyy} .Não é permitido remover movimentações que estejam compreendidos em um período de conciliação bloqueada. Para realizar a remoção se faz necessário desbloquear a data desejada.", conciliacaoBancariaVM.DataConciliacao))
                        End If

                        ' A ManuaisSiafi entry is reverted to "N" only when the caller asks for
                        ' it, and it keeps its existing reconciliation date.
                        If parAtualizaConciliacaoMovimento AndAlso conciliacaoBancariaVM.TipoMovimento.Equals(FuncoesGerais.FugObterDescricaoEnumerador(TipoConciliacaoBancaria.ManuaisSiafi)) Then
                            conciliacaoBancariaVM.Valor = VB6Methods.Abs6(conciliacaoBancariaVM.Valor)
                            conciliacaoBancariaServico.AtualizarConciliacaoMovimento(conciliacaoBancariaVM, "N", conciliacaoBancariaVM.DataConciliacao, False, parDataBaseMvto, parDataBasePPA)
                        End If
                    End If

                    If conciliacaoBancariaVM IsNot Nothing Then
                        lstConciliacaoBancariaVM.Add(conciliacaoBancariaVM)
                    End If
                End If
                ' The link is deleted even when its ledger entry was already handled for an
                ' earlier link. The situation recalculation runs after each delete, so it sees
                ' only the links that remain.
                conciliacaoExtratoBancarioEntidade = Mapper.Map(Of ConciliacaoExtratoBancarioViewModel, ConciliacaoExtratoBancario)(itemVM)

                If (conciliacaoExtratoBancarioDao.Remover(conciliacaoExtratoBancarioEntidade, parDataBaseMvto)) Then
                    If Not (AtualizarSituacaoMovimentacao(conciliacaoExtratoBancarioEntidade.IdMovimentacaoExtrato, parDataBaseMvto)) Then
                        Return False
                    End If

                    ' The log text pads the UG to four digits; for example, UG 12 is written as
                    ' 0012.
                    logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Operação:Exclusão Vinculação.UG:{0:0000}, Lançamento:{1} , IdMovimentacaoExtrato:{2} ", (itemVM.CodigoUnidadeGestora), (itemVM.NumeroLancamento), (itemVM.IdMovimentacaoExtrato))), parDataBaseMvto)
                Else
                    ' A failed delete is reported and the method returns False. Deletes and
                    ' updates made for earlier links in this loop are not undone here.
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na exclusão da vinculação de conciliação!")
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the DAO returns no rows or Nothing. Callers must
    ''' test for Nothing before iterating the result.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel) _
        Implements IConciliacaoExtratoBancarioServico.Obter

        Dim vm As List(Of ConciliacaoExtratoBancarioViewModel) = Nothing
        Dim dto As ICollection(Of ConciliacaoExtratoBancario)

        dto = conciliacaoExtratoBancarioDao.Obter(parId, parDataBaseMvto)

        If (dto Is Nothing = False AndAlso dto.Count > 0) Then
            vm = New List(Of ConciliacaoExtratoBancarioViewModel)

            For Each dados As ConciliacaoExtratoBancario In dto
                vm.Add(Mapper.Map(Of ConciliacaoExtratoBancario, ConciliacaoExtratoBancarioViewModel)(dados))
            Next
        End If

        Return vm
    End Function

    ''' <summary>
    ''' Maps the links of one statement movement and always returns a list, which is empty when
    ''' there are no rows. AtualizarSituacaoMovimentacao relies on this when it calls FirstOrDefault
    ''' to tell whether any link remains.
    ''' </summary>
    Public Function ObterMovimentacaoExtrato(parIdMovimentoExtrato As Integer, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel) Implements IConciliacaoExtratoBancarioServico.ObterMovimentacaoExtrato
        Dim movimentacaoExtrato As New List(Of ConciliacaoExtratoBancarioViewModel)
        Dim dto As ICollection(Of ConciliacaoExtratoBancario)

        ' The result is read through Count with no test for Nothing, so this method expects the
        ' DAO to return a collection.
        dto = conciliacaoExtratoBancarioDao.ObterMovimentacaoExtrato(parIdMovimentoExtrato, parDataBaseMvto)
        If dto.Count > 0 Then
            For Each movimentacaoExtratoDTO In dto
                movimentacaoExtrato.Add(Mapper.Map(Of ConciliacaoExtratoBancario, ConciliacaoExtratoBancarioViewModel)(movimentacaoExtratoDTO))
            Next
        End If

        Return movimentacaoExtrato
    End Function

    ''' <summary>
    ''' Returns an empty list, never Nothing, when the DAO returns Nothing or no rows for the given
    ''' entry number and UG.
    ''' </summary>
    Public Function ObterPorLancamentoSistema(parNumeroLancamento As Integer, parCodigoUnidadeGestora As Short, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel) Implements IConciliacaoExtratoBancarioServico.ObterPorLancamentoSistema
        Dim vm As New List(Of ConciliacaoExtratoBancarioViewModel)
        Dim dto As ICollection(Of ConciliacaoExtratoBancario)

        dto = conciliacaoExtratoBancarioDao.ObterPorLancamentoSistema(parNumeroLancamento, parCodigoUnidadeGestora, parDataBaseMvto)

        If (dto Is Nothing = False AndAlso dto.Count > 0) Then
            For Each dadosDto In dto
                vm.Add(Mapper.Map(Of ConciliacaoExtratoBancario, ConciliacaoExtratoBancarioViewModel)(dadosDto))
            Next
        End If

        Return vm
    End Function

    ''' <summary>
    ''' Obtem todos os vínculos feitos para uma conciliação
    ''' </summary>
    Public Function ObterTodosVinculos(parConciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel) Implements IConciliacaoExtratoBancarioServico.ObterTodosVinculos
        Dim vm As List(Of ConciliacaoExtratoBancarioViewModel) = Nothing
        Dim dto As ICollection(Of ConciliacaoExtratoBancario)
        ' The view model is mapped to the entity before the query, because the DAO takes the
        ' entity as its search key.
        Dim dadosLancamento As ConciliacaoExtratoBancario = Mapper.Map(Of ConciliacaoExtratoBancarioViewModel, ConciliacaoExtratoBancario)(parConciliacaoExtratoBancario)

        dto = conciliacaoExtratoBancarioDao.ObterTodosVinculos(dadosLancamento, parDataBaseMvto)

        If (dto Is Nothing = False AndAlso dto.Count > 0) Then
            vm = New List(Of ConciliacaoExtratoBancarioViewModel)

            For Each dadosDto In dto
                vm.Add(Mapper.Map(Of ConciliacaoExtratoBancario, ConciliacaoExtratoBancarioViewModel)(dadosDto))
            Next
        End If

        Return vm
    End Function

    ''' <summary>
    ''' Returns True when an existing link uses the same movement, or the same entry number and UG,
    ''' as the candidate link, and reports which one matched. The stored links are read through a
    ''' new instance's Obter with id 0. Constructing that instance with False also re-runs the
    ''' AutoMapper setup and replaces the Shared log service.
    ''' </summary>
    Private Function VerificarDuplicidade(parConciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel, parDataBaseMvto As DAODatabase) As Boolean
        Dim movimentacaoExtrato As ICollection(Of ConciliacaoExtratoBancarioViewModel)
        Dim conciliacaoExtratoBancarioServicoLocal As New ConciliacaoExtratoBancarioServico(False)

        movimentacaoExtrato = conciliacaoExtratoBancarioServicoLocal.Obter(0, parDataBaseMvto)

        ' When Obter returns Nothing, no comparison is made and the link is treated as new.
        If movimentacaoExtrato IsNot Nothing Then
            For Each itemMovimentacao In movimentacaoExtrato
                ' The movement match is tested before the entry match, so when both match, only
                ' the movement message is reported.
                If (itemMovimentacao.IdMovimentacaoExtrato = parConciliacaoExtratoBancario.IdMovimentacaoExtrato) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Movimentação do Extrato: {0} já incluido na base.", itemMovimentacao.IdMovimentacaoExtrato))
                    Return True
                End If
                If (itemMovimentacao.NumeroLancamento = parConciliacaoExtratoBancario.NumeroLancamento AndAlso
                    itemMovimentacao.CodigoUnidadeGestora = parConciliacaoExtratoBancario.CodigoUnidadeGestora) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Lançamento: {0} , UG: {1} já incluido na base.", itemMovimentacao.NumeroLancamento, itemMovimentacao.CodigoUnidadeGestora))
                    Return True
                End If
            Next
        End If

        Return False
    End Function
#End Region

End Class
