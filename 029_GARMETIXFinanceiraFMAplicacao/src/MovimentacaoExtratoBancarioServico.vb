' Application service for bank statement movements. It converts between view models and domain
' entities with AutoMapper and delegates persistence to a DAO obtained from a factory. Each
' successful add, remove or status change is followed by an entry through the log service. Every
' operation receives the caller's DAODatabase, so the data change and its log share it. Two
' methods build multi-line text summaries that link movements to reconciliation entries by
' querying other services.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports AutoMapper

Public Class MovimentacaoExtratoBancarioServico
    Implements IMovimentacaoExtratoBancarioServico, IDisposable

    ''' <summary>
    ''' These fields are Shared, so every instance uses one DAO and one log service. A constructor
    ''' call with the mock flag redirects them for all instances.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared movimentacaoExtratoBancarioDao As IMovimentacaoExtratoBancarioDao = factory.MovimentacaoExtratoBancarioDao
    Private disposedValue As Boolean
    ''' <summary>
    ''' Disposes the DAO held in the Shared field, the same object every instance of the class uses.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        movimentacaoExtratoBancarioDao.Dispose()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Passing True replaces the shared provider, factory and DAO with the mock provider named in
    ''' configuration. Both paths then initialize the AutoMapper maps and create a new shared log
    ''' service.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the DataProviderMock app setting from the configuration file of the executing
            ' assembly.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            movimentacaoExtratoBancarioDao = factory.MovimentacaoExtratoBancarioDao

        End If
        ' The Mapper.Map calls in the other methods need the maps registered here.
        AutoMapperConfig.InicializarAutoMapperMovimentacaoExtratoBancario()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Builds a log entry for the movement form. It combines the entry system code, the creation
    ''' UG, the logged-in user, today's date, the form's description and the operation text.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(
                       FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                       ParametrosSistema.UGCriacao,
                       UsuarioLogadoSistema.Usuario.cdUsuario,
                       enuFormulario.fmMovimentacaoExtratoBancario,
                       Date.Today,
                       FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.fmMovimentacaoExtratoBancario),
                       parTarefa)
    End Function

    ''' <summary>
    ''' The DAO returns domain entities, and each one is mapped to a view model. An empty DAO result
    ''' yields an empty list.
    ''' </summary>
    Public Function ObterMovimentacaoExtratoBancario(parIdExtratoBancario As Integer, parTodos As Boolean, parDataBaseMvto As Global.VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of MovimentacaoExtratoBancarioViewModel) Implements IMovimentacaoExtratoBancarioServico.ObterMovimentacaoExtratoBancario
        Dim ListaMovimentacaoExtratoViewModel As New List(Of MovimentacaoExtratoBancarioViewModel)
        Dim MovimentacaoExtratoViewModel As MovimentacaoExtratoBancarioViewModel
        Dim ListaMovimentacaoExtrato As ICollection(Of MovimentacaoExtratoBancario)

        ListaMovimentacaoExtrato = movimentacaoExtratoBancarioDao.ObterMovimentacaoExtratoBancario(parIdExtratoBancario, parTodos, parDataBaseMvto)
        For Each movimentacao In ListaMovimentacaoExtrato
            MovimentacaoExtratoViewModel = Mapper.Map(Of MovimentacaoExtratoBancario, MovimentacaoExtratoBancarioViewModel)(movimentacao)
            ListaMovimentacaoExtratoViewModel.Add(MovimentacaoExtratoViewModel)
        Next

        Return ListaMovimentacaoExtratoViewModel
    End Function

    ''' <summary>
    ''' Order of steps: map to the entity, run the year check, run the entity's own validation,
    ''' insert, then log. The method returns True after a successful insert whatever the log call
    ''' returns.
    ''' </summary>
    Public Function Adicionar(parMovimentacaoExtratoViewModel As MovimentacaoExtratoBancarioViewModel, parDataBaseMvto As Global.VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioServico.Adicionar

        Dim MovimentacaoExtrato As MovimentacaoExtratoBancario = Mapper.Map(Of MovimentacaoExtratoBancarioViewModel, MovimentacaoExtratoBancario)(parMovimentacaoExtratoViewModel)

        If Not Validar(parMovimentacaoExtratoViewModel) Then
            Return False
        Else
            ' The entity's error text is passed on when EhValido fails.
            If Not MovimentacaoExtrato.EhValido() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(MovimentacaoExtrato.Erros)
            End If

            If movimentacaoExtratoBancarioDao.Adicionar(MovimentacaoExtrato, parDataBaseMvto) Then
                logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Operação:Inclusão Movimentação.Data:{0:dd/MM/yyyy}, Valor:{1}, Descricao:{2} ", parMovimentacaoExtratoViewModel.DataMovimentacao, parMovimentacaoExtratoViewModel.ValorMovimentacao, parMovimentacaoExtratoViewModel.Descricao)), parDataBaseMvto)
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na inclusão do movimento de extrato!")
                Return False
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' After a successful delete, the result comes from the log insertion, so a logging failure
    ''' also yields False.
    ''' </summary>
    Public Function Remover(parMovimentacaoExtratoViewModel As MovimentacaoExtratoBancarioViewModel, parDataBaseMvto As Global.VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioServico.Remover
        Dim MovimentacaoExtratoBancario As MovimentacaoExtratoBancario = Mapper.Map(Of MovimentacaoExtratoBancarioViewModel, MovimentacaoExtratoBancario)(parMovimentacaoExtratoViewModel)

        If movimentacaoExtratoBancarioDao.Remover(MovimentacaoExtratoBancario, parDataBaseMvto) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Operação:Exclusão Movimentação.Data:{0:dd/MM/yyyy}, Valor:{1}, Descricao:{2} ", parMovimentacaoExtratoViewModel.DataMovimentacao, parMovimentacaoExtratoViewModel.ValorMovimentacao, parMovimentacaoExtratoViewModel.Descricao)), parDataBaseMvto)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na exclusão de extrato!")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same flow as Remover, with the new Situacao added to the log text.
    ''' </summary>
    Public Function AtualizarSituacao(parMovimentacaoExtrato As MovimentacaoExtratoBancarioViewModel, parDataBaseMvto As Global.VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioServico.AtualizarSituacao
        Dim movimentacaoExtratoBancario As MovimentacaoExtratoBancario = Mapper.Map(Of MovimentacaoExtratoBancarioViewModel, MovimentacaoExtratoBancario)(parMovimentacaoExtrato)

        If movimentacaoExtratoBancarioDao.AtualizarSituacao(movimentacaoExtratoBancario, parDataBaseMvto) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Operação:Edição Movimentação.Data:{0:dd/MM/yyyy}, Valor:{1}, Descricao:{2} , Situação: {3}", parMovimentacaoExtrato.DataMovimentacao, parMovimentacaoExtrato.ValorMovimentacao, parMovimentacaoExtrato.Descricao, parMovimentacaoExtrato.Situacao)), parDataBaseMvto)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na exclusão de extrato!")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fetches one entity by id and maps it to a view model.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBaseMvto As Global.VBLibrary.DAODatabase) As MovimentacaoExtratoBancarioViewModel Implements IMovimentacaoExtratoBancarioServico.Obter
        Return Mapper.Map(Of MovimentacaoExtratoBancario, MovimentacaoExtratoBancarioViewModel)(movimentacaoExtratoBancarioDao.Obter(parId, parDataBaseMvto))
    End Function

    ''' <summary>
    ''' Lists the reconciliation entries linked to a statement movement. Each ledger entry found
    ''' gets a block with UG, number, date, history and value. Entries with no ledger movement add
    ''' no block. An empty link list returns an empty string.
    ''' </summary>
    Public Function MontarInformacoesAdicionaisExtrato(parIdMovimentacaoExtrato As Integer, parDataBaseMvto As Global.VBLibrary.DAODatabase) As String Implements IMovimentacaoExtratoBancarioServico.MontarInformacoesAdicionaisExtrato
        Dim _strInformacoesAdicionaisExtrato As String = ""
        Dim _ConciliacaoExtratoBancarioServico As New ConciliacaoExtratoBancarioServico
        Dim _lsConciliacaoExtrato As ICollection(Of ConciliacaoExtratoBancarioViewModel)
        Dim _ConciliacaoBancariaViewModel As ConciliacaoBancariaViewModel
        Dim _ConciliacaoBancariaServico As New ConciliacaoBancariaServico
        Dim _ExtratoBancarioServico As New ExtratoBancarioServico
        Dim _strLancamentosExtrato As String = ""

        _lsConciliacaoExtrato = _ConciliacaoExtratoBancarioServico.ObterMovimentacaoExtrato(parIdMovimentacaoExtrato, parDataBaseMvto)
        If _lsConciliacaoExtrato.Count > 0 Then
            _strInformacoesAdicionaisExtrato = String.Format("Dados dos Lançamentos Vinculados:{0}", vbCrLf)
            For Each _lancamento As ConciliacaoExtratoBancarioViewModel In _lsConciliacaoExtrato
                _ConciliacaoBancariaViewModel = _ConciliacaoBancariaServico.ObterMovimentoPorId(_lancamento.NumeroLancamento, _lancamento.CodigoUnidadeGestora, parDataBaseMvto)
                ' This text is replaced on every iteration, so after the loop only the value
                ' obtained for the last linked entry is appended.
                _strLancamentosExtrato = _ExtratoBancarioServico.ObterLancamentosExtrato(_lancamento, parDataBaseMvto)
                If Not (_ConciliacaoBancariaViewModel Is Nothing) Then
                    _strInformacoesAdicionaisExtrato += String.Format("---------------------------------------------------------{0}", vbCrLf)
                    _strInformacoesAdicionaisExtrato += String.Format(" UG: {0:0000}{1}", _ConciliacaoBancariaViewModel.CodigoUnidadeGestora, vbCrLf)
                    _strInformacoesAdicionaisExtrato += String.Format(" Lançamento: {0} ", _ConciliacaoBancariaViewModel.NumeroLancamento)
                    _strInformacoesAdicionaisExtrato += String.Format(" Data: {0:dd/MM/yyyy}{1}", _ConciliacaoBancariaViewModel.DataMovimento, vbCrLf)
                    _strInformacoesAdicionaisExtrato += String.Format(" Histórico: {0}{1}", _ConciliacaoBancariaViewModel.HistoricoPadrao, vbCrLf)
                    _strInformacoesAdicionaisExtrato += String.Format(" Complemento Histórico: {0}{1}", _ConciliacaoBancariaViewModel.ComplementoHistorico, vbCrLf)
                    ' The format groups thousands and keeps two decimals, so 1234.5 prints as
                    ' 1,234.50 with the current culture's separators.
                    _strInformacoesAdicionaisExtrato += String.Format(" Valor: {0}{1}", Format(_ConciliacaoBancariaViewModel.Valor, "####,###,###,##0.00"), vbCrLf)
                End If
            Next
            _strInformacoesAdicionaisExtrato += String.Format("---------------------------------------------------------{0}", vbCrLf)
            ' The reconciliation section appears only when the last lookup returned text.
            If _strLancamentosExtrato <> "" Then
                _strInformacoesAdicionaisExtrato += String.Format("Dados das Conciliações Vinculadas:{0}", vbCrLf)
                _strInformacoesAdicionaisExtrato += String.Format("---------------------------------------------------------{0}", vbCrLf)
                _strInformacoesAdicionaisExtrato += String.Format(" Lançamentos: {0}{1}", _strLancamentosExtrato, vbCrLf)
                _strInformacoesAdicionaisExtrato += String.Format("---------------------------------------------------------{0}", vbCrLf)
            End If
        End If
        Return _strInformacoesAdicionaisExtrato
    End Function

    ''' <summary>
    ''' For each reconciliation entry, the linked statement movement is loaded and its date,
    ''' description and value are appended. Entries whose movement is not found are skipped.
    ''' </summary>
    Public Function MontarInformacaoMovimentacao(parListaConciliacao As ICollection(Of ConciliacaoExtratoBancarioViewModel), parDataBaseMvto As Global.VBLibrary.DAODatabase) As String Implements IMovimentacaoExtratoBancarioServico.MontarInformacaoMovimentacao
        ' A new instance runs the constructor again without the mock flag. That re-initializes the
        ' AutoMapper maps and replaces the shared log service.
        Dim _MovimentacaoExtratoBancarioServico As IMovimentacaoExtratoBancarioServico = New MovimentacaoExtratoBancarioServico

        Dim _MovimentacaoExtratoBancarioViewModel As MovimentacaoExtratoBancarioViewModel

        ' An AutoStringBuilder is initialized from a string, and &= appends to it. Its value is
        ' returned as the method's String result.
        Dim _Message As AutoStringBuilder = ""

        If parListaConciliacao.Count > 0 Then
            _Message &= String.Format("Dados dos Lançamentos Vinculados:{0}", vbCrLf)
            For Each _conciliacao As ConciliacaoExtratoBancarioViewModel In parListaConciliacao
                _MovimentacaoExtratoBancarioViewModel = _MovimentacaoExtratoBancarioServico.Obter(_conciliacao.IdMovimentacaoExtrato, parDataBaseMvto)
                If Not (_MovimentacaoExtratoBancarioViewModel Is Nothing) Then
                    _Message &= String.Format("---------------------------------------------------------{0}", vbCrLf)
                    _Message &= String.Format("Data: {0:dd/MM/yyyy}{1}", _MovimentacaoExtratoBancarioViewModel.DataMovimentacao, vbCrLf)
                    _Message &= String.Format("Descrição: {0}{1}", _MovimentacaoExtratoBancarioViewModel.Descricao, vbCrLf)
                    _Message &= String.Format("Valor: {0}{1}", Format(_MovimentacaoExtratoBancarioViewModel.ValorMovimentacao, "####,###,###,##0.00"), vbCrLf)
                End If
            Next
            _Message &= String.Format("---------------------------------------------------------{0}", vbCrLf)
        End If
        Return _Message
    End Function

    ''' <summary>
    ''' A movement date outside the current fiscal year (ParametrosSistema.Exercicio) raises a
    ''' message. The method itself returns True in every case.
    ''' </summary>
    Private Function Validar(parMovimentacaoExtratoBancario As MovimentacaoExtratoBancarioViewModel) As Boolean
        If parMovimentacaoExtratoBancario.DataMovimentacao.Year <> ParametrosSistema.Exercicio Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Data '{0:dd/MM/yyyy}' com ano diferente do exercício [{1}].", parMovimentacaoExtratoBancario.DataMovimentacao, ParametrosSistema.Exercicio))
        End If
        Return True
    End Function
End Class
