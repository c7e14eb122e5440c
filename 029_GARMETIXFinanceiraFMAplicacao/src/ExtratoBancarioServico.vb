' Keeps bank statement (extrato) records: it maps between ExtratoBancarioViewModel and the
' ExtratoBancario domain object with AutoMapper, stores them through a DAO from a shared factory,
' and writes a system log entry after each successful insert or deletion. Adding a statement also
' creates or updates the matching bank balance movement through ConciliacaoBancariaServico.
' Removing one deletes, in order, each movement's reconciliation links, the movements, that
' balance movement and the statement itself. Other members derive a reconciliation status from
' movement counts, list linked movement ids, pick allowed file extensions per bank and read a
' statement file with a bank-specific reader. The DAO, factory and log service are Shared, and the
' constructor sets up the log service and the AutoMapper maps that the other methods rely on.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class ExtratoBancarioServico
    Implements IExtratoBancarioServico

    ''' <summary>
    ''' Default data provider name, used when the Shared fields are first initialised; the
    ''' constructor replaces it only when a mock provider is requested.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Shared by every instance, so a constructor call with dataProviderMock = True swaps the DAO
    ''' for all instances, including ones built later with False, since that path leaves these
    ''' fields untouched.
    ''' </summary>
    Private Shared extratoBancarioDao As IExtratoBancarioDao = factory.ExtratoBancarioDao
    ''' <summary>
    ''' Shared and reassigned by every constructor call, so the most recently constructed instance
    ''' decides which log service all instances write to.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico

#Region "Dispose"
    Private disposedValue As Boolean

    ' This method disposes the child resources.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' extratoBancarioDao is Shared, so disposing it here disposes the DAO that every other
        ' instance of this class also uses.
        extratoBancarioDao.Dispose()
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock = True Then
            ' Reads the "DataProviderMock" app setting from the config file of the executing
            ' assembly, not of the host process, and uses its value as the provider name for a new
            ' factory and DAO.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            extratoBancarioDao = factory.ExtratoBancarioDao
        End If
        ' Registers the ExtratoBancario maps on each construction; the Map calls in the methods
        ' below depend on this having run.
        AutoMapperConfig.InicializarAutoMapperExtratoBancario()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        ' Builds the log entry from the system entry code, the creating management unit, the
        ' logged-in user's code, the Conciliacao_Extrato form and its description, the current
        ' calendar date and the free-text task; Adicionar and Remover pass the task text
        ' describing the operation.
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), ParametrosSistema.UGCriacao, UsuarioLogadoSistema.Usuario.cdUsuario, enuFormulario.Conciliacao_Extrato, FuncoesCalendario.fugObterDataCorrente, FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.Conciliacao_Extrato), parTarefa)
    End Function

    Public Function Obter(parId As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As ExtratoBancarioViewModel Implements IExtratoBancarioServico.Obter
        Return AutoMapper.Mapper.Map(Of ExtratoBancario, ExtratoBancarioViewModel)(extratoBancarioDao.Obter(parId, parDataBaseMvto))
    End Function

    Public Function ObterExtratoBancario(parExtratoBancario As ExtratoBancarioViewModel, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of ExtratoBancarioViewModel) Implements IExtratoBancarioServico.ObterExtratoBancario
        Dim viewModel As ExtratoBancarioViewModel
        Dim extratos As New List(Of ExtratoBancarioViewModel)
        Dim dominio As ExtratoBancario = AutoMapper.Mapper.Map(Of ExtratoBancarioViewModel, ExtratoBancario)(parExtratoBancario)
        ' The DAO may return Nothing; that case is handled below by returning an empty list rather
        ' than Nothing.
        Dim dominios As ICollection(Of ExtratoBancario) = extratoBancarioDao.ObterExtratoBancario(dominio, parDataBaseMvto)
        If Not dominios Is Nothing Then
            For Each item In dominios
                viewModel = AutoMapper.Mapper.Map(Of ExtratoBancario, ExtratoBancarioViewModel)(item)
                extratos.Add(viewModel)
            Next
        End If

        Return extratos
    End Function

    Public Function ObterExtratoBancarioAnterior(parExtratoBancario As ExtratoBancarioViewModel, parDataBaseMvto As VBLibrary.DAODatabase) As ExtratoBancarioViewModel Implements IExtratoBancarioServico.ObterExtratoBancarioAnterior
        Dim extratos As New List(Of ExtratoBancarioViewModel)
        Dim extratoBancario = New ExtratoBancarioViewModel

        ' Changes the caller's view model in place: the start date is widened to 1 January of the
        ' current exercise year and the end date moved back one day before the search.
        parExtratoBancario.DataInicial = $"01/01/{ParametrosSistema.Exercicio}"
        ' Example: a statement ending 15/03 is searched from 01/01 to 14/03, so the statement
        ' itself is excluded and only earlier ones in the year are found.
        parExtratoBancario.DataFinal = parExtratoBancario.DataFinal.AddDays(-1)
        extratos = ObterExtratoBancario(parExtratoBancario, parDataBaseMvto)
        If extratos.Count > 0 Then
            ' Picks the found statement with the latest start date; when nothing is found the
            ' method returns a new, empty view model, never Nothing.
            extratoBancario = extratos.OrderByDescending(Function(x) x.DataInicial).FirstOrDefault()
        End If
        Return extratoBancario
    End Function


    Public Function Adicionar(parExtratoBancarioViewModel As ExtratoBancarioViewModel, parDataBaseMvto As VBLibrary.DAODatabase, parDataBasePPA As VBLibrary.DAODatabase) As Integer Implements IExtratoBancarioServico.Adicionar
        Dim resultado As Boolean
        Dim id As Integer
        Dim dominio As ExtratoBancario = AutoMapper.Mapper.Map(Of ExtratoBancarioViewModel, ExtratoBancario)(parExtratoBancarioViewModel)
        'Validações
        If Not Validar(parExtratoBancarioViewModel) Then
            Return 0
        End If
        If Not dominio.EhValido() Then TratamentoExcecoes.sugRepassaMensagemExcecao(dominio.Erros)
        ' The statement is inserted before the balance update, so when AtualizarSaldoNaImportacao
        ' fails and 0 is returned, the insert has already run.
        id = extratoBancarioDao.Adicionar(dominio, parDataBaseMvto)
        ' Passing False means "add or update": the balance movement for the statement's end date
        ' gets the statement's final balance.
        resultado = AtualizarSaldoNaImportacao(parExtratoBancarioViewModel, False, parDataBaseMvto, parDataBasePPA)
        If Not resultado Then
            Return 0
        End If
        ' A returned id of 0 or less is treated as a failed insert; the log entry is written only
        ' for a positive id.
        If id > 0 Then
            logSistemaServico.Adicionar(GerarViewModelLog($"Operação:Inclusão Extrato.DtInicio:{parExtratoBancarioViewModel.DataInicial:dd/MM/yyyy}, DtFim:{parExtratoBancarioViewModel.DataFinal:dd/MM/yyyy}, Saldo:{parExtratoBancarioViewModel.ValorSaldoFinal} "), parDataBaseMvto)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na inclusão do extrato!")
        End If

        Return id
    End Function

    Public Function Remover(parExtratoBancarioViewModel As ExtratoBancarioViewModel, parDataBaseMvto As VBLibrary.DAODatabase, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IExtratoBancarioServico.Remover
        Dim conciliacoesExtratoBancarioServico As IConciliacaoExtratoBancarioServico = New ConciliacaoExtratoBancarioServico(False)
        Dim movimentacaoExtratoBancarioServico As IMovimentacaoExtratoBancarioServico = New MovimentacaoExtratoBancarioServico(False)
        Dim resultado As Boolean
        Dim dominio As ExtratoBancario = AutoMapper.Mapper.Map(Of ExtratoBancarioViewModel, ExtratoBancario)(parExtratoBancarioViewModel)
        ' Loads the statement's movements; each must be removed, together with its reconciliation
        ' links, before the statement itself.
        Dim lancamentosExtrato As List(Of MovimentacaoExtratoBancarioViewModel) = movimentacaoExtratoBancarioServico.ObterMovimentacaoExtratoBancario(parExtratoBancarioViewModel.Id, True, parDataBaseMvto)
        Dim vinculoExtrato As List(Of ConciliacaoExtratoBancarioViewModel)

        If lancamentosExtrato.Count > 0 Then
            'necessário remover lançamentos antes de remover extrato (Requisito)
            For Each lancExt In lancamentosExtrato
                ' Links are removed first because a movement that still has reconciliation links
                ' is removed only after them; the first failure returns False, leaving earlier
                ' removals done.
                vinculoExtrato = conciliacoesExtratoBancarioServico.ObterMovimentacaoExtrato(lancExt.Id, parDataBaseMvto)
                If Not vinculoExtrato Is Nothing Then
                    For Each vinc In vinculoExtrato
                        resultado = conciliacoesExtratoBancarioServico.Remover(vinc, True, parDataBaseMvto, parDataBasePPA)
                        If resultado = False Then
                            Return False
                        End If
                    Next
                End If

                resultado = movimentacaoExtratoBancarioServico.Remover(lancExt, parDataBaseMvto)
                If resultado = False Then
                    Return False
                End If
            Next
        End If
        ' True means remove: the balance movement for the statement's end date is deleted, or
        ' nothing happens if there is none, before the statement row is removed.
        resultado = AtualizarSaldoNaImportacao(parExtratoBancarioViewModel, True, parDataBaseMvto, parDataBasePPA)
        If Not resultado Then
            Return False
        End If
        If extratoBancarioDao.Remover(dominio, parDataBaseMvto) Then
            ' On success the method's result is whatever the log insert returns, so a failed log
            ' write makes Remover return False even though the statement was removed.
            resultado = logSistemaServico.Adicionar(GerarViewModelLog($"Operação:Exclusão Extrato.DtInicio:{parExtratoBancarioViewModel.DataInicial:dd/MM/yyyy}, DtFim:{parExtratoBancarioViewModel.DataFinal:dd/MM/yyyy}, Saldo:{parExtratoBancarioViewModel.ValorSaldoFinal} "), parDataBaseMvto)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na exclusão de extrato!")
            resultado = False
        End If

        Return resultado
    End Function

    Public Function ObterSituacaoExtrato(parExtratoBancarioViewModel As ExtratoBancarioViewModel, parDataBaseMvto As VBLibrary.DAODatabase) As String Implements IExtratoBancarioServico.ObterSituacaoExtrato
        Dim movimentacaoExtratoBancarioServico As New MovimentacaoExtratoBancarioServico(False)
        Dim situacaoConciliado As SituacaoConciliacaoExtratoBancario
        Dim situacaoExtrato As String
        Dim lancamentosExtrato As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim qtdLancamento As Integer = 0
        Dim qtdLancNaoConcialiado As Integer = 0
        Dim qtdLancConcialiado As Integer = 0

        lancamentosExtrato = CType(movimentacaoExtratoBancarioServico, IMovimentacaoExtratoBancarioServico).ObterMovimentacaoExtratoBancario(parExtratoBancarioViewModel.Id, True, parDataBaseMvto)

        If lancamentosExtrato.Count > 0 Then
            qtdLancamento = lancamentosExtrato.Count
            ' A movement with Situacao 0 counts as not reconciled; every other value counts as
            ' reconciled.
            qtdLancNaoConcialiado = lancamentosExtrato.Where(Function(x) x.Situacao = 0).Count
            qtdLancConcialiado = qtdLancamento - qtdLancNaoConcialiado
        End If
        ' Sem Lançamentos
        If qtdLancamento > 0 AndAlso qtdLancamento = qtdLancConcialiado OrElse qtdLancamento = 0 Then
            situacaoConciliado = SituacaoConciliacaoExtratoBancario.CONCILIADO
        ElseIf (qtdLancConcialiado > 0) Then
            situacaoConciliado = SituacaoConciliacaoExtratoBancario.CONCILIADOPARCIALMENTE
        Else
            situacaoConciliado = SituacaoConciliacaoExtratoBancario.NAOCONCILIADO
        End If

        ' Returns the enum's description text, not its name or number.
        situacaoExtrato = FuncoesGerais.FugObterDescricaoEnumerador(situacaoConciliado)

        Return situacaoExtrato
    End Function


    ''' <summary>
    ''' Returns the distinct IdMovimentacaoExtrato values of all links for the given reconciliation,
    ''' except the caller's own movement, as a comma-separated string; empty when there are none.
    ''' </summary>
    Public Function ObterLancamentosExtrato(parConciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel, parDataBaseMvto As VBLibrary.DAODatabase) As String Implements IExtratoBancarioServico.ObterLancamentosExtrato
        Dim conciliacoesExtratoBancarioServico As New ConciliacaoExtratoBancarioServico(False)
        Dim viewModels As ICollection(Of ConciliacaoExtratoBancarioViewModel)
        Dim viewModel As New List(Of ConciliacaoExtratoBancarioViewModel)
        Dim lacamentos As String = ""

        viewModels = conciliacoesExtratoBancarioServico.ObterTodosVinculos(parConciliacaoExtratoBancario, parDataBaseMvto)
        If Not viewModels Is Nothing AndAlso viewModels.Count > 0 Then
            For Each item In viewModels
                ' Skips links pointing at the movement passed in, so only the other movements
                ' sharing the reconciliation are listed.
                If Not item.IdMovimentacaoExtrato = parConciliacaoExtratoBancario.IdMovimentacaoExtrato Then
                    ' verificar se o registro já foi adicionado.
                    If viewModel.Where(Function(x) x.IdMovimentacaoExtrato = item.IdMovimentacaoExtrato).Count = 0 Then
                        ' Each id is prefixed with a comma and the leading one is stripped
                        ' afterwards. Example: link ids 7, 9, 7, 4 with own id 4 build ",7,9",
                        ' returned as "7,9".
                        lacamentos &= $",{item.IdMovimentacaoExtrato}"
                        viewModel.Add(item)
                    End If
                End If
            Next
            If lacamentos <> "" Then
                lacamentos = lacamentos.Substring(1, lacamentos.Length - 1).Trim
            End If
        End If

        Return lacamentos
    End Function

    ''' <summary>
    ''' Returns a file-dialog filter pattern: Caixa accepts OFX and OFC, Banco do Brasil OFX and
    ''' TXT, and every other bank only OFX.
    ''' </summary>
    Public Function ObterExtensaoPermitidaArquivo(parCodigoBanco As Integer) As String Implements IExtratoBancarioServico.ObterExtensaoPermitidaArquivo
        Dim extensao As String

        If parCodigoBanco = RelacaoBancos.Caixa Then
            extensao = "*.ofx;*.ofc"
        ElseIf parCodigoBanco = RelacaoBancos.BancoBrasil Then
            extensao = "*.ofx;*.txt"
        Else
            extensao = "*.ofx"
        End If

        Return extensao
    End Function

    ''' <summary>
    ''' Sincroniza o saldo na importação.
    ''' Se parâmetro for true está sendo assim indicado que está ocorrendo uma exclusão do extrato
    ''' de forma que o saldo bancário deve ser removido pois esta é referente ao extrato que será excluído.
    ''' Caso contrário ocorre a adição ou atualização de seu saldo.
    ''' </summary>
    ''' <param name="parExtratoBancario"></param>
    ''' <param name="parRemover"></param>
    ''' <param name="parDataBaseMvto"></param>
    ''' <returns></returns>
    Private Function AtualizarSaldoNaImportacao(parExtratoBancario As ExtratoBancarioViewModel, parRemover As Boolean, parDataBaseMvto As VBLibrary.DAODatabase, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
        Dim conciliacaoBancariaServico As New ConciliacaoBancariaServico(False)
        ' Looks up the existing balance movement by management unit, accounting account and the
        ' statement's end date; Nothing means none exists yet.
        Dim conciliacaoBancariaViewModel = conciliacaoBancariaServico.ObterMovimentoSaldoBancario(parExtratoBancario.CodigoUnidadeGestora, parExtratoBancario.CodigoContaContabil, parExtratoBancario.DataFinal, parDataBaseMvto)

        If parRemover Then
            If Not conciliacaoBancariaViewModel Is Nothing Then
                Return conciliacaoBancariaServico.RemoverExtratoBancario(conciliacaoBancariaViewModel, parDataBaseMvto)
            Else
                Return True
            End If
        Else
            ' adicionar ou atualizar registro
            If conciliacaoBancariaViewModel Is Nothing Then
                ' A new balance movement uses Saldo_Bancario_Contabilizado as both movement type
                ' and standard history, dated on the statement's end date with the statement's
                ' final balance as its value.
                conciliacaoBancariaViewModel = New ConciliacaoBancariaViewModel With {
                    .DataMovimento = parExtratoBancario.DataFinal,
                    .CodigoContaContabil = parExtratoBancario.CodigoContaContabil,
                    .CodigoTipoMovimento = enumHistoricoPadrao.Saldo_Bancario_Contabilizado,
                    .CodigoHistoricoPadrao = enumHistoricoPadrao.Saldo_Bancario_Contabilizado,
                    .Valor = parExtratoBancario.ValorSaldoFinal,
                    .CodigoUnidadeGestora = parExtratoBancario.CodigoUnidadeGestora
                }
                Return conciliacaoBancariaServico.AdicionarConciliacaoSaldoBancario(conciliacaoBancariaViewModel, parDataBaseMvto, parDataBasePPA)
            Else
                ' An existing balance movement keeps its other fields; only its value is replaced
                ' by the new final balance.
                conciliacaoBancariaViewModel.Valor = parExtratoBancario.ValorSaldoFinal
                Return conciliacaoBancariaServico.AtualizarValorMovimento(conciliacaoBancariaViewModel, parDataBaseMvto)
            End If
        End If
    End Function

    Public Function ValidarPermissaoImportarArquivo(parIdBanco As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IExtratoBancarioServico.ValidarPermissaoImportarArquivo
        Dim bancoServico As IBancoServico = New BancoServico(False)
        Dim bancoViewModel As BancoViewModel = bancoServico.ObterPorId(parIdBanco, parDataBasePPA)

        If bancoViewModel Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Bancária possui um Banco inexistente.")
        End If
        ' Verificar se banco tem classe de importação objeto
        If LeituraArquivoOFXFactory.Obter(bancoViewModel.CodigoBacen, "") Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"'{bancoViewModel.CodigoBacen} - {bancoViewModel.NomeReduzido}' não está disponível para importação de extrato bancário.")
        End If

        Return True
    End Function


    Private Function Validar(parExtratoBancario As ExtratoBancarioViewModel) As Boolean
        ' Both dates must fall in the current exercise year; a mismatch is reported through
        ' sugRepassaMensagemExcecao with the offending date.
        If Not parExtratoBancario.DataInicial.Year = ParametrosSistema.Exercicio Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Data '{parExtratoBancario.DataInicial:dd/MM/yyyy}' com ano diferente do exercício [{ParametrosSistema.Exercicio}].")
        End If
        If Not parExtratoBancario.DataFinal.Year = ParametrosSistema.Exercicio Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Data '{parExtratoBancario.DataFinal:dd/MM/yyyy}' com ano diferente do exercício [{ParametrosSistema.Exercicio}].")
        End If
        Return True
    End Function

    Private Function ValidarPeriodoExtrato(parExtrato As ExtratoBancarioViewModel, parDataBaseMvto As VBLibrary.DAODatabase, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
        Dim dominio As ExtratoBancario = AutoMapper.Mapper.Map(Of ExtratoBancarioViewModel, ExtratoBancario)(parExtrato)
        Dim viewModel As ProdutoFinanceiroViewModel
        Dim dominios As ICollection(Of ExtratoBancario)
        Dim contaContabilViewModel As GARMETIX.Financeira.Aplicacao.ContaContabilViewModel
        Dim contaContabilServico As GARMETIX.Financeira.Aplicacao.IContaContabilServico
        Dim produtoFinanceiroServico As IProdutoFinanceiroServico

        ' Rejects a period whose start or end lies after the current date and time before any
        ' database lookup.
        If parExtrato.DataInicial > Date.Now OrElse parExtrato.DataFinal > Date.Now Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Período do extrato superior a data atual.")
            Return False
        End If

        ' Zeroed on the mapped copy only, so the DAO lookup by movement date receives 0 instead of
        ' the caller's accounting account, while parExtrato keeps its value.
        dominio.CodigoContaContabil = 0
        dominios = extratoBancarioDao.ObterExtratoBancarioPelaDataMovimentacao(dominio, parDataBaseMvto)
        If dominios.Count > 0 Then
            produtoFinanceiroServico = New ProdutoFinanceiroServico(False)
            viewModel = produtoFinanceiroServico.ObterPorId(parExtrato.IdProdutoFinanceiro, parDataBasePPA)
            contaContabilServico = New GARMETIX.Financeira.Aplicacao.ContaContabilServico(False)
            ' The message reports the product of the statement being imported but the management
            ' unit and account of the first statement already found.
            contaContabilViewModel = contaContabilServico.Obter(dominios.First.CodigoUnidadeGestora, dominios.First.CodigoContaContabil, parDataBaseMvto)

            TratamentoExcecoes.sugRepassaMensagemExcecao("Já existe arquivo importado para:" & vbNewLine _
                                                       & $"Produto Financeiro: {viewModel.Codigo} - {viewModel.Descricao}" & vbNewLine _
                                                       & $"Conta Contábil: {contaContabilViewModel.Codigo}, {contaContabilViewModel.NivelContabil} - {contaContabilViewModel.Descricao}" & vbNewLine _
                                                       & $"Data de Movimentação: {parExtrato.DataInicialMovimentacao:dd/MM/yyyy} a {parExtrato.DataFinalMovimentacao:dd/MM/yyyy}" & vbNewLine _
                                                       & vbNewLine _
                                                       & "Para procedimento de reimportação com arquivo que possua novos lançamentos, com data de movimentação já importada, " _
                                                       & "é necessário realizar a exclusão do arquivo e importar o novo.")
            Return False
        End If

        Return True
    End Function

    Private Function ValidarPeriodoBloqueio(parDataMovimentacao As Date, parIdProdutoFinanceiro As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean
        Dim conciliacoesBloqueioServico As New ConciliacaoBancariaBloqueioServico(False)

        ' The blocking check compares the movement date against the current date and time for the
        ' given financial product.
        Dim resultado = conciliacoesBloqueioServico.ValidarDataBloqueio(parDataMovimentacao, parIdProdutoFinanceiro, Date.Now, parDataBaseMvto)
        If Not resultado Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Data Bloqueio: {parDataMovimentacao:dd/MM/yyyy} .Não é permitido importar movimentações que estejam compreendidos " &
                                                         $"em um período de conciliação bloqueada. Para realizar a importação se faz necessário desbloquear a data desejada.")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Lê o arquivo do extrato (parDiretorio, o caminho do arquivo) pelo leitor do banco e da
    ''' extensão: devolve o extrato com o cabeçalho do arquivo e, em parListaMovimentacao, os seus
    ''' movimentos; Nothing quando o banco não tem leitor ou a conta do arquivo não é a selecionada.
    ''' </summary>
    Public Function ImportarArquivoExtrato(parExtratoBancario As ExtratoBancarioViewModel, parDiretorio As String, parContaBancaria As String, parCodigoBanco As Integer, ByRef parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel), parDataBaseMvto As VBLibrary.DAODatabase, parDataBasePPA As VBLibrary.DAODatabase) As ExtratoBancarioViewModel Implements IExtratoBancarioServico.ImportarArquivoExtrato
        ' The reader is chosen by bank code and upper-cased extension including the dot, e.g.
        ' ".ofx" becomes ".OFX"; no reader means the bank or extension is not supported.
        Dim leitor As ILeituraArquivoOFXServico = LeituraArquivoOFXFactory.Obter(parCodigoBanco, UCase(System.IO.Path.GetExtension(parDiretorio)))
        If leitor Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Não há importação de extrato para o banco {parCodigoBanco:000}.")
            Return Nothing
        End If

        ' Copies of the bank code and account are handed to the reader; the account compared
        ' afterwards is contaBancariaArquivo as it stands after LerArquivoOFX returns.
        Dim codigoBancoArquivo As Integer = parCodigoBanco
        Dim contaBancariaArquivo As String = parContaBancaria
        ' Using disposes the reader once the file has been read, even if reading throws.
        Using leitor
            parListaMovimentacao = leitor.LerArquivoOFX(parDiretorio, codigoBancoArquivo, contaBancariaArquivo, parExtratoBancario)
        End Using

        If Not ValidarContaBancaria(contaBancariaArquivo, parContaBancaria) Then Return Nothing
        Return parExtratoBancario
    End Function

    Private Function ValidarContaBancaria(parContaBancariaExtrato As String, parContaBancaria As String) As Boolean

        ' Compares as Long, so leading zeros are ignored: "0012345" equals "12345"; a value that
        ' is not numeric makes CLng throw an InvalidCastException before any comparison.
        If CLng(parContaBancaria) <> CLng(parContaBancariaExtrato) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"A Conta Bancária que consta no extrato({parContaBancariaExtrato}) é diferente da conta selecionada para importação({parContaBancaria}).")
            Return False
        End If

        Return True
    End Function

End Class
