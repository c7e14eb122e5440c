' Exposes bank-account operations: reading accounts, validating and saving them, removing them,
' opening search screens and building display text. Reads go from the shared DAO through
' AutoMapper into view models. Each write first runs Validar and then checks the mapped entity's
' EhValido. It then calls the DAO, and only when the DAO reports success does it write an audit
' entry through logSistemaServico. The DAO, factory, provider and log service are Shared, so one
' constructor call in mock mode switches them for every instance. The constructor must run before
' any mapping, because it initializes the AutoMapper profile used by every Map call.
Imports VBLibrary
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports System.Configuration
Imports System.Reflection

''' <summary>
''' Implements IContaBancariaServico over a single Shared DAO. Validation problems are passed to
''' TratamentoExcecoes.sugRepassaMensagemExcecao as messages.
''' </summary>
Public Class ContaBancariaServico
    Implements IContaBancariaServico

    ''' <summary>
    ''' Shared and replaced by every constructor call, so all instances log through the log service
    ''' created most recently.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico

    ''' <summary>
    ''' The "ado.net" default is used when the type is first initialized. The mock constructor
    ''' overwrites it with the DataProviderMock application setting.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared ContaBancariaDao As IContaBancariaDao = factory.ContaBancariaDao

    ''' <summary>
    ''' Both the DAO and the log service are Shared, so this disposes the objects every instance of
    ''' the class is using. The disposing flag does not change what is done.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ContaBancariaDao.Dispose()
        logSistemaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Mock mode sets a fixed logged-in user, so that GerarViewModelLog has a cdUsuario to read. It
    ''' then rebuilds the factory and DAO from the DataProviderMock setting in the executing
    ''' assembly's configuration file.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {
                .cdUsuario = 1,
                .cdUsuarioSistema = 1,
                .nmUsuario = "Teste",
                .nmCompletoUsuario = "Teste",
                .dsEmail = "teste@teste.example",
                .nmUsuarioSistema = "Teste"
            }
            ' Reads the setting from the configuration file located beside the executing assembly,
            ' not from the host application's configuration.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ContaBancariaDao = factory.ContaBancariaDao
        End If

        AutoMapperConfig.InicializarAutoMapperContaBancaria()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Builds the audit record for one task. It uses the entry-system code, the UG, the logged-in
    ''' user's code and today's date with no time part, under the module name "Conta Bancária".
    ''' UsuarioLogadoSistema.Usuario must already be set.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(
                                FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                ParametrosSistema.UGCriacao,
                                UsuarioLogadoSistema.Usuario.cdUsuario,
                                DateTime.Today, "Conta Bancária",
                                parTarefa)
    End Function


    Public Function Obter(parBanco As Integer, parAgencia As Integer, parContaCorrente As String, parDataBasePPA As DAODatabase) As ContaBancariaViewModel Implements IContaBancariaServico.Obter
        Return Mapper.Map(Of ContaBancaria, ContaBancariaViewModel)(ContaBancariaDao.Obter(parBanco, parAgencia, parContaCorrente, parDataBasePPA))
    End Function

    Public Function ObterPorId(parId As Integer, parDataBasePPA As DAODatabase) As ContaBancariaViewModel Implements IContaBancariaServico.ObterPorId
        Return Mapper.Map(Of ContaBancaria, ContaBancariaViewModel)(ContaBancariaDao.ObterPorId(parId, parDataBasePPA))
    End Function

    Public Function ObterPorProdutoFinanceiro(parProdutoFinanceiro As Integer, parDataBasePPA As DAODatabase) As ContaBancariaViewModel Implements IContaBancariaServico.ObterPorProdutoFinanceiro
        Return Mapper.Map(Of ContaBancaria, ContaBancariaViewModel)(ContaBancariaDao.ObterPorProdutoFinanceiro(parProdutoFinanceiro, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Maps each entity returned by the DAO one at a time into a new list. An empty DAO result
    ''' gives an empty list, not Nothing.
    ''' </summary>
    Public Function ObterPorContaCorrente(parContaCorrente As String, parAgenciaAtiva As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of ContaBancariaViewModel) Implements IContaBancariaServico.ObterPorContaCorrente
        Dim resultados As ICollection(Of ContaBancaria) = ContaBancariaDao.ObterPorContaCorrente(parContaCorrente, parAgenciaAtiva, parDataBasePPA)
        Dim resultadosVM As New List(Of ContaBancariaViewModel)
        For Each item As ContaBancaria In resultados
            Dim itemVM = Mapper.Map(Of ContaBancariaViewModel)(item)
            resultadosVM.Add(itemVM)
        Next
        Return resultadosVM
    End Function


    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of ContaBancariaViewModel) Implements IContaBancariaServico.ObterTodas
        Dim resultados As ICollection(Of ContaBancaria) = ContaBancariaDao.ObterTodas(parDataBasePPA)
        Dim resultadosVM As New List(Of ContaBancariaViewModel)
        For Each item As ContaBancaria In resultados
            Dim itemVM = Mapper.Map(Of ContaBancariaViewModel)(item)
            resultadosVM.Add(itemVM)
        Next
        Return resultadosVM
    End Function

    ''' <summary>
    ''' Overload filtered by bank, agency and account number. The conversion to view models is the
    ''' same as in the unfiltered version.
    ''' </summary>
    Public Function ObterTodas(parCodigoBanco As Integer, parCodigoAgencia As Integer, parNumeroContaBancaria As String, parDataBasePPA As DAODatabase) As ICollection(Of ContaBancariaViewModel) Implements IContaBancariaServico.ObterTodas
        Dim resultados As ICollection(Of ContaBancaria) = ContaBancariaDao.ObterTodas(parCodigoBanco, parCodigoAgencia, parNumeroContaBancaria, parDataBasePPA)
        Dim resultadosVM As New List(Of ContaBancariaViewModel)
        For Each item As ContaBancaria In resultados
            Dim itemVM = Mapper.Map(Of ContaBancariaViewModel)(item)
            resultadosVM.Add(itemVM)
        Next
        Return resultadosVM
    End Function

    ''' <summary>
    ''' Validation runs on the text as the caller typed it. Only after that is the account number
    ''' normalized, mapped, checked by EhValido, inserted, and then logged.
    ''' </summary>
    Public Function Adicionar(parContaBancariaViewModel As ContaBancariaViewModel, parUF As String, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements IContaBancariaServico.Adicionar
        Validar(parContaBancariaViewModel, parUF, parDatabasePPA)
        ' Normalizes the account number through Long, which strips leading zeros: "00012345"
        ' becomes "12345". Because Validar has already run, the bank length limit was checked
        ' against the 8-character form. Text that is not numeric, or that is beyond the range of
        ' Long, makes CLng throw.
        parContaBancariaViewModel.ContaCorrente = CLng(parContaBancariaViewModel.ContaCorrente).ToString()
        Dim ContaBancaria As ContaBancaria =
            Mapper.Map(Of ContaBancariaViewModel, ContaBancaria)(parContaBancariaViewModel)

        If Not ContaBancaria.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(DirectCast(ContaBancaria, EntidadeBase(Of ContaBancaria)).Erros)
        End If

        ' If the DAO insert returns False, the result is False and no log entry is written. If it
        ' returns True, the result is whatever the log insert returns. The log text carries the
        ' normalized number.
        Return If(
            ContaBancariaDao.Adicionar(ContaBancaria, parDatabasePPA),
             logSistemaServico.Adicionar(GerarViewModelLog("Inserido Conta Bancária - Conta Corrente:" & parContaBancariaViewModel.ContaCorrente), parDatabaseMovto),
            False)

    End Function

    ''' <summary>
    ''' Follows the same path as Adicionar but does not normalize the account number, so leading
    ''' zeros are stored and logged as given.
    ''' </summary>
    Public Function Atualizar(parContaBancariaViewModel As ContaBancariaViewModel, parUF As String, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements IContaBancariaServico.Atualizar

        Validar(parContaBancariaViewModel, parUF, parDatabasePPA)

        Dim ContaBancaria As ContaBancaria =
            Mapper.Map(Of ContaBancariaViewModel, ContaBancaria)(parContaBancariaViewModel)

        If Not ContaBancaria.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(DirectCast(ContaBancaria, EntidadeBase(Of ContaBancaria)).Erros)
        End If

        Return If(
            ContaBancariaDao.Atualizar(ContaBancaria, parDatabasePPA),
             logSistemaServico.Adicionar(GerarViewModelLog("Alterado Conta Bancária - Conta Corrente:" & parContaBancariaViewModel.ContaCorrente), parDatabaseMovto),
        False)
    End Function


    ''' <summary>
    ''' Looks up any financial product linked to the account before removing it. A non-blank answer
    ''' is reported as a message instead of proceeding normally.
    ''' </summary>
    Public Function Remover(parBanco As Integer, parAgencia As Integer, parContaCorrente As String, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements IContaBancariaServico.Remover

        ' The message is built in three parts: a fixed header, a line break, and then the
        ' linked-product text returned by the DAO.
        Dim mensagemCompleta As AutoStringBuilder = ""
        Dim produtoFinanceiroVinculado As String = VerificarProdutoFinanceiroVinculado(parBanco, parAgencia, parContaCorrente, parDatabasePPA)
        If Not String.IsNullOrWhiteSpace(produtoFinanceiroVinculado) Then
            mensagemCompleta &= "Conta bancária possui relacionamento com cadastro do produto financeiro."
            mensagemCompleta &= vbCrLf
            mensagemCompleta &= produtoFinanceiroVinculado
            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagemCompleta)
        End If

        ' The log entry is written only when the DAO delete returns True; otherwise the result is
        ' False.
        Return If(
         ContaBancariaDao.Remover(parBanco, parAgencia, parContaCorrente, parDatabasePPA),
         logSistemaServico.Adicionar(GerarViewModelLog("Removido Conta Bancária - Conta Corrente:" & parContaCorrente), parDatabaseMovto),
        False)
    End Function

    ''' <summary>
    ''' Opens the generic search screen on the given SQL, using the table name, field lists, column
    ''' headers and widths passed here. It returns Nothing when fugExecutaTelaConsulta returns
    ''' False; otherwise it returns the view model passed as its last argument.
    ''' </summary>
    Private Function ExecutaTelaConsulta(parSQL As String, parDataBasePPA As DAODatabase) As ContaBancariaViewModel
        Dim retorno As New ContaBancariaViewModel
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of ContaBancariaViewModel)(
        New ParametroPesquisaTabela(parDataBasePPA.Connect, parSQL,
                    "Conta Bancária", "CONTA_BANCARIA",
                    "@CODIGO_BANCO CODIGO_AGENCIA CONTACORRENTE CONTACORRENTEDIGITO",
                    "Id IdBanco IdAgencia ContaCorrente ContaCorrenteDigito",
                    "[Banco] [Agência] [Conta Bancária] [Dg.]",
                    "12 12 25 5", 6500), retorno) Then Return Nothing
        Return retorno
    End Function

    ''' <summary>
    ''' The SQL comes from the DAO, filtered by bank, agency, whether the agency is active, and
    ''' financial product type. It is then shown in the shared search screen.
    ''' </summary>
    Public Function Consultar(parCodigoBanco As Integer, parCodigoAgencia As Integer, parAgenciaAtiva As Boolean, parTipoProdutoFinanceiro As Integer, parDataBasePPA As DAODatabase) As ContaBancariaViewModel Implements IContaBancariaServico.Consultar
        Return ExecutaTelaConsulta(ContaBancariaDao.ObterSQLConsulta(parCodigoBanco, parCodigoAgencia, parAgenciaAtiva, parTipoProdutoFinanceiro), parDataBasePPA)
    End Function

    Public Function ConsultarPorContaCorrente(parContaCorrente As String, parAgenciaAtiva As Boolean, parDataBasePPA As DAODatabase) As ContaBancariaViewModel Implements IContaBancariaServico.ConsultarPorContaCorrente
        Return ExecutaTelaConsulta(ContaBancariaDao.ObterSQLConsultaPorContaCorrente(parContaCorrente, parAgenciaAtiva), parDataBasePPA)
    End Function

    ''' <summary>
    ''' The same search screen, with SQL restricted by a UG list supplied as a single string.
    ''' </summary>
    Public Function ConsultarComContaContabil(parCodigoBanco As Integer, parCodigoAgencia As Integer, parListaUgs As String, parDataBasePPA As DAODatabase) As ContaBancariaViewModel Implements IContaBancariaServico.ConsultarComContaContabil
        Return ExecutaTelaConsulta(ContaBancariaDao.ObterSQLConsultaComContaContabil(parCodigoBanco, parCodigoAgencia, parListaUgs), parDataBasePPA)
    End Function

    ''' <summary>
    ''' Builds a multi-line text with a bank-data block and an additional-data block. The bank and
    ''' agency lines are omitted when their lookups return Nothing, and the final line has no
    ''' trailing line break.
    ''' </summary>
    Public Function MontarInformacoesAdicionais(parContaBancariaViewModel As ContaBancariaViewModel, parDataBasePPA As DAODatabase) As String Implements IContaBancariaServico.MontarInformacoesAdicionais
        Dim retorno As String = ""
        Dim bancoViewModel As BancoViewModel
        Dim agenciaViewModel As AgenciaViewModel
        Dim ListaSequenciaCheque As Dictionary(Of Short, String) = ObterListaSequenciaCheque()

        ' A Nothing account yields an empty string instead of any part of the text.
        If (parContaBancariaViewModel Is Nothing) Then
            MontarInformacoesAdicionais = ""
            Exit Function
        End If

        retorno &= $"Dados Bancários: {vbCrLf}"
        retorno &= $"---------------------------------------------------------{vbCrLf}"

        bancoViewModel = New BancoServico().ObterPorId(parContaBancariaViewModel.IdBanco, parDataBasePPA)
        If bancoViewModel IsNot Nothing Then
            retorno &= $"Banco: {bancoViewModel.CodigoBacen} - {bancoViewModel.NomeReduzido}{vbCrLf}"
        End If

        agenciaViewModel = New AgenciaServico().ObterAgencia(parContaBancariaViewModel.IdAgencia, parDataBasePPA)
        If agenciaViewModel IsNot Nothing Then
            ' The agency digit is appended only when it is not blank: code 1234, digit "5", name
            ' "Centro" gives "Agência: 1234-5 - Centro".
            retorno &= $"Agência: {agenciaViewModel.Codigo}"
            If Not String.IsNullOrWhiteSpace(agenciaViewModel.Digito) Then
                retorno &= $"-{agenciaViewModel.Digito}"
            End If
            retorno &= $" - {agenciaViewModel.Nome}{vbCrLf}"
        End If

        retorno &= $"Conta Corrente: {parContaBancariaViewModel.ContaCorrente}"
        If Not String.IsNullOrWhiteSpace(parContaBancariaViewModel.ContaCorrenteDigito) Then
            retorno &= $"-{parContaBancariaViewModel.ContaCorrenteDigito}"
        End If
        retorno &= vbCrLf
        retorno &= vbCrLf

        retorno &= "Dados Adicionais da Conta Bancária:"
        retorno &= vbCrLf
        retorno &= $"---------------------------------------------------------{vbCrLf}"
        ' Codes that are not keys in ObterListaSequenciaCheque (only 1 and 2 are) show as blank
        ' instead of failing.
        retorno &= $"Sequência de Cheque: {If(ListaSequenciaCheque.ContainsKey(parContaBancariaViewModel.CodigoSequenciaCheque), ListaSequenciaCheque(parContaBancariaViewModel.CodigoSequenciaCheque), "")}"
        retorno &= vbCrLf
        ' Zero or negative cheque form and next-cheque values are shown as blank.
        retorno &= $"Formulário de Cheque: {If(parContaBancariaViewModel.FormularioCheque > 0, parContaBancariaViewModel.FormularioCheque, "")}"
        retorno &= vbCrLf
        retorno &= $"Próximo Cheque: {If(parContaBancariaViewModel.ProximoCheque > 0, parContaBancariaViewModel.ProximoCheque, "")}"
        retorno &= vbCrLf
        retorno &= $"Conta Convênio: {If(parContaBancariaViewModel.ContaConvenio, "Sim", "Não")}"
        retorno &= vbCrLf
        retorno &= $"Numero  de Convênio: {parContaBancariaViewModel.NumeroConvenio.Trim()}"
        retorno &= vbCrLf
        retorno &= $"Conta de Recurso Federal: {If(parContaBancariaViewModel.ContaRecursoFederal, "Sim", "Não")}"

        MontarInformacoesAdicionais = retorno
    End Function

    ''' <summary>
    ''' Builds a single comma-separated line, for example "Banco: 001, Agência: 1234-5, Conta
    ''' Corrente: 98765-0". The result is empty unless both the bank and the agency lookups return a
    ''' value.
    ''' </summary>
    Public Function MontarLabelInformacoesBancarias(parContaBancariaViewModel As ContaBancariaViewModel, parDataBasePPA As DAODatabase) As String Implements IContaBancariaServico.MontarLabelInformacoesBancarias
        Dim retorno As String = ""
        Dim bancoViewModel As BancoViewModel
        Dim agenciaViewModel As AgenciaViewModel

        If (parContaBancariaViewModel Is Nothing) Then
            MontarLabelInformacoesBancarias = ""
            Exit Function
        End If

        bancoViewModel = New BancoServico().ObterPorId(parContaBancariaViewModel.IdBanco, parDataBasePPA)
        agenciaViewModel = New AgenciaServico().ObterAgencia(parContaBancariaViewModel.IdAgencia, parDataBasePPA)
        If bancoViewModel IsNot Nothing AndAlso agenciaViewModel IsNot Nothing Then
            retorno = $"Banco: {bancoViewModel.CodigoBacen}"
            retorno &= $", Agência: {agenciaViewModel.Codigo}"
            If Not String.IsNullOrWhiteSpace(agenciaViewModel.Digito) Then
                retorno &= $"-{agenciaViewModel.Digito}"
            End If
            retorno &= $", Conta Corrente: {parContaBancariaViewModel.ContaCorrente}"
            If Not String.IsNullOrWhiteSpace(parContaBancariaViewModel.ContaCorrenteDigito) Then
                retorno &= $"-{parContaBancariaViewModel.ContaCorrenteDigito}"
            End If
        End If

        MontarLabelInformacoesBancarias = retorno
    End Function

    Public Function HabilitarEdicaoContaBancaria() As Boolean Implements IContaBancariaServico.HabilitarEdicaoContaBancaria
        ' Editing is enabled only when the configured municipality state is exactly "RS".
        Return ParametrosSistema.UFPrefeitura = "RS"
    End Function

    ''' <summary>
    ''' Both arguments are trimmed, so neither may be Nothing. A blank digit returns the code alone;
    ''' otherwise the result is code-dash-digit.
    ''' </summary>
    Public Function MontarAgenciaTc(parCodigo As String, parDigito As String) As String Implements IContaBancariaServico.MontarAgenciaTc
        parCodigo = parCodigo.Trim()
        parDigito = parDigito.Trim()

        If String.IsNullOrWhiteSpace(parDigito) Then
            Return parCodigo
        Else
            Return parCodigo & "-" & parDigito
        End If
    End Function

    Public Function MontarContaCorrenteTc(parCodigo As String, parDigito As String) As String Implements IContaBancariaServico.MontarContaCorrenteTc
        parCodigo = parCodigo.Trim()
        parDigito = parDigito.Trim()
        ' After trimming, a 12-character code with a 2-character digit keeps only its last 11
        ' characters: "012345678901" and "12" give "12345678901-12". Every other case is formatted
        ' the same way as MontarAgenciaTc.
        If (Len(parCodigo) = 12 AndAlso Len(parDigito) = 2) Then
            Return Right(parCodigo, 11) & "-" & parDigito
        ElseIf String.IsNullOrWhiteSpace(parDigito) Then
            Return parCodigo
        Else
            Return parCodigo & "-" & parDigito
        End If
    End Function

    ''' <summary>
    ''' Builds a new dictionary on every call, so callers may change it without affecting one
    ''' another.
    ''' </summary>
    Public Function ObterListaSequenciaCheque() As Dictionary(Of Short, String) Implements IContaBancariaServico.ObterListaSequenciaCheque
        Return New Dictionary(Of Short, String) From {
                {1, "Automática"},
                {2, "Não Automática"}
            }
    End Function

    ''' <summary>
    ''' The TC fields apply only to the "PR" state, which is the same state that
    ''' VerificarConsistenciaDadosTC checks.
    ''' </summary>
    Public Function UtilizarCampoTC(parUf As String) As Boolean Implements IContaBancariaServico.UtilizarCampoTC
        Return parUf = "PR"
    End Function

    ''' <summary>
    ''' Returns the DAO's description of linked products. Remover treats a blank or Nothing value as
    ''' meaning there is no link.
    ''' </summary>
    Public Function VerificarProdutoFinanceiroVinculado(parBanco As Integer, parAgencia As Integer, parContaCorrente As String, parDataBasePPA As DAODatabase) As String Implements IContaBancariaServico.VerificarProdutoFinanceiroVinculado
        Return ContaBancariaDao.ObterProdutoFinanceiroVinculado(parBanco, parAgencia, parContaCorrente, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Runs its checks in a fixed order: convênio number, TC data, then bank length limits (only
    ''' for banks flagged Importado), then agency ownership. It returns True once all the checks
    ''' have been run.
    ''' </summary>
    Public Function Validar(parContaBancariaViewModel As ContaBancariaViewModel, parUF As String, parDataBasePPA As DAODatabase) As Boolean Implements IContaBancariaServico.Validar
        Dim viewModel As BancoViewModel
        viewModel = DirectCast(New BancoServico(), IBancoServico).ObterPorId(parContaBancariaViewModel.IdBanco, parDataBasePPA)
        VerificarConsistenciaContaConvenio(parContaBancariaViewModel.ContaConvenio, parContaBancariaViewModel.NumeroConvenio)
        VerificarConsistenciaDadosTC(parUF, parContaBancariaViewModel, parDataBasePPA)
        If viewModel.Importado Then
            ValidarQuantidadeCaracteresContaCorrenteEDigitoContaCorrente(parContaBancariaViewModel, parDataBasePPA)
        End If
        ValidarAgenciaPertenceBanco(parContaBancariaViewModel, parDataBasePPA)
        Return True
    End Function

    ''' <summary>
    ''' A message is raised only when the account is marked as a convênio account and the number is
    ''' blank.
    ''' </summary>
    Private Function VerificarConsistenciaContaConvenio(parUtiliza As Boolean, parNumeroConvenio As String) As Boolean
        If parUtiliza AndAlso String.IsNullOrWhiteSpace(parNumeroConvenio) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número da conta convênio não está preenchido.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Applies only when parUF is "PR". The DAO decides whether the TC agency and account differ
    ''' from the values stored for an account linked to a financial product.
    ''' </summary>
    Private Function VerificarConsistenciaDadosTC(parUF As String, parContaBancaria As ContaBancariaViewModel, parDataBasePPA As DAODatabase) As Boolean

        'Para evitar a chamada de dois services em um mesmo method que podem criar uma assinatura ciclica
        If parUF = "PR" AndAlso Not ContaBancariaDao.VerificarConsistenciaDadosTcDeContaVinculadaProdutoFinanceiro(
                parContaBancaria.IdBanco,
                parContaBancaria.IdAgencia,
                parContaBancaria.ContaCorrente,
                parContaBancaria.AgenciaTC,
                parContaBancaria.ContaCorrenteTC,
                parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta bancária vinculada a um produto financeiro não pode ter alteração nos dados TC.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Compares the text lengths with the bank's nrTamanhoContaCorrente and nrBytesDvCtaCorrente.
    ''' With a limit of 10, an 11-character account number produces the message. A bank that cannot
    ''' be found produces "Selecione o banco." instead.
    ''' </summary>
    Private Function ValidarQuantidadeCaracteresContaCorrenteEDigitoContaCorrente(parContaBancariaViewModel As ContaBancariaViewModel, parDataBasePPA As DAODatabase) As Boolean
        Dim banco As BancoViewModel
        Dim bancoServico As IBancoServico = New BancoServico()
        banco = bancoServico.ObterPorId(parContaBancariaViewModel.IdBanco, parDataBasePPA)

        If banco IsNot Nothing Then
            If parContaBancariaViewModel.ContaCorrente.Length > banco.nrTamanhoContaCorrente Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("A quantidade de caracteres da conta corrente excede o limite disposto pelo banco.")
            End If
            If parContaBancariaViewModel.ContaCorrenteDigito.Length > banco.nrBytesDvCtaCorrente Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("A quantidade de caracteres do dígito da conta corrente excede o limite disposto pelo banco.")
            End If
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Selecione o banco.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' The check passes only when the agency found for IdAgencia belongs to the bank with IdBanco.
    ''' </summary>
    Private Function ValidarAgenciaPertenceBanco(parContaBancariaViewModel As ContaBancariaViewModel, parDataBasePPA As DAODatabase) As Boolean
        Dim agenciaServico As AgenciaServico = New AgenciaServico()
        Dim agencia As AgenciaViewModel = agenciaServico.ObterAgencia(parContaBancariaViewModel.IdAgencia, parDataBasePPA)

        If parContaBancariaViewModel.IdBanco <> agencia.Banco.Id Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Agência não pertence ao Banco selecionado.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' A reduced insert path. It runs only the convênio and TC checks and EhValido, and skips the
    ''' bank-length and agency checks. It does not normalize the account number and writes no log
    ''' entry, returning the DAO result directly.
    ''' </summary>
    Public Function AdicionarMigracao(parContaBancariaViewModel As ContaBancariaViewModel, parUF As String, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements IContaBancariaServico.AdicionarMigracao
        VerificarConsistenciaContaConvenio(parContaBancariaViewModel.ContaConvenio, parContaBancariaViewModel.NumeroConvenio)
        VerificarConsistenciaDadosTC(parUF, parContaBancariaViewModel, parDatabasePPA)
        Dim ContaBancaria As ContaBancaria =
            Mapper.Map(Of ContaBancariaViewModel, ContaBancaria)(parContaBancariaViewModel)

        If Not ContaBancaria.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(DirectCast(ContaBancaria, EntidadeBase(Of ContaBancaria)).Erros)
        End If

        Return ContaBancariaDao.Adicionar(ContaBancaria, parDatabasePPA)
    End Function

End Class
