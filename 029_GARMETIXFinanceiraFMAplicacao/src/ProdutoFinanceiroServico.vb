' Application service for financial products: it reads and writes them through a DAO, maps between
' the domain entity and its view model with AutoMapper, and checks the rules that decide how a
' product may use a bank account and be tied to accounting accounts. The DAO, its factory and the
' log service are Shared, so every instance uses the same objects, and the constructor must run
' before any call because it sets up the AutoMapper maps and the log service. Writes follow one
' path: validation, then mapping, then the entity's own EhValido check, then the DAO write, then a
' log entry in the movement database. Validation failures are handed as messages to
' TratamentoExcecoes.sugRepassaMensagemExcecao, and most checking methods return True whatever
' happens, so their outcome travels only through that call. Many rules depend on the state code in
' ParametrosSistema.UFPrefeitura or in a parameter, and on the financial product type.
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports aplica = GARMETIX.Financeira.Aplicacao


Partial Public Class ProdutoFinanceiroServico
    Implements IProdutoFinanceiroServico, IDisposable

    ''' <summary>
    ''' Shared log service, replaced by every constructor call, so the most recently built instance
    ''' decides which log service all instances write to.
    ''' </summary>
    Private Shared logSistemaServico As aplica.ILogSistemaServico
    ''' <summary>
    ''' Provider name handed to DaoFactories; the mock constructor path overwrites it from
    ''' configuration for the whole class.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Initialised once, when the class is first used, from the default provider name; the mock
    ''' path rebuilds it from the configured name.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Single DAO shared by all instances; every data method below goes through it, and Dispose
    ''' closes it.
    ''' </summary>
    Private Shared produtoFinanceiroDao As IProdutoFinanceiroDao = factory.ProdutoFinanceiroDao

#Region "IDisposable Support"
    ''' <summary>
    ''' Disposes the Shared DAO and log service whatever the flag, so after this every instance of
    ''' the class is working with disposed objects.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        produtoFinanceiroDao.Dispose()
        logSistemaServico.Dispose()
    End Sub

    ' Visual Basic adicionou esse código para implementar corretamente o Modelo Descartável IDisposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere esse código. Coloque o código de limpeza no Dispose(disposing As Boolean).
        Dispose(True)
        ' Follows the standard IDisposable pattern, so the runtime does not also run a finalizer
        ' for this instance.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' With dataProviderMock set, it installs a fixed logged-in user and switches the Shared DAO to
    ''' the provider named by the "DataProviderMock" setting; in either case it then sets up the
    ''' AutoMapper maps and a fresh log service.
    ''' </summary>
    Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' The user must be set before any write, because GerarViewModelLog reads
            ' UsuarioLogadoSistema.Usuario.cdUsuario when building a log entry.
            aplica.UsuarioLogadoSistema.Usuario = New aplica.UsuarioViewModel With
                {
                .cdUsuario = 1,
                .cdUsuarioSistema = 1,
                .nmUsuario = "Teste",
                .nmCompletoUsuario = "Teste",
                .dsEmail = "teste@teste.com",
                .nmUsuarioSistema = "Teste"
                }

            ' Reads the setting from the configuration file of the executing assembly rather than
            ' the host application's default configuration, so the value must sit beside this
            ' assembly.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value()
            ' Factory and DAO are rebuilt in this order because the DAO comes from the factory;
            ' doing it here changes them for every instance, not only this one.
            factory = DaoFactories.GetFactory(provider)
            produtoFinanceiroDao = factory.ProdutoFinanceiroDao

        End If

        ' Must run before any Map call in this class; every read and write below maps between
        ' ProdutoFinanceiro and ProdutoFinanceiroViewModel.
        Call AutoMapperConfig.InicializarAutoMapperProdutoFinanceiro()

        ' Gets the same mock flag, so the log service and the DAO use the same kind of data
        ' source.
        logSistemaServico = New aplica.LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Builds a log entry stamped with the entry-system code, the creating UG, the logged user's
    ''' code, today's date and "Produto Financeiro" as the area, with parTarefa as the text.
    ''' </summary>
    Private Function GerarViewModelLog(ByVal parTarefa As String) As aplica.LogSistemaViewModel
        Return New aplica.LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                                   ParametrosSistema.UGCriacao, aplica.UsuarioLogadoSistema.Usuario.cdUsuario,
                                                   DateTime.Today, "Produto Financeiro", parTarefa)
    End Function

    ''' <summary>
    ''' Fetches by id through the DAO, then maps the entity to the view model; the DAO result is
    ''' passed to the mapper as it is.
    ''' </summary>
    Public Function ObterPorId(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel Implements IProdutoFinanceiroServico.ObterPorId
        Dim produto As ProdutoFinanceiro = produtoFinanceiroDao.ObterPorId(parId, parDataBasePPA)
        Return AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(produto)
    End Function

    ''' <summary>
    ''' Same as ObterPorId but the DAO looks the product up by its business code.
    ''' </summary>
    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel Implements IProdutoFinanceiroServico.ObterPorCodigo
        Dim produto As ProdutoFinanceiro = produtoFinanceiroDao.ObterPorCodigo(parCodigo, parDataBasePPA)
        Return AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(produto)
    End Function

    ''' <summary>
    ''' Looks the product up by accounting account number and maps it the same way as the other
    ''' single-item lookups.
    ''' </summary>
    Public Function ObterPorContaContabil(parContaContabil As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel Implements IProdutoFinanceiroServico.ObterPorContaContabil
        Dim produto As ProdutoFinanceiro = produtoFinanceiroDao.ObterPorContaContabil(parContaContabil, parDataBasePPA)
        Return AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(produto)
    End Function

    ''' <summary>
    ''' Maps each entity the DAO returns into a new list; an empty DAO result gives an empty list.
    ''' </summary>
    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel) Implements IProdutoFinanceiroServico.ObterTodas
        Dim produtos = New List(Of ProdutoFinanceiroViewModel)()
        Dim produto As ProdutoFinanceiroViewModel

        For Each produtoFinanceiro As ProdutoFinanceiro In produtoFinanceiroDao.ObterTodas(parDataBasePPA)
            produto = AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(produtoFinanceiro)
            produtos.Add(produto)
        Next
        Return produtos
    End Function

    ''' <summary>
    ''' Filtered version: type, situation and bank-account flag go to the DAO unchanged, and each
    ''' row is mapped as in the unfiltered version.
    ''' </summary>
    Public Function ObterTodas(parTipo As TipoProdutoFinanceiro, parSituacao As Integer, parPossuiContaBancaria As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel) Implements IProdutoFinanceiroServico.ObterTodas
        Dim produtos = New List(Of ProdutoFinanceiroViewModel)()
        Dim produto As ProdutoFinanceiroViewModel

        For Each produtoFinanceiro As ProdutoFinanceiro In produtoFinanceiroDao.ObterTodas(parTipo, parSituacao, parPossuiContaBancaria, parDataBasePPA)
            produto = AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(produtoFinanceiro)
            produtos.Add(produto)
        Next
        Return produtos
    End Function

    ''' <summary>
    ''' Lists the products tied to one bank account, mapped one by one into a new list.
    ''' </summary>
    Public Function ObterPorContaBancaria(parIdContaBancaria As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel) Implements IProdutoFinanceiroServico.ObterPorContaBancaria
        Dim produtos = New List(Of ProdutoFinanceiroViewModel)()
        Dim produto As ProdutoFinanceiroViewModel

        For Each produtoFinanceiro As ProdutoFinanceiro In produtoFinanceiroDao.ObterPorContaBancaria(parIdContaBancaria, parDataBasePPA)
            produto = AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(produtoFinanceiro)
            produtos.Add(produto)
        Next
        Return produtos
    End Function

    ''' <summary>
    ''' Same as the other overload with the managing unit code passed on to the DAO as an extra
    ''' filter.
    ''' </summary>
    Public Function ObterPorContaBancaria(parIdContaBancaria As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel) Implements IProdutoFinanceiroServico.ObterPorContaBancaria
        Dim produtos = New List(Of ProdutoFinanceiroViewModel)()
        Dim produto As ProdutoFinanceiroViewModel

        For Each produtoFinanceiro As ProdutoFinanceiro In produtoFinanceiroDao.ObterPorContaBancaria(parIdContaBancaria, parCodigoUnidadeGestora, parDataBasePPA)
            produto = AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(produtoFinanceiro)
            produtos.Add(produto)
        Next
        Return produtos
    End Function

    ''' <summary>
    ''' Inserts a new product and returns True only when both the DAO insert and the log write
    ''' succeed; a failed insert returns False without logging.
    ''' </summary>
    Public Function Adicionar(parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel,
                              parUF As String,
                              parExercicio As Integer,
                              parUGCriacao As String,
                              parDatabasePPA As DAODatabase,
                              parDatabaseMovto As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.Adicionar
        ' Runs before the new code is assigned, so the link check inside Validar sees the code the
        ' caller sent; Validar may also set IdContaBancaria to 0 for types without a bank account.
        Call Validar(parProdutoFinanceiroViewModel, parUF, parExercicio, parUGCriacao, parDatabasePPA)

        ' The code is taken from the DAO before mapping, so the stored entity and the log text
        ' both carry the new code.
        parProdutoFinanceiroViewModel.Codigo = GerarCodigo(parDatabasePPA)

        Dim produtoFinanceiro As ProdutoFinanceiro = AutoMapper.Mapper.Map(Of ProdutoFinanceiroViewModel, ProdutoFinanceiro)(parProdutoFinanceiroViewModel)

        ' Second check, on the domain entity; its list of errors is handed on as one message.
        If Not produtoFinanceiro.EhValido() Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(produtoFinanceiro.Erros)
        End If

        If produtoFinanceiroDao.Adicionar(produtoFinanceiro, parDatabasePPA) Then
            ' The log entry goes to the movement database, not the PPA database used for the
            ' product itself, and its result becomes the method's result.
            Return logSistemaServico.Adicionar(GerarViewModelLog("Inserido Produto Financeiro Código:" & parProdutoFinanceiroViewModel.Codigo), parDatabaseMovto)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Same path as Adicionar except that the code the caller sent is kept and the log text says
    ''' "Alterado".
    ''' </summary>
    Public Function Atualizar(parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel,
                              parUF As String,
                              parExercicio As Integer,
                              parUGCriacao As String,
                              parDatabasePPA As DAODatabase,
                              parDatabaseMovto As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.Atualizar
        ' Shares Validar with Adicionar, so both enforce the same bank account, complement and
        ' application rules.
        Call Validar(parProdutoFinanceiroViewModel, parUF, parExercicio, parUGCriacao, parDatabasePPA)

        Dim produtoFinanceiro As ProdutoFinanceiro = AutoMapper.Mapper.Map(Of ProdutoFinanceiroViewModel, ProdutoFinanceiro)(parProdutoFinanceiroViewModel)

        If Not produtoFinanceiro.EhValido() Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(produtoFinanceiro.Erros)
        End If

        If produtoFinanceiroDao.Atualizar(produtoFinanceiro, parDatabasePPA) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog("Alterado Produto Financeiro Código:" & parProdutoFinanceiroViewModel.Codigo), parDatabaseMovto)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Deletes a product only if no accounting account lists it, then logs the removal by id in the
    ''' movement database.
    ''' </summary>
    Public Function Remover(parId As Integer, parDatabasePPA As DAODatabase,
                            parDatabaseMovto As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.Remover

        ' The message is built with &= and handed on only when linked accounts were found.
        Dim mensagem As AutoStringBuilder = ""
        ' False asks for the full list of links, so even links that only-active queries elsewhere
        ' would skip still block the removal.
        Dim infoContasVinculadas = ObterContasContabeisVinculadas(parId, False, parDatabasePPA)

        ' A blank or whitespace-only string means no linked accounts; any other text is shown
        ' under the refusal line.
        If Not String.IsNullOrWhiteSpace(infoContasVinculadas) Then
            mensagem &= "Não é permitido remover um produto financeiro vinculado a conta contábil."
            mensagem &= vbNewLine
            mensagem &= infoContasVinculadas

            Call TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
        End If

        ' Returns False without logging when the DAO delete reports failure.
        If produtoFinanceiroDao.Remover(parId, parDatabasePPA) Then
            Return logSistemaServico.Adicionar(
                GerarViewModelLog("Removido Produto Financeiro ID:" & parId),
                parDatabaseMovto)
        End If

        Return False


    End Function

    ''' <summary>
    ''' Opens the lookup screen over the DAO's product query; the header list and the width list
    ''' both have two items, one per column.
    ''' </summary>
    Public Function Consultar(parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel Implements IProdutoFinanceiroServico.Consultar
        Dim produtoFinanceiroViewModel As New ProdutoFinanceiroViewModel
        ' Arguments in order: connection, SQL, screen title, table, columns to show, view model
        ' properties to fill, column headers, column widths, and a final number passed to the
        ' lookup routine.
        Dim parametroPesquisaTabela As New Utils.ParametroPesquisaTabela(parDataBasePPA.Connect,
                                                                         produtoFinanceiroDao.ObterSQLConsulta(),
                                                                         "Produto Financeiro",
                                                                         "PRODUTO_FINANCEIRO",
                                                                         "CODIGO @DESCRICAO",
                                                                         "Codigo Descricao",
                                                                         "[Código] [Descrição]",
                                                                         "12 50",
                                                                         8000)

        ' The same instance handed to the lookup routine is returned, so the routine fills it;
        ' when it reports no choice the caller gets Nothing.
        If Utils.PesquisaTabela.fugExecutaTelaConsulta(parametroPesquisaTabela, produtoFinanceiroViewModel) Then
            Return produtoFinanceiroViewModel
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Same lookup pattern for product types, filling a TipoProdutoFinanceiroViewModel instead.
    ''' </summary>
    Public Function ConsultarTipoProdutoFinanceiro(parDataBasePPA As DAODatabase) As TipoProdutoFinanceiroViewModel Implements IProdutoFinanceiroServico.ConsultarTipoProdutoFinanceiro
        Dim tipoProdutoViewModel As New TipoProdutoFinanceiroViewModel
        Dim parametroPesquisaTabela As New Utils.ParametroPesquisaTabela(parDataBasePPA.Connect,
                                                                         produtoFinanceiroDao.ObterSQLConsultaTipoProdutoFinanceiro(),
                                                                         "Tipo Produto Financeiro",
                                                                         "TIPO_PRODUTO_FINANCEIRO",
                                                                         "CODIGO @DESCRICAO",
                                                                         "Codigo Descricao",
                                                                         "[Código] [Descrição]",
                                                                         "12 50",
                                                                         8000)

        If Utils.PesquisaTabela.fugExecutaTelaConsulta(parametroPesquisaTabela, tipoProdutoViewModel) Then
            Return tipoProdutoViewModel
        End If
        Return Nothing
    End Function



    ''' <summary>
    ''' Lookup restricted by bank, agency, bank account and type, whose query the DAO builds from
    ''' those four values.
    ''' </summary>
    Public Function ConsultarPorBancoAgenciaContaBancariaTipo(
        ByVal parCodigoBanco As Short,
        ByVal parCodigoAgencia As Short,
        ByVal parIdContaBancaria As Integer,
        ByVal parTipo As Integer,
        ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel Implements IProdutoFinanceiroServico.ConsultarPorBancoAgenciaContaBancariaTipo
        Dim produtoFinanceiroViewModel As New ProdutoFinanceiroViewModel
        ' Five headers match the five widths "7 48 7 7 14", but only Codigo and Descricao are
        ' copied back into the view model.
        Dim parametroPesquisaTabela As New Utils.ParametroPesquisaTabela(parDataBasePPA.Connect,
                                                                         produtoFinanceiroDao.ObterSQLConsultaPorBancoAgenciaContaBancariaTipo(parCodigoBanco, parCodigoAgencia, parIdContaBancaria, parTipo),
                                                                         "Produto Financeiro",
                                                                         "PRODUTO_FINANCEIRO",
                                                                         "CODIGO @DESCRICAO BANCO AGENCIA CONTA_CORRENTE",
                                                                         "Codigo Descricao",
                                                                         "[Código] [Descrição] [Banco] [Agência] [Conta Corrente]",
                                                                         "7 48 7 7 14",
                                                                         8500)

        If Utils.PesquisaTabela.fugExecutaTelaConsulta(parametroPesquisaTabela, produtoFinanceiroViewModel) Then
            Return produtoFinanceiroViewModel
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Lookup restricted to one bank account; six headers match six widths, and the type column is
    ''' shown but not copied back.
    ''' </summary>
    Public Function ConsultarPorContaBancaria(parIdContaBancaria As Integer,
                                              parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel Implements IProdutoFinanceiroServico.ConsultarPorContaBancaria
        Dim produtoFinanceiroViewModel As New ProdutoFinanceiroViewModel
        Dim parametroPesquisaTabela As New Utils.ParametroPesquisaTabela(parDataBasePPA.Connect,
                                                                         produtoFinanceiroDao.ObterSQLConsultaPorContaBancaria(parIdContaBancaria),
                                                                         "Produto Financeiro",
                                                                         "PRODUTO_FINANCEIRO",
                                                                         "CODIGO @DESCRICAO TIPO BANCO AGENCIA CONTA_CORRENTE",
                                                                         "Codigo Descricao",
                                                                         "[Código] [Descrição] [Tipo] [Banco] [Agência] [Conta Corrente]",
                                                                         "7 48 20 7 7 14",
                                                                         10000)

        If Utils.PesquisaTabela.fugExecutaTelaConsulta(parametroPesquisaTabela, produtoFinanceiroViewModel) Then
            Return produtoFinanceiroViewModel
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The DAO supplies the next code; Adicionar and AdicionarMigracao both call this just before
    ''' mapping.
    ''' </summary>
    Public Function GerarCodigo(parDataBasePPA As DAODatabase) As Integer Implements IProdutoFinanceiroServico.GerarCodigo
        Return produtoFinanceiroDao.GerarCodigo(parDataBasePPA)
    End Function

    ''' <summary>
    ''' Builds the TCE/TCM section of the product info text, or an empty string when neither TCE
    ''' rule applies to the current state.
    ''' </summary>
    Private Function MontarInformacoesAdicionaisTCE(
        ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel,
        ByVal parDataBasePA As DAODatabase) As String

        Dim strBuilder As AutoStringBuilder = ""
        ' Uses the state from ParametrosSistema rather than a parameter, so the text follows the
        ' configured municipality. For example, with "PR" and type ContaMovimento this is True
        ' while the RS rule is False, so only the bank-account-type line is added.
        Dim _usarTipoContaBancariaTCE = UtilizarTipoContaBancariaTCE(ParametrosSistema.UFPrefeitura, parProdutoFinanceiroViewModel.Tipo)
        Dim _usarContaTC = UtilizarTipoContaTC(ParametrosSistema.UFPrefeitura)

        ' Both flags are tested before the header is written, so the header appears only when at
        ' least one detail line follows.
        If _usarTipoContaBancariaTCE Or _usarContaTC Then
            strBuilder &= vbNewLine
            strBuilder &= vbNewLine
            strBuilder &= String.Format("Dados TCE/TCM:{0}", vbNewLine)
            strBuilder &= "---------------------------------------------------------"
            If _usarTipoContaBancariaTCE Then
                Dim tipoContaBancariaServico As ITipoContaBancariaServico = New TipoContaBancariaServico()
                ' Looks the TCE account type up by id and state; if it is not found the line still
                ' appears, with an empty value after the colon.
                Dim tipoContaBancariaViewModel As TipoContaBancariaViewModel = tipoContaBancariaServico.Obter(parProdutoFinanceiroViewModel.IdTipoContaTCE, ParametrosSistema.UFPrefeitura, parDataBasePA)
                strBuilder &= vbNewLine
                strBuilder &= String.Format("Tipo de Conta Bancária: {0}", If(tipoContaBancariaViewModel IsNot Nothing, tipoContaBancariaViewModel.dsCodigoTCE, ""))
            End If
            If _usarContaTC Then
                Dim tipoContaServico As ITipoContaTCEServico = New TipoContaTCEServico
                strBuilder &= vbNewLine
                ' Added only for "RS"; the description comes from the product's CodigoTipoContaTC.
                strBuilder &= String.Format("Tipo de Conta TCE: {0}", tipoContaServico.ObterDescricao(parProdutoFinanceiroViewModel.CodigoTipoContaTC))
            End If
        End If
        Return strBuilder

    End Function

    ''' <summary>
    ''' O texto de informações do produto (dica da tela): código, descrição, tipo e datas, os dados
    ''' da conta bancária e os do TCE/TCM. Returns "" for Nothing.
    ''' </summary>
    Public Function MontarInformacoesAdicionais(parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, parDataBasePA As DAODatabase) As String Implements IProdutoFinanceiroServico.MontarInformacoesAdicionais
        ' Product lines first, then the bank account section, then the TCE section, each built by
        ' its own helper.
        If parProdutoFinanceiroViewModel Is Nothing Then Return ""

        Dim strBuilder As AutoStringBuilder = ""
        strBuilder &= $"Produto Financeiro: {vbCrLf}"
        strBuilder &= $"---------------------------------------------------------{vbCrLf}"
        strBuilder &= $"Código: {parProdutoFinanceiroViewModel.Codigo} - {parProdutoFinanceiroViewModel.Descricao}{vbCrLf}"
        strBuilder &= $"Tipo: {Utils.FuncoesGerais.FugObterDescricaoEnumerador(parProdutoFinanceiroViewModel.Tipo)}{vbCrLf}"
        strBuilder &= $"Data de Abertura: {parProdutoFinanceiroViewModel.DataAbertura:dd/MM/yyyy}"
        ' An unset Date holds Date.MinValue, so the closing line appears only when a real closing
        ' date was stored.
        If parProdutoFinanceiroViewModel.DataEncerramento > Date.MinValue Then
            strBuilder &= $"{vbCrLf}Data de Encerramento: {parProdutoFinanceiroViewModel.DataEncerramento:dd/MM/yyyy}"
        End If
        ' Both helpers begin with their own line breaks, so they can be added straight after the
        ' last date without a separator here.
        strBuilder &= MontarInformacoesContaBancaria(parProdutoFinanceiroViewModel, parDataBasePA)
        strBuilder &= MontarInformacoesAdicionaisTCE(parProdutoFinanceiroViewModel, parDataBasePA)
        Return strBuilder
    End Function

    ''' <summary>
    ''' Adds the bank account's own info text, from ContaBancariaServico, when the product's
    ''' IdContaBancaria finds an account; otherwise returns an empty string.
    ''' </summary>
    Private Function MontarInformacoesContaBancaria(
        ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel,
        ByVal parDataBasePA As DAODatabase
        ) As String
        Dim contaBancariaServico As ContaBancariaServico = New ContaBancariaServico
        Dim strBuilder As AutoStringBuilder = ""

        Dim contaBancariaViewModel As ContaBancariaViewModel = contaBancariaServico.ObterPorId(parProdutoFinanceiroViewModel.IdContaBancaria, parDataBasePA)

        If contaBancariaViewModel IsNot Nothing Then
            ' Two line breaks leave a blank line between the product lines and the account text.
            strBuilder &= vbNewLine
            strBuilder &= vbNewLine
            strBuilder &= contaBancariaServico.MontarInformacoesAdicionais(contaBancariaViewModel, parDataBasePA)
        End If
        Return strBuilder
    End Function

    ''' <summary>
    ''' Maps each type's description to its numeric value for filling lists; Dictionary.Add throws
    ''' if two enum members share a description.
    ''' </summary>
    Public Function ObterListaTipo() As Dictionary(Of String, Short) Implements IProdutoFinanceiroServico.ObterListaTipo
        Dim dictionaryProdutoFinanceiroPorTipo As New Dictionary(Of String, Short)
        Dim valoresdoEnumerador As Array = [Enum].GetValues(GetType(TipoProdutoFinanceiro))
        For Each valor In valoresdoEnumerador
            ' valor is an Object holding the enum value; it is converted implicitly to Short for
            ' the dictionary value.
            dictionaryProdutoFinanceiroPorTipo.Add(Utils.FuncoesGerais.FugObterDescricaoEnumerador(valor), valor)
        Next
        Return dictionaryProdutoFinanceiroPorTipo
    End Function

    ''' <summary>
    ''' Returns the enum member equal to parTipo, or 0 when no member has that value.
    ''' </summary>
    Private Function ConverterTipoShortParaEnum(
        ByVal parTipo As Short) As TipoProdutoFinanceiro
        Dim valores As Array = [Enum].GetValues(GetType(TipoProdutoFinanceiro))
        For Each valor In valores
            If valor = parTipo Then

                Return valor
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The six bank-based types need a bank account; any other type, such as Caixa, returns False,
    ''' and Validar then clears the account id.
    ''' </summary>
    Public Function UtilizarContaBancaria(
        ByVal parTipo As TipoProdutoFinanceiro) As Boolean Implements IProdutoFinanceiroServico.UtilizarContaBancaria
        Return parTipo = TipoProdutoFinanceiro.ContaMovimento _
                Or parTipo = TipoProdutoFinanceiro.Poupanca Or parTipo = TipoProdutoFinanceiro.FundoInvestimento _
                Or parTipo = TipoProdutoFinanceiro.TituloPublico Or parTipo = TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras _
                Or parTipo = TipoProdutoFinanceiro.CertificadoDepositoBancario

    End Function

    ''' <summary>
    ''' Enabled only while the DAO finds no link between the product and that bank account through
    ''' an accounting account; Validar refuses to save in the same case.
    ''' </summary>
    Public Function HabilitarContaBancaria(ByVal parId As Integer, ByVal parContaBancariaId As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.HabilitarContaBancaria
        Return Not produtoFinanceiroDao.VerificarVinculoContaContabil(parId, parContaBancariaId, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Same answer as UtilizarContaBancaria for every type.
    ''' </summary>
    Public Function PreencherContaBancaria(ByVal parTipo As TipoProdutoFinanceiro) As Boolean Implements IProdutoFinanceiroServico.PreencherContaBancaria
        Return UtilizarContaBancaria(parTipo)
    End Function

    ''' <summary>
    ''' Same six types as UtilizarContaBancaria, checked separately so either rule can change alone.
    ''' </summary>
    Public Function UtilizarTipoConta(
        ByVal parTipo As TipoProdutoFinanceiro) As Boolean Implements IProdutoFinanceiroServico.UtilizarTipoConta
        Return parTipo = TipoProdutoFinanceiro.ContaMovimento _
                Or parTipo = TipoProdutoFinanceiro.Poupanca Or parTipo = TipoProdutoFinanceiro.FundoInvestimento _
                Or parTipo = TipoProdutoFinanceiro.TituloPublico Or parTipo = TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras _
                Or parTipo = TipoProdutoFinanceiro.CertificadoDepositoBancario
    End Function

    ''' <summary>
    ''' Fixed list of ten account kinds with values 0 to 9; parValorDefault comes back as 0, the
    ''' value of the first entry.
    ''' </summary>
    Public Function ObterListaTipoConta(ByRef parValorDefault As Integer) As Dictionary(Of String, Short) Implements IProdutoFinanceiroServico.ObterListaTipoConta
        Dim dictionaryTipoProdutoFinanceiro As New Dictionary(Of String, Short)
        dictionaryTipoProdutoFinanceiro.Add("Conta Corrente - P. Física", 0)
        dictionaryTipoProdutoFinanceiro.Add("Conta Simples - P.Física", 1)
        dictionaryTipoProdutoFinanceiro.Add("Conta Corrente - P. Jurídica", 2)
        dictionaryTipoProdutoFinanceiro.Add("Entidades Públicas", 3)
        dictionaryTipoProdutoFinanceiro.Add("Poupança", 4)
        dictionaryTipoProdutoFinanceiro.Add("Poupança - P.Jurídica", 5)
        dictionaryTipoProdutoFinanceiro.Add("Conta CAIXA fácil", 6)
        dictionaryTipoProdutoFinanceiro.Add("Poupança Crédito Imobiliário", 7)
        dictionaryTipoProdutoFinanceiro.Add("Conta Investimento - P.Física", 8)
        dictionaryTipoProdutoFinanceiro.Add("Conta Investimento - P.Jurídica", 9)
        parValorDefault = 0
        Return dictionaryTipoProdutoFinanceiro

    End Function

    ''' <summary>
    ''' Order matters: Caixa is refused first, so even in PR or SC a cash product never uses an
    ''' applied balance.
    ''' </summary>
    Public Function UtilizarSaldoAplicado(ByVal parTipo As TipoProdutoFinanceiro) As Boolean Implements IProdutoFinanceiroServico.UtilizarSaldoAplicado
        If parTipo = TipoProdutoFinanceiro.Caixa Then
            Return False
        End If

        ' In PR and SC every type other than Caixa uses it; for example Poupanca returns True in
        ' "SC" but False in "ES".
        If ParametrosSistema.UFPrefeitura = "PR" Or
           ParametrosSistema.UFPrefeitura = "SC" Then
            Return True
        End If

        ' In other states only ContaMovimento uses an applied balance.
        Return parTipo = TipoProdutoFinanceiro.ContaMovimento
    End Function

    ''' <summary>
    ''' True only in ES from exercise 2019 on, for the five investment types, and then only when the
    ''' bank code is 21; every other case returns False.
    ''' </summary>
    Public Function UtilizarComplementoBancario(parUF As String, parExercicio As Integer, parTipo As TipoProdutoFinanceiro, parCodigoBanco As Integer) As Boolean Implements IProdutoFinanceiroServico.UtilizarComplementoBancario

        If parUF = "ES" AndAlso
          parExercicio >= 2019 AndAlso
          (parTipo = TipoProdutoFinanceiro.FundoInvestimento OrElse
          parTipo = TipoProdutoFinanceiro.CertificadoDepositoBancario OrElse
          parTipo = TipoProdutoFinanceiro.Poupanca OrElse
          parTipo = TipoProdutoFinanceiro.TituloPublico OrElse
          parTipo = TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras) Then

            Return (parCodigoBanco = 21)

        End If

        Return False
    End Function

    ''' <summary>
    ''' True only in ES from exercise 2017 on, for the five investment types, and only when the unit
    ''' parUG is marked with idRPPS "S"; ValidarPreenchimentoAplicacaoFinanceira uses this to
    ''' require an application type.
    ''' </summary>
    Public Function UtilizarTipoAplicacaoFinanceiraTCE(parUF As String, parExercicio As Integer, parTipo As TipoProdutoFinanceiro, parUG As String, parDatabaseMvtoODBC As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.UtilizarTipoAplicacaoFinanceiraTCE
        If parUF = "ES" AndAlso
          parExercicio >= 2017 AndAlso
          (parTipo = TipoProdutoFinanceiro.FundoInvestimento OrElse
          parTipo = TipoProdutoFinanceiro.CertificadoDepositoBancario OrElse
          parTipo = TipoProdutoFinanceiro.Poupanca OrElse
          parTipo = TipoProdutoFinanceiro.TituloPublico OrElse
          parTipo = TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras) Then
            ' The two False arguments go to UnidadeGestoraServico.Obter as given; an unknown unit
            ' gives Nothing, and the method then returns False.
            Dim ug = New aplica.UnidadeGestoraServico().Obter(parUG, parDatabaseMvtoODBC, False, False)
            If ug IsNot Nothing Then
                Return (ug.idRPPS = "S")
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' The TCE bank account type applies in PR, PE and SP for every type except Caixa;
    ''' MontarInformacoesAdicionaisTCE uses it to decide whether to print that line.
    ''' </summary>
    Public Function UtilizarTipoContaBancariaTCE(
        ByVal parUF As String,
        ByVal parTipo As TipoProdutoFinanceiro) As Boolean Implements IProdutoFinanceiroServico.UtilizarTipoContaBancariaTCE
        Return (parUF = "PR" Or
            parUF = "PE" Or
            parUF = "SP") _
        AndAlso
        parTipo <> TipoProdutoFinanceiro.Caixa

    End Function

    ''' <summary>
    ''' Only "RS" uses the TCE account type line in the info text.
    ''' </summary>
    Public Function UtilizarTipoContaTC(
        parUF As String) As Boolean Implements IProdutoFinanceiroServico.UtilizarTipoContaTC
        Return parUF = "RS"
    End Function

    ''' <summary>
    ''' As verificações do produto antes de gravá-lo, as de AdicionarMigracao e as do TCE: a conta
    ''' bancária (zerada nos tipos que não a usam, obrigatória nos outros, inalterável depois de
    ''' vinculada a conta contábil, com banco e agência ativos), o complemento bancário e a aplicação
    ''' financeira.
    ''' </summary>
    Private Function Validar(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parUF As String, ByVal parExercicio As Integer, ByVal parUGCriacao As String, ByVal parDatabasePPA As DAODatabase) As Boolean
        ' Writes straight into the caller's view model, so after Adicionar or Atualizar the caller
        ' sees IdContaBancaria as 0 for types without a bank account.
        If Not UtilizarContaBancaria(parProdutoFinanceiroViewModel.Tipo) Then
            parProdutoFinanceiroViewModel.IdContaBancaria = 0
        ElseIf parProdutoFinanceiroViewModel.IdContaBancaria = 0 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta bancária não informada.")
        End If
        ' Uses the product code, not its id, together with the account id that may have just been
        ' cleared.
        Call VerificarAlteracaoContaBancariaVinculadaContaContabil(parProdutoFinanceiroViewModel.Codigo, parProdutoFinanceiroViewModel.IdContaBancaria, parDatabasePPA)
        ' Runs after the account id is settled, so a cleared id is looked up as it stands.
        Call ValidarBancoAgenciaDaContaBancaria(parProdutoFinanceiroViewModel, parDatabasePPA)
        Call ValidarPreenchimentoComplementoBancario(parProdutoFinanceiroViewModel, parUF, parExercicio)
        Call ValidarPreenchimentoAplicacaoFinanceira(parProdutoFinanceiroViewModel, parUF, parExercicio, parUGCriacao, parDatabasePPA)
        Return True
    End Function

    ''' <summary>
    ''' Asks for a complement type when UtilizarComplementoBancario applies and
    ''' IdTipoComplementoBancario is still 0.
    ''' </summary>
    Private Function ValidarPreenchimentoComplementoBancario(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parUF As String, ByVal parExercicio As Integer) As Boolean
        If UtilizarComplementoBancario(parUF, parExercicio, parProdutoFinanceiroViewModel.Tipo, parProdutoFinanceiroViewModel.IdContaBancaria) AndAlso parProdutoFinanceiroViewModel.IdTipoComplementoBancario = 0 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Selecione o tipo de complemento bancário.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Applies only when UtilizarTipoAplicacaoFinanceiraTCE holds; the application type must be
    ''' chosen, and the fund check follows.
    ''' </summary>
    Private Function ValidarPreenchimentoAplicacaoFinanceira(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parUF As String, ByVal parExercicio As Integer, ByVal parUGCriacao As String, ByVal parDatabasePPA As DAODatabase) As Boolean
        If UtilizarTipoAplicacaoFinanceiraTCE(parUF, parExercicio, parProdutoFinanceiroViewModel.Tipo, parUGCriacao, parDatabasePPA) Then
            If parProdutoFinanceiroViewModel.IdTipoAplicacaoFinanceiro = 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Selecione o tipo de aplicação financeira.")
            End If
            Dim fundoInvestimentoServico = New aplica.FundoInvestimentoServico()
            ' FundoInvestimentoServico decides from the chosen application type whether a fund is
            ' required; if it says so, the fund message is handed on.
            If fundoInvestimentoServico.PreencherObrigatorio(parProdutoFinanceiroViewModel.IdTipoAplicacaoFinanceiro) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Selecione o fundo de investimento.")
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns a text listing the product's linked accounts; 0 fills the position where the other
    ''' caller of this DAO method passes the current accounting account code.
    ''' </summary>
    Public Function ObterContasContabeisVinculadas(ByVal parId As Integer, parSomenteAtivos As Boolean, ByVal parDataBasePPA As DAODatabase) As String Implements IProdutoFinanceiroServico.ObterContasContabeisVinculadas
        Return produtoFinanceiroDao.ObterOutrasContasContabeisVinculadas(parId, 0, parSomenteAtivos, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Only ContaMovimento products are checked; for other types no query runs and Nothing comes
    ''' back.
    ''' </summary>
    Private Function VerificarSePossuiContaBancariaComTipoContaMovimento(parCodigo As Integer,
                                                             parIdContaBancaria As Integer,
                                                             parTipo As Short,
                                                             parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel
        If parTipo = TipoProdutoFinanceiro.ContaMovimento Then
            ' The DAO looks for another movement product already using this bank account, given
            ' the product code and the account id.
            Dim retorno = produtoFinanceiroDao.VerificarSePossuiContaBancariaComTipoContaMovimento(parCodigo, parIdContaBancaria, parDataBasePPA)
            Return AutoMapper.Mapper.Map(Of ProdutoFinanceiro, ProdutoFinanceiroViewModel)(retorno)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' When a movement product already uses the bank account, hands on a message naming that
    ''' product as "code - description."; the method returns True in every case.
    ''' </summary>
    Public Function PermitirRelacionarContaBancaria(parCodigo As Integer,
                                                    parIdContaBancaria As Integer,
                                                    parTipo As Short,
                                                    parDataBasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.PermitirRelacionarContaBancaria
        Dim mensagem As String = ""
        Dim produtoFinanceiroTipoMovimento As ProdutoFinanceiroViewModel
        produtoFinanceiroTipoMovimento = VerificarSePossuiContaBancariaComTipoContaMovimento(parCodigo, parIdContaBancaria, parTipo, parDataBasePPA)

        If produtoFinanceiroTipoMovimento IsNot Nothing Then
            mensagem &= "Conta bancária vinculada ao produto financeiro"
            mensagem &= vbNewLine
            mensagem &= String.Format("{0} - {1}.", produtoFinanceiroTipoMovimento.Codigo, produtoFinanceiroTipoMovimento.Descricao)
            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Refuses a change when the DAO finds that this product code and bank account are tied to an
    ''' accounting account.
    ''' </summary>
    Private Function VerificarAlteracaoContaBancariaVinculadaContaContabil(ByVal parCodigo As Integer, ByVal parContaBancariaId As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean
        If produtoFinanceiroDao.VerificarVinculoContaContabil(parCodigo, parContaBancariaId, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido alterar conta bancária de produto financeiro relacionado a uma conta contábil.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks that the product's bank account has an existing, active bank and agency, unless the
    ''' product is already saved and linked to accounting accounts.
    ''' </summary>
    Private Function ValidarBancoAgenciaDaContaBancaria(parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel,
                                                        parDataBasePPA As DAODatabase) As Boolean

        Dim bancoServico As aplica.IBancoServico = New aplica.BancoServico
        Dim agenciaServico As aplica.IAgenciaServico = New aplica.AgenciaServico
        Dim contaBancariaServico As IContaBancariaServico = New ContaBancariaServico

        ' New products (Id 0) always get the bank checks; a saved product with linked accounts
        ' skips them and returns True at once.
        If parProdutoFinanceiroViewModel.Id > 0 AndAlso VerificarSePossuiContasContabeisVinculadas(parProdutoFinanceiroViewModel.Id, parDataBasePPA) Then
            Return True
        End If

        ' If the account id finds no account, for example after Validar cleared it, no bank or
        ' agency check runs.
        Dim contaBancaria As ContaBancariaViewModel = contaBancariaServico.ObterPorId(parProdutoFinanceiroViewModel.IdContaBancaria, parDataBasePPA)

        If contaBancaria IsNot Nothing Then

            Dim banco As aplica.BancoViewModel = bancoServico.ObterPorId(contaBancaria.IdBanco, parDataBasePPA)

            If banco Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Bancária não possui Banco, favor verificar o cadastro.")
            End If

            ' The IsNot Nothing guard keeps the inactive check from reading Ativo on a missing
            ' bank, and the agency checks below follow the same pattern.
            If banco IsNot Nothing AndAlso banco.Ativo = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Bancária está com o Banco inativo, favor verificar o cadastro.")
            End If

            Dim agencia As aplica.AgenciaViewModel = agenciaServico.ObterAgencia(contaBancaria.IdAgencia, parDataBasePPA)

            If agencia Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Bancária não possui Agência, favor verificar o cadastro.")
            End If

            If agencia IsNot Nothing AndAlso agencia.Ativo = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Bancária está com Agência inativa, favor verificar o cadastro.")
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' The seven subject groups whose accounting accounts may carry a financial product; though
    ''' Private, it is reachable through the interface it implements.
    ''' </summary>
    Private Function ObterGruposPermitidosProdutoFinanceiro() As List(Of enuCodigoGruposAssuntoPlano) Implements IProdutoFinanceiroServico.ObterGruposPermitidosProdutoFinanceiro
        Return New List(Of enuCodigoGruposAssuntoPlano) From
        {enuCodigoGruposAssuntoPlano.Caixa_Moeda_Corrente,
         enuCodigoGruposAssuntoPlano.CaixaCodigoDeAcesso,
         enuCodigoGruposAssuntoPlano.DepositoCaixaEconomicaFederal_LCI,
         enuCodigoGruposAssuntoPlano.ConvenioPagamento_Poupanca,
         enuCodigoGruposAssuntoPlano.AplicacaoFinanceira_CDB_Conta_Investimento,
         enuCodigoGruposAssuntoPlano.ConvenioPagamento_PoupancaPessoaFisica,
         enuCodigoGruposAssuntoPlano.ConvenioPagamento_PoupancaPessoaJuridica}
    End Function

    ''' <summary>
    ''' True when an analytic account's comma-separated group list holds at least one allowed group;
    ''' synthetic accounts and blank lists return False.
    ''' </summary>
    Public Function Utilizar(
        ByVal parListaGrupoAssunto As String,
        ByVal parContaAnalitica As Boolean) As Boolean Implements IProdutoFinanceiroServico.Utilizar
        If parContaAnalitica AndAlso Not String.IsNullOrWhiteSpace(parListaGrupoAssunto) Then
            Dim listaGrupoAssuntoPodeter As List(Of enuCodigoGruposAssuntoPlano) = ObterGruposPermitidosProdutoFinanceiro()
            Dim listaGrupoAssuntoContaContabil As String() = parListaGrupoAssunto.Split(",")

            For Each grupoAssuntoContaContabil In listaGrupoAssuntoContaContabil
                ' Each entry is converted with CInt, so an entry that is not a number throws; the
                ' first entry found in the allowed list returns True.
                If listaGrupoAssuntoPodeter.Contains(CInt(grupoAssuntoContaContabil)) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps an account's comma-separated group codes to the product type the account expects,
    ''' returning -1 for Nothing or when no entry matches.
    ''' </summary>
    Public Function ObterTipoProdutoFinanceiroContaContabil(ByVal parListaGrupoAssunto As String) As TipoProdutoFinanceiro Implements IProdutoFinanceiroServico.ObterTipoProdutoFinanceiroContaContabil
        If parListaGrupoAssunto Is Nothing Then
            Return -1
        End If
        Dim listaGrupoAssuntoContaContabil As String() = parListaGrupoAssunto.Split(",")

        For Each grupoAssuntoContaContabil In listaGrupoAssuntoContaContabil

            ' Each entry is compared with the groups in this fixed order, and the first entry that
            ' matches any of the seven groups decides the result.
            If grupoAssuntoContaContabil = enuCodigoGruposAssuntoPlano.Caixa_Moeda_Corrente Then
                Return TipoProdutoFinanceiro.ContaMovimento
            End If

            If grupoAssuntoContaContabil = enuCodigoGruposAssuntoPlano.CaixaCodigoDeAcesso Then
                Return TipoProdutoFinanceiro.Caixa
            End If

            If grupoAssuntoContaContabil = enuCodigoGruposAssuntoPlano.ConvenioPagamento_Poupanca Then
                Return TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras
            End If

            If grupoAssuntoContaContabil = enuCodigoGruposAssuntoPlano.ConvenioPagamento_PoupancaPessoaJuridica Then
                Return TipoProdutoFinanceiro.Poupanca
            End If

            If grupoAssuntoContaContabil = enuCodigoGruposAssuntoPlano.AplicacaoFinanceira_CDB_Conta_Investimento Then
                Return TipoProdutoFinanceiro.CertificadoDepositoBancario
            End If

            If grupoAssuntoContaContabil = enuCodigoGruposAssuntoPlano.ConvenioPagamento_PoupancaPessoaFisica Then
                Return TipoProdutoFinanceiro.FundoInvestimento
            End If

            If grupoAssuntoContaContabil = enuCodigoGruposAssuntoPlano.DepositoCaixaEconomicaFederal_LCI Then
                Return TipoProdutoFinanceiro.TituloPublico
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Reverse of ObterTipoProdutoFinanceiroContaContabil: gives the subject group for a product
    ''' type through the ByRef parameter.
    ''' </summary>
    Public Function ObterNivelContabilTipoProdutoFinanceiro(
        ByVal parTipoProdutoFinanceiro As TipoProdutoFinanceiro,
        ByRef parGrupoAssunto As enuCodigoGruposAssuntoPlano) As Boolean Implements IProdutoFinanceiroServico.ObterNivelContabilTipoProdutoFinanceiro
        ' Cleared first, so the caller gets 0 when the type has no group and the method returns
        ' False.
        parGrupoAssunto = 0
        Select Case parTipoProdutoFinanceiro
            Case TipoProdutoFinanceiro.ContaMovimento
                parGrupoAssunto = enuCodigoGruposAssuntoPlano.Caixa_Moeda_Corrente
            Case TipoProdutoFinanceiro.Caixa
                parGrupoAssunto = enuCodigoGruposAssuntoPlano.CaixaCodigoDeAcesso
            Case TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras
                parGrupoAssunto = enuCodigoGruposAssuntoPlano.ConvenioPagamento_Poupanca
            Case TipoProdutoFinanceiro.Poupanca
                parGrupoAssunto = enuCodigoGruposAssuntoPlano.ConvenioPagamento_PoupancaPessoaJuridica
            Case TipoProdutoFinanceiro.CertificadoDepositoBancario
                parGrupoAssunto = enuCodigoGruposAssuntoPlano.AplicacaoFinanceira_CDB_Conta_Investimento
            Case TipoProdutoFinanceiro.FundoInvestimento
                parGrupoAssunto = enuCodigoGruposAssuntoPlano.ConvenioPagamento_PoupancaPessoaFisica
            Case TipoProdutoFinanceiro.TituloPublico
                parGrupoAssunto = enuCodigoGruposAssuntoPlano.DepositoCaixaEconomicaFederal_LCI
            Case Else
                Return False
        End Select

        ' Each case above sets a named enum member, so the seven mapped types end here with True.
        Return System.Enum.IsDefined(GetType(enuCodigoGruposAssuntoPlano), parGrupoAssunto)

    End Function

    ''' <summary>
    ''' Checks a product against the accounting account it is being tied to; when the account's
    ''' groups do not allow products, a product that is supplied anyway is rejected.
    ''' </summary>
    Public Function ValidarProdutoFinanceiroContaContabil(
        ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel,
        ByVal parAtivada As Boolean,
        ByVal parContaAnalitica As Boolean,
        ByVal parCdContaContabil As Integer,
        ByVal parDataVigencia As Date,
        ByVal parNivelContabil As String,
        ByVal parListaGrupoConta As String,
        ByVal parCodigoAnteriorProdutoFinanceiro As Integer,
        ByVal parFonteRecurso As Integer,
        ByVal parCodigoAplicacao As Integer,
        ByVal parDataBasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.ValidarProdutoFinanceiroContaContabil

        ' Only analytic accounts whose groups include an allowed one reach the product checks; in
        ' that case a missing product returns False.
        If Utilizar(parListaGrupoConta, parContaAnalitica) Then
            If parProdutoFinanceiroViewModel Is Nothing Then
                Return False
            End If
            VerificarTipoValidoProdutoFinanceiroContaContabil(parProdutoFinanceiroViewModel, parListaGrupoConta)

            ' A Date compared with Nothing is compared with Date.MinValue, so the closing check
            ' runs only when a closing date is set.
            If parProdutoFinanceiroViewModel.DataEncerramento > Nothing Then
                VerificarDataEncerramentoProdutoFinanceiroContaContabil(parProdutoFinanceiroViewModel.Codigo, parCodigoAnteriorProdutoFinanceiro, parAtivada, parProdutoFinanceiroViewModel.DataEncerramento)

            End If

            ' Runs before the activation branch, so a product that differs between the account's
            ' validity periods is refused even for an inactive link.
            VerificarPermissaoParaAlterarProdutoFinanceiro(parProdutoFinanceiroViewModel.Id, parCdContaContabil, parDataVigencia, parDataBasePPA)

            If parAtivada Then

                ' In SP, for validity years 2014 to 2021, the overload that also takes the
                ' resource source and application code decides whether the product is linked
                ' elsewhere.
                If ParametrosSistema.UFPrefeitura = "SP" AndAlso Year(parDataVigencia) >= 2014 AndAlso Year(parDataVigencia) <= 2021 Then
                    VerificarProdutoFinanceiroJaRelacionadoOutraContaContabil(parProdutoFinanceiroViewModel.Id, parCdContaContabil, parFonteRecurso, parCodigoAplicacao, parDataBasePPA)
                Else
                    ' Elsewhere the check is skipped only when the state allows sharing movement
                    ' products and the product is ContaMovimento. For example, "RS" with
                    ' ContaMovimento skips it, while "RS" with Poupanca and "ES" with
                    ' ContaMovimento both run it.
                    If Not EhPermitidoVincularProdutoFinanceiroDeOutraContaMovimento() OrElse parProdutoFinanceiroViewModel.Tipo <> TipoProdutoFinanceiro.ContaMovimento Then
                        VerificarProdutoFinanceiroJaRelacionadoOutraContaContabil(parProdutoFinanceiroViewModel.Id, parCdContaContabil, parDataBasePPA)
                    End If
                End If


            End If
            ' Runs for every product that passed the group gate, whether or not the link is
            ' active.
            VerificarDataVigenciaProdutoFinanceiroContaContabil(parProdutoFinanceiroViewModel.DataAbertura, parDataVigencia)
        Else

            If parProdutoFinanceiroViewModel IsNot Nothing Then

                ' Tells the user which reason applies: the account is synthetic, or it is analytic
                ' but its groups do not allow products.
                If Not parContaAnalitica Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Contábil sintética não permite produto financeiro.")
                Else
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Produto financeiro não pode ser usado com este grupo de assunto.")
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' SP variant: the DAO answers yes or no using the resource source and application code, and
    ''' the message then lists every account linked to the product.
    ''' </summary>
    Private Function VerificarProdutoFinanceiroJaRelacionadoOutraContaContabil(ByVal parId As Integer, parCdContaContabil As Integer, ByVal parFonteRecurso As Integer, ByVal parCodigoAplicacao As Integer, parDataBasePPA As DAODatabase) As Boolean


        Dim mensagem As String = ""

        If produtoFinanceiroDao.ObterOutrasContasContabeisVinculadas(parId, parCdContaContabil, parFonteRecurso, parCodigoAplicacao, parDataBasePPA) Then

            mensagem &= "Produto Financeiro já relacionado em outras contas:"
            mensagem &= vbNewLine
            ' Lists all links through MontarInfoContasVinculadasNoProdutoFinanceiro, so the
            ' account being edited can appear in the list too.
            mensagem &= MontarInfoContasVinculadasNoProdutoFinanceiro(parId, parDataBasePPA)

            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
        End If
        Return True


    End Function

    ''' <summary>
    ''' Default variant: the DAO returns the other active links as text, and any non-blank result is
    ''' shown under the refusal line.
    ''' </summary>
    Private Function VerificarProdutoFinanceiroJaRelacionadoOutraContaContabil(ByVal parId As Integer, parCdContaContabil As Integer, parDataBasePPA As DAODatabase) As Boolean


        Dim mensagem As AutoStringBuilder = ""
        ' True restricts the text to active links, unlike the False that Remover passes through
        ' ObterContasContabeisVinculadas.
        Dim infoContasVinculadas = produtoFinanceiroDao.ObterOutrasContasContabeisVinculadas(parId, parCdContaContabil, True, parDataBasePPA)

        If Not String.IsNullOrWhiteSpace(infoContasVinculadas) Then

            mensagem &= "Produto Financeiro já relacionado em outras contas:"
            mensagem &= vbNewLine
            mensagem &= infoContasVinculadas

            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
        End If
        Return True

    End Function

    ''' <summary>
    ''' One line per linked account, written as code, " - " and the accounting level, each followed
    ''' by a line break; no linked accounts gives an empty string.
    ''' </summary>
    Public Function MontarInfoContasVinculadasNoProdutoFinanceiro(parProdutoFinanceiroId As Integer, parDataBasePPA As DAODatabase) As String Implements IProdutoFinanceiroServico.MontarInfoContasVinculadasNoProdutoFinanceiro
        Dim mensagem As AutoStringBuilder = ""
        Dim contaContabilServico As aplica.IContaContabilServico = New aplica.ContaContabilServico
        Dim listaContasVinculadas As List(Of aplica.ContaContabilViewModel)
        listaContasVinculadas = contaContabilServico.ObterPorProdutoFinanceiro(parProdutoFinanceiroId, parDataBasePPA)

        For Each conta In listaContasVinculadas
            mensagem &= String.Format("{0} - {1}", conta.Codigo, conta.NivelContabil)
            mensagem &= vbNewLine
        Next
        Return mensagem
    End Function

    ''' <summary>
    ''' Refuses the link when the DAO finds a different product on another validity period of the
    ''' same accounting account.
    ''' </summary>
    Private Function VerificarPermissaoParaAlterarProdutoFinanceiro(ByVal parId As Integer, parCdContaContabil As Integer, parDataVigencia As Date, parDataBasePPA As DAODatabase) As Boolean
        If produtoFinanceiroDao.VerificarAlteracaoDeProdutoFinanceiro(parId, parCdContaContabil, parDataVigencia, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido informar um produto financeiro diferente entre as vigências da conta contábil.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only a strictly later opening date is refused; an opening date equal to the validity date
    ''' passes.
    ''' </summary>
    Private Function VerificarDataVigenciaProdutoFinanceiroContaContabil(parDataAbertura As Date, parDataVigencia As Date) As Boolean
        If parDataAbertura > parDataVigencia Then
            Call Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Produto Financeiro possui a data maior que a vigência da Conta Contábil.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Applies to active links whose product code differs from the previous one, that is, a newly
    ''' linked product; such a product must not be closed in a year other than the current exercise.
    ''' </summary>
    Private Function VerificarDataEncerramentoProdutoFinanceiroContaContabil(ByVal parCodigo As Integer, parCodigoAnterior As Integer, ByVal parAtivada As Boolean, ByVal parDataEncerramento As Date) As Boolean

        If IsDate(parDataEncerramento) Then
            If parAtivada Then
                ' valida apenas para conta nova
                If parCodigo <> parCodigoAnterior Then

                    ' For example, with exercise E, a product closed in year E passes, while one
                    ' closed in year E-1 is reported as deactivated.
                    If Year(parDataEncerramento) <> ParametrosSistema.Exercicio Then
                        Call Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Produto Financeiro está desativado.")
                    End If
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Checks that the product's type matches the type expected by the account's subject groups,
    ''' returning False when the groups are blank or match no type.
    ''' </summary>
    Private Function VerificarTipoValidoProdutoFinanceiroContaContabil(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, parListaGrupoAssunto As String) As Boolean

        If String.IsNullOrWhiteSpace(parListaGrupoAssunto) Then
            Call Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não existe nenhum grupo de assunto vinculado a conta contábil." & vbNewLine & vbNewLine &
                                                                    "Verifique o cadastro do Plano de Contas e realize os ajustes necessários.")
            Return False
        Else

            ' -1 means none of the account's groups maps to a product type; see
            ' ObterTipoProdutoFinanceiroContaContabil.
            Dim codigoTipoProdutoFinanceiroValido As Integer = ObterTipoProdutoFinanceiroContaContabil(parListaGrupoAssunto)
            If codigoTipoProdutoFinanceiroValido = -1 Then

                Call Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não existe nenhum Produto Financeiro compatível com o grupo de assunto vinculado a conta contábil." & vbNewLine & vbNewLine &
                                                                "Verifique o cadastro do Plano de Contas e realize os ajustes necessários.")
                Return False
            End If

            If parProdutoFinanceiroViewModel.Tipo <> codigoTipoProdutoFinanceiroValido Then
                ' Both descriptions come from ObterListaTipo by matching its values, so the
                ' message shows names rather than numbers.
                Dim dsTipoNivelDate As String = (From x In ObterListaTipo() Where x.Value = parProdutoFinanceiroViewModel.Tipo Select x.Key).First
                Dim dsTipoNivelConta As String = (From x In ObterListaTipo() Where x.Value = codigoTipoProdutoFinanceiroValido Select x.Key).First
                Call Utils.TratamentoExcecoes.sugRepassaMensagemExcecao($"O Produto financeiro informado está vinculado ao nível do tipo '{dsTipoNivelDate}'," &
                                               $" diferente da conta contábil que está no nível '{dsTipoNivelConta}'.")
            End If

            Return True
        End If

    End Function

    ''' <summary>
    ''' Passes straight to the DAO, which decides which closing dates are updated.
    ''' </summary>
    Public Function AtualizarDataEncerramento(ByVal parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.AtualizarDataEncerramento
        Return produtoFinanceiroDao.AtualizarDataEncerramento(parDatabasePPA)
    End Function

    ''' <summary>
    ''' True when the DAO finds accounting accounts linked to the product id;
    ''' ValidarBancoAgenciaDaContaBancaria uses it to skip bank checks.
    ''' </summary>
    Public Function VerificarSePossuiContasContabeisVinculadas(parId As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.VerificarSePossuiContasContabeisVinculadas
        Return produtoFinanceiroDao.VerificarSePossuiContasContabeisVinculadas(parId, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Returns the description of the enum member whose value equals the code, or an empty string
    ''' when no member matches.
    ''' </summary>
    Public Function ObterDescricaoTipoProdutoFinanceiro(parCodigoTipo As Integer) As String Implements IProdutoFinanceiroServico.ObterDescricaoTipoProdutoFinanceiro
        For Each valor In [Enum].GetValues(GetType(TipoProdutoFinanceiro))
            If parCodigoTipo = valor Then
                Return Utils.FuncoesGerais.FugObterDescricaoEnumerador(valor)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' States where several accounting accounts may share the same movement product; used only in
    ''' ValidarProdutoFinanceiroContaContabil.
    ''' </summary>
    Private Function EhPermitidoVincularProdutoFinanceiroDeOutraContaMovimento() As Boolean
        Return ParametrosSistema.UFPrefeitura = "RS" OrElse
            ParametrosSistema.UFPrefeitura = "MS" OrElse
            ParametrosSistema.UFPrefeitura = "PR" OrElse
            ParametrosSistema.UFPrefeitura = "AP"
    End Function

    ''' <summary>
    ''' Insert path for migration: it runs only the bank-account checks, assigns a new code returned
    ''' through parCodigo, and writes no log entry.
    ''' </summary>
    Public Function AdicionarMigracao(parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, parDatabasePPA As DAODatabase,
                                      parDatabaseMovto As DAODatabase,
                                      ByRef parCodigo As Integer) As Boolean Implements IProdutoFinanceiroServico.AdicionarMigracao
        If Not UtilizarContaBancaria(parProdutoFinanceiroViewModel.Tipo) Then
            parProdutoFinanceiroViewModel.IdContaBancaria = 0
        Else
            ' PreencherContaBancaria gives the same answer as UtilizarContaBancaria, so within
            ' this branch only the zero account id decides.
            If parProdutoFinanceiroViewModel.IdContaBancaria = 0 AndAlso PreencherContaBancaria(parProdutoFinanceiroViewModel.Tipo) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta bancária não informada.")
            End If
        End If
        ' Unlike Adicionar, no bank, agency, complement or application checks follow; only the
        ' accounting-link check runs.
        Call VerificarAlteracaoContaBancariaVinculadaContaContabil(parProdutoFinanceiroViewModel.Codigo, parProdutoFinanceiroViewModel.IdContaBancaria, parDatabasePPA)

        ' The new code is written both to the ByRef parameter and to the view model before
        ' mapping, so the caller and the stored entity get the same value.
        parCodigo = GerarCodigo(parDatabasePPA)
        parProdutoFinanceiroViewModel.Codigo = parCodigo

        Dim produtoFinanceiro As ProdutoFinanceiro = AutoMapper.Mapper.Map(Of ProdutoFinanceiroViewModel, ProdutoFinanceiro)(parProdutoFinanceiroViewModel)

        If Not produtoFinanceiro.EhValido() Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(produtoFinanceiro.Erros)
        End If

        ' Returns the DAO result directly, without a log entry.
        Return produtoFinanceiroDao.Adicionar(produtoFinanceiro, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Lighter version of ValidarProdutoFinanceiroContaContabil for migration: type, permission
    ''' across validity periods and closing date only, with no check for links elsewhere and no
    ''' check of the validity date.
    ''' </summary>
    Public Function ValidarProdutoFinanceiroMigracao(
        parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel,
        parAtivada As Boolean,
        parContaAnalitica As Boolean,
        parCdContaContabil As Integer,
        parDataVigencia As Date,
        parNivelContabil As String,
        parListaGrupoConta As String,
        parCodigoAnteriorProdutoFinanceiro As Integer,
        parUf As String, parFonteRecurso As Integer, parCodigoAplicacao As Integer,
        parDataBasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.ValidarProdutoFinanceiroMigracao

        If Utilizar(parListaGrupoConta, parContaAnalitica) Then

            If parProdutoFinanceiroViewModel Is Nothing Then
                Return False
            Else
                VerificarTipoValidoProdutoFinanceiroContaContabil(parProdutoFinanceiroViewModel, parListaGrupoConta)
                ' Here the permission check runs before the closing date check, the reverse of the
                ' order in ValidarProdutoFinanceiroContaContabil.
                VerificarPermissaoParaAlterarProdutoFinanceiro(parProdutoFinanceiroViewModel.Id, parCdContaContabil, parDataVigencia, parDataBasePPA)

                If parProdutoFinanceiroViewModel.DataEncerramento > Nothing Then
                    VerificarDataEncerramentoProdutoFinanceiroContaContabil(parProdutoFinanceiroViewModel.Codigo, parCodigoAnteriorProdutoFinanceiro, parAtivada, parProdutoFinanceiroViewModel.DataEncerramento)
                End If
            End If
        Else
            If parProdutoFinanceiroViewModel IsNot Nothing Then
                If Not parContaAnalitica Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Contábil sintética não permite produto financeiro.")
                Else
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Produto financeiro não pode ser usado com este grupo de assunto.")
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' True only for ContaMovimento.
    ''' </summary>
    Public Function EhTipoMovimento(parTipo As TipoProdutoFinanceiro) As Boolean Implements IProdutoFinanceiroServico.EhTipoMovimento
        Return (parTipo = TipoProdutoFinanceiro.ContaMovimento)
    End Function


    ''' <summary>
    ''' Saves the product without Validar, only the entity's own EhValido check, and logs a
    ''' bank-account change in the movement database.
    ''' </summary>
    Public Function AtualizarContaBancaria(parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements IProdutoFinanceiroServico.AtualizarContaBancaria

        Dim produtoFinanceiro As ProdutoFinanceiro = AutoMapper.Mapper.Map(Of ProdutoFinanceiroViewModel, ProdutoFinanceiro)(parProdutoFinanceiroViewModel)

        If Not produtoFinanceiro.EhValido() Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(produtoFinanceiro.Erros)
        End If

        If produtoFinanceiroDao.Atualizar(produtoFinanceiro, parDataBasePPA) Then
            ' For example, code 12 with description "Caixa" gives "Alteração da Conta Bancária:
            ' Produto Financeiro 12 - Caixa".
            Dim mensagem As String = "Alteração da Conta Bancária: " &
                String.Format("Produto Financeiro {0} - {1}", parProdutoFinanceiroViewModel.Codigo, parProdutoFinanceiroViewModel.Descricao)

            ' Builds the log entry directly instead of through GerarViewModelLog, using the
            ' overload that also takes the ProdutoFinanceiro form value and its description.
            Return (logSistemaServico.Adicionar(
                    New aplica.LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                                   ParametrosSistema.UGCriacao, aplica.UsuarioLogadoSistema.Usuario.cdUsuario,
                                                   enuFormulario.ProdutoFinanceiro, Date.Today, FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ProdutoFinanceiro), mensagem),
                    parDataBaseMovto))
        End If
        Return False

    End Function

End Class
