Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports FluentValidation

#Region "Implementacao"
''' <summary>
''' FornecedorServico: classe para manipulação da entidade fornecedor
''' </summary>
''' <remarks></remarks>
Public Class FornecedorServico
    Implements IFornecedorServico

    ''' <summary>
    ''' Shared: one set of DAOs serves every instance of this class.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared fornecedorDao As IFornecedorDAO = factory.FornecedorDAO
    Private Shared localExtraDao As ILocalExtraDAO = factory.LocalExtraDAO
    Private Shared parametrosMovimentoDAO As IParametrosMovimentoDao = factory.ParametrosMovimentoDao
    Private Shared atividadeFornecedorDAO As IAtividadeFornecedorDAO = factory.AtividadeFornecedorDAO

    ''' <summary>
    ''' Passing True replaces the shared provider, factory and all four DAOs for every instance.
    ''' It uses the DataProviderMock setting from this assembly's config file.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            fornecedorDao = factory.FornecedorDAO
            localExtraDao = factory.LocalExtraDAO
            parametrosMovimentoDAO = factory.ParametrosMovimentoDao
            atividadeFornecedorDAO = factory.AtividadeFornecedorDAO
        End If
        ' Both mappings are needed: supplier for the view models, and supplier activity for
        ' the activity-type lookups.
        AutoMapperConfig.InicializarAutoMapperFornecedor()
        AutoMapperConfig.InicializarAutoMapperAtividadeFornecedor()
    End Sub

    Public Sub Dispose() Implements IFornecedorServico.Dispose
        fornecedorDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(ByVal parcdUnidadeGestora As Short, ByVal parcdFornecedor As Integer, parDataBasePPA As DAODatabase) As PPAFornecedorViewModel Implements IFornecedorServico.Obter
        ' The DAO result is mapped as returned; callers such as ObterTipoFornecedor test it
        ' for Nothing.
        Return Mapper.Map(Of PPAFornecedor, PPAFornecedorViewModel)(fornecedorDao.Obter(parcdUnidadeGestora, parcdFornecedor, parDataBasePPA))
    End Function

    Public Function Obter(ByVal parListaUnidadeGestora As String, ByVal parcdFornecedor As Integer, parDataBasePPA As DAODatabase) As PPAFornecedorViewModel Implements IFornecedorServico.Obter
        ' This overload takes the units as a text list instead of a single code.
        Return Mapper.Map(Of PPAFornecedor, PPAFornecedorViewModel)(fornecedorDao.Obter(parListaUnidadeGestora, parcdFornecedor, True, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Obtém os fornecedores cadastrados para um determinado banco
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco selecionado</param>
    ''' <param name="parDataBasePPA">DAODatabase - Acesso a banco de dados PPA</param>
    ''' <returns>Coleção de Fornecedor de Pagamento por Banco</returns>
    ''' <remarks>Chamado 302338</remarks>
    Public Function ObterTodosPorBanco(ByVal parCodigoBanco As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of PPAFornecedorViewModel) Implements IFornecedorServico.ObterTodosPorBanco
        ' Nothing converts to 0 for the Integer agency parameter, so the DAO is asked for
        ' agency 0 of the given bank.
        Return ObterTodosPorAgencia(parCodigoBanco, Nothing, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Obtém os fornecedores cadastrados para um determinado banco
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco selecionado</param>
    ''' <param name="parCodigoAgencia">Código da Agência para busca (opcional)</param>
    ''' <param name="parDataBasePPA">DAODatabase - Acesso a banco de dados PPA</param>
    ''' <returns>Coleção de Fornecedor de Pagamento por Banco</returns>
    ''' <remarks>Chamado 302338</remarks>
    Public Function ObterTodosPorAgencia(ByVal parCodigoBanco As Integer, ByVal parCodigoAgencia As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of PPAFornecedorViewModel) Implements IFornecedorServico.ObterTodosPorAgencia
        Dim Fornecedores As ICollection(Of PPAFornecedor) = fornecedorDao.ObterPorAgencia(parCodigoBanco, parCodigoAgencia, parDataBasePPA)
        Dim listaRetorno = New List(Of PPAFornecedorViewModel)()
        ' A Nothing result from the DAO yields an empty list, never Nothing.
        If Fornecedores IsNot Nothing Then
            For Each item In Fornecedores
                listaRetorno.Add(Mapper.Map(Of PPAFornecedor, PPAFornecedorViewModel)(item))
            Next
        End If

        Return listaRetorno
    End Function

    ''' <summary>
    ''' Adiciona Locais extra no banco de dados conforme um cpc_fornecedor adicionado
    ''' </summary>
    ''' <param name="parFornecedor">Objeto de PPAFornecedor</param>
    ''' <returns>True para Sucesso, False caso contrário</returns>
    ''' <remarks></remarks>
    Private Function AdicionarLocalExtra(ByVal parFornecedor As PPAFornecedor, ByVal parDataBasePPA As DAODatabase) As Boolean
        ' With a street code above zero, the extra-location row for this unit and supplier is
        ' deleted. Otherwise it is updated when one exists, or inserted. The DAO result is
        ' returned as is.
        If (parFornecedor.cdLogradouro > 0) Then
            Return localExtraDao.Excluir(parFornecedor.cdUnidadeGestora, parFornecedor.cdFornecedor, parDataBasePPA)
        Else
            If localExtraDao.Obter(parFornecedor.cdUnidadeGestora, parFornecedor.cdFornecedor, parDataBasePPA) IsNot Nothing Then
                Return localExtraDao.Atualizar(parFornecedor.LocalExtra, parDataBasePPA)
            Else
                Return localExtraDao.Adicionar(parFornecedor.LocalExtra, parDataBasePPA)
            End If
        End If
    End Function

    ''' <summary>
    ''' Adiciona ua cpc_fornecedor no banco de dados
    ''' </summary>
    ''' <param name="parFornecedor">Objeto de fornecedor</param>
    ''' <returns>True para Sucesso e False caso contrário</returns>
    ''' <remarks></remarks>
    Public Function Adicionar(ByVal parFornecedor As PPAFornecedorViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseCPE As DAODatabase) As Boolean Implements IFornecedorServico.Adicionar
        Dim _fornecedorDominio As PPAFornecedor = Mapper.Map(Of PPAFornecedorViewModel, PPAFornecedor)(parFornecedor)

        ' These four values are always set here and overwrite whatever the view model carried:
        ' the creation year from the current exercise, both dates from the current date, and
        ' operation "I".
        _fornecedorDominio.dtAnoCriacao = ParametrosSistema.Exercicio
        _fornecedorDominio.dtInclusao = FuncoesCalendario.fugObterDataCorrente()
        _fornecedorDominio.dtAlteracao = FuncoesCalendario.fugObterDataCorrente()
        _fornecedorDominio.idOperacao = "I"

        Try
            Dim params As ParametrosMovimento = parametrosMovimentoDAO.Obter(parDataBaseCPE)
            ' The validator is built before any write. A ValidationException raised anywhere
            ' in this Try is rethrown wrapped in FornecedorException; other exceptions pass
            ' through unchanged.
            Dim validacao As New ValidarFornecedorServico(_fornecedorDominio, ParametrosSistema.UFPrefeitura, ParametrosSistema.Exercicio, params)
            fornecedorDao.Adicionar(_fornecedorDominio, parDataBasePPA)
            ' The Boolean result comes from this step; a False here leaves the supplier row
            ' already inserted, and nothing in this method undoes it.
            If (AdicionarLocalExtra(_fornecedorDominio, parDataBasePPA) = False) Then
                Return False
            End If
            Return True
        Catch errException As ValidationException
            Throw New FornecedorException(errException)
        End Try
    End Function

    ''' <summary>
    ''' Atualiza uma cpc_fornecedor no banco de dados
    ''' </summary>
    ''' <param name="parFornecedor">Objeto de fornecedor</param>
    ''' <returns>True para Sucesso e False caso contrário</returns>
    ''' <remarks></remarks>
    Public Function Atualizar(ByVal parFornecedor As PPAFornecedorViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseCPE As DAODatabase) As Boolean Implements IFornecedorServico.Atualizar
        Dim _fornecedorDominio As PPAFornecedor = Mapper.Map(Of PPAFornecedorViewModel, PPAFornecedor)(parFornecedor)
        ' Only the alteration date is stamped on update. Creation year, inclusion date and
        ' operation come from the view model as mapped.
        _fornecedorDominio.dtAlteracao = FuncoesCalendario.fugObterDataCorrente()

        Try
            Dim params As ParametrosMovimento = parametrosMovimentoDAO.Obter(parDataBaseCPE)
            Dim validacao As New ValidarFornecedorServico(_fornecedorDominio, ParametrosSistema.UFPrefeitura, ParametrosSistema.Exercicio, params)
            ' When the update returns False, the extra-location row is left untouched.
            If (fornecedorDao.Atualizar(_fornecedorDominio, parDataBasePPA) = False) Then
                Return False
            End If
            If (AdicionarLocalExtra(_fornecedorDominio, parDataBasePPA) = False) Then
                Return False
            End If
            Return True
        Catch errException As ValidationException
            Throw New FornecedorException(errException)
        End Try
    End Function

    ''' <summary>
    ''' Obter a proxima numeração do código do fornecedor
    ''' </summary>        
    ''' <param name="parCodigoUnidadeGestora">short - Código da unidade gestora para a qual irá buscar o próximo código do fornecedor</param>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>Integer - Valor da próxima numeração da cpc_fornecedor.</returns>
    ''' <remarks></remarks>
    Public Function ObterProximaNumeracao(ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As DAODatabase) As Integer Implements IFornecedorServico.ObterProximaNumeracao
        Return fornecedorDao.ObterProximaNumeracao(parCodigoUnidadeGestora, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Obter por CpfCnpj da cpc_fornecedor
    ''' </summary>
    ''' <param name="parCpfCnpj">Decimal - CpfCnpj da cpc_fornecedor.</param>
    ''' <param name="parCodigoUnidadeGestora">Short - Codigo da Unidade Gestora</param>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>Objeto de Fornecedor</returns>
    ''' <remarks></remarks>
    Public Function ObterPorCpfCnpj(ByVal parCpfCnpj As Decimal, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As DAODatabase) As PPAFornecedorViewModel Implements IFornecedorServico.ObterPorCpfCnpj
        Return Mapper.Map(Of PPAFornecedor, PPAFornecedorViewModel)(fornecedorDao.ObterPorCpfCnpj(parCpfCnpj, parCodigoUnidadeGestora, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Obter por Número e Tipo de Inscrição Estadual da cpc_fornecedor
    ''' </summary>
    ''' <param name="parNumeroInscricaoEstadual">String - Número da inscrição estadual do fornecedor.</param>
    ''' <param name="parIdTipoFornecedor">enumTipoFornecedor - Identificador do tipo de fornecedor.</param>
    ''' <param name="parCodigoUnidadeGestora">Short - Codigo da Unidade Gestora</param>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>Objeto de Fornecedor</returns>
    ''' <remarks></remarks>
    Public Function ObterPorNumeroInscricaoEstadual(ByVal parNumeroInscricaoEstadual As String, ByVal parIdTipoFornecedor As enumTipoFornecedor, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As DAODatabase) As PPAFornecedorViewModel Implements IFornecedorServico.ObterPorNumeroInscricaoEstadual
        Dim _fornecedorEntidade As PPAFornecedor = fornecedorDao.ObterPorNumeroInscricaoEstadual(parNumeroInscricaoEstadual, parIdTipoFornecedor, parCodigoUnidadeGestora, parDataBasePPA)
        Return Mapper.Map(Of PPAFornecedor, PPAFornecedorViewModel)(_fornecedorEntidade)
    End Function

    ''' <summary>
    ''' Retorna o tipo de fornecedor de um determinado fornecedor
    ''' </summary>
    ''' <param name="parCodigoFornecedor">Integer - Código do Fornecedor</param>
    ''' <param name="parCodigoUnidadeGestora">Short - Código da Unidade Gestora na qual o fornecedor pertence</param>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>Integer - Tipo de Fornecedor</returns>
    ''' <remarks></remarks>
    Public Function ObterTipoFornecedor(ByVal parCodigoFornecedor As Integer, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As DAODatabase) As Integer Implements IFornecedorServico.ObterTipoFornecedor
        ' A supplier that is not found gives 0, not an error.
        Dim fornecedor As PPAFornecedorViewModel = Obter(parCodigoUnidadeGestora, parCodigoFornecedor, parDataBasePPA)
        If fornecedor IsNot Nothing Then
            Return fornecedor.idTipoFornecedor
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Retorna o tipo de atividade de um determinado fornecedor
    ''' </summary>
    ''' <param name="parCodigoFornecedor">Integer - Código do Fornecedor</param>
    ''' <param name="parCodigoUnidadeGestora">Short - Código da Unidade Gestora na qual o fornecedor pertence</param>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>TipoAtividadeFornecedor - Tipo de Atividade</returns>
    ''' <remarks></remarks>
    Public Function ObterTipoAtividadeFornecedor(ByVal parCodigoFornecedor As Integer, ByVal parCodigoUnidadeGestora As Short, ByVal parDataBasePPA As DAODatabase) As TipoAtividadeFornecedor Implements IFornecedorServico.ObterTipoAtividadeFornecedor
        ' Stays 0 when either the supplier or its activity is not found; the Integer is
        ' converted to TipoAtividadeFornecedor on return.
        Dim resultadoTipoAtividade As Integer = 0
        Dim fornecedor As PPAFornecedorViewModel = Obter(parCodigoUnidadeGestora, parCodigoFornecedor, parDataBasePPA)
        If fornecedor IsNot Nothing Then
            Dim CodigoAtividade = fornecedor.cdAtividade
            Dim atividadeFornecedor = Mapper.Map(Of PPAAtividadeFornecedor, PPAAtividadeFornecedorViewModel)(atividadeFornecedorDAO.Obter(CodigoAtividade, parDataBasePPA))
            If atividadeFornecedor IsNot Nothing Then
                resultadoTipoAtividade = atividadeFornecedor.TipoAtividade
            End If
        End If
        Return resultadoTipoAtividade
    End Function

    ''' <summary>
    ''' Monta o CNPJ a ser utilizado conforme o tipo de fornecedor
    ''' </summary>
    ''' <param name="parCNPJInformado">parCNPJInformado - Documento (CNPJ) informado</param>
    ''' <param name="parTipoFornecedor">parTipoFornecedor - Tipo de fornecedor</param>
    ''' <returns>Decimal - CNPJ a ser utilizado</returns>
    ''' <remarks>Lógica criada para atender a legislação do Ministério da Economia para definição de CPF/CNPJ para estrangeiros</remarks>
    Public Function MontarCnpjEstrangeiro(ByVal parCNPJInformado As Decimal, ByVal parTipoFornecedor As enumTipoFornecedor) As Decimal Implements IFornecedorServico.MontarCnpjEstrangeiro
        ' Se o tipo de fornecedor selecionado for estrangeiro, ajusta o CNPJ para um CNPJ fictício.
        If (parTipoFornecedor = enumTipoFornecedor.EstrangeiroOrgInternacional OrElse parTipoFornecedor = enumTipoFornecedor.EstrangeiroOrgInternacOutro OrElse parTipoFornecedor = enumTipoFornecedor.EstrangeiroOrgNaoGoverEdu OrElse parTipoFornecedor = enumTipoFornecedor.EstrangeiroOrgNaoGoverEduOutro OrElse parTipoFornecedor = enumTipoFornecedor.EstrangeiroOrgNaoGoverOutro) Then
            ' The five foreign types listed always get this fixed value, whatever was typed.
            ' For example, EstrangeiroOrgInternacional with 12345678000190 returns
            ' 99999999999. Every other type returns the input unchanged, including zero.
            Return 99999999999D
        End If
        Return parCNPJInformado

    End Function

    ''' <summary>
    ''' Retona todos os fornecedores cadastrados
    ''' </summary>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>Coleção de fornecedores cadastrados</returns>
    ''' <remarks></remarks>
    Public Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of PPAFornecedorViewModel) Implements IFornecedorServico.ObterTodos
        Dim fornecedores = New List(Of PPAFornecedorViewModel)()
        For Each item In fornecedorDao.ObterTodos(parDataBasePPA)
            fornecedores.Add(Mapper.Map(Of PPAFornecedor, PPAFornecedorViewModel)(item))
        Next
        Return fornecedores
    End Function

    ''' <summary>
    ''' Metodo que realiza a consulta do CadastroRapido do fornecedor
    ''' </summary>
    ''' <param name="parUnidadeGestora">Tabela Unidade Gestora (cpc_ug) </param>
    ''' <param name="parSQLWhere">Tabela (cpc_fornecedor) </param>
    ''' <returns>cadastro rapido do fornecedor</returns>
    ''' <remarks>Chamado 364720 | 403961</remarks>
    Public Function Consultar(ByVal parUnidadeGestora As Short, ByVal parSQLWhere As String, ByVal parDataBaseCPC As DAODatabase) As PPAFornecedorViewModel Implements IFornecedorServico.Consultar
        ' Se existe tela de consulta, chama e aguarda usuario escolher uma credor
        Dim _paraoConsulta As ParametroPesquisaTabela
        Dim _fornecedorViewModel As New PPAFornecedorViewModel()

        ' The field list, header list and width list each hold five entries in the same order;
        ' change them together.
        _paraoConsulta = New ParametroPesquisaTabela(parDataBaseCPC.Connect, fornecedorDao.ObterSQLConsulta(parUnidadeGestora, parSQLWhere), "Credor", "Fornecedor", "cdFornecedor @nmFornecedor nmFantasia Tipo Numero ", "cdFornecedor nmFornecedor", "[Código] [Nome] [Fantasia] [Docto.] [Número]", "7 55 45 7 20", 13000.0F)

        ' When the search screen returns False, this returns Nothing; otherwise it returns the
        ' view model the screen filled.
        If Not (PesquisaTabela.fugExecutaTelaConsulta(Of PPAFornecedorViewModel)(_paraoConsulta, _fornecedorViewModel)) Then
            Return Nothing
        End If
        Return _fornecedorViewModel
    End Function

    ''' <summary>
    ''' Seleciona o código e o nome de um fornecedor a partir de uma lista de 
    ''' Unidades Gestoras e do código do fornecedor
    ''' </summary>
    ''' <param name="parListaUG">texto com uma lista de UGs</param>
    ''' <param name="parCodigoFornecedor">código do fornecedor</param>
    ''' <param name="parSQLWhere">sql de busca</param>
    ''' <param name="parDataBaseCPC">DAODatabase - objeto de conexão do cpfin</param>
    ''' <returns>FornecedorViewModel</returns>
    ''' <remarks>chamado 404191</remarks>
    Public Function Obter(ByVal parListaUG As String, ByVal parCodigoFornecedor As Integer, ByVal parSQLWhere As String, ByVal parDataBaseCPC As DAODatabase) As PPAFornecedorViewModel Implements IFornecedorServico.Obter
        ' Filters by a text list of units plus extra SQL text, against the connection passed
        ' as parDataBaseCPC.
        Return Mapper.Map(Of PPAFornecedor, PPAFornecedorViewModel)(fornecedorDao.Obter(parListaUG, parCodigoFornecedor, parSQLWhere, parDataBaseCPC))
    End Function

    ''' <summary>
    ''' Retorna o Tipo de Atividade do fornecedor
    ''' </summary>
    ''' <param name="parFornecedor">objeto fornecedor</param>
    ''' <param name="parDataBasePPA">objeto de conexão do cpprog</param>
    ''' <returns>TipoAtividadeFornecedor</returns>
    ''' <remarks>chamado 405174</remarks>
    Public Function ObterTipoAtividade(ByVal parFornecedor As PPAFornecedorViewModel, ByVal parDataBasePPA As DAODatabase) As TipoAtividadeFornecedor Implements IFornecedorServico.ObterTipoAtividade
        ' Same lookup as ObterTipoAtividadeFornecedor, starting from a supplier already
        ' loaded; a Nothing supplier gives 0.
        Dim resultadoTipoAtividade As Integer = 0
        If parFornecedor IsNot Nothing Then
            Dim CodigoAtividade = parFornecedor.cdAtividade
            Dim atividadeFornecedor = Mapper.Map(Of PPAAtividadeFornecedor, PPAAtividadeFornecedorViewModel)(atividadeFornecedorDAO.Obter(CodigoAtividade, parDataBasePPA))
            If atividadeFornecedor IsNot Nothing Then
                resultadoTipoAtividade = atividadeFornecedor.TipoAtividade
            End If
        End If
        Return resultadoTipoAtividade
    End Function
End Class
#End Region '/ Implementacao
