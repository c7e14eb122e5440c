Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao.AutoMapperConfig
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class ContaContabilServico
    Implements IContaContabilServico

#Region "Constructor/Dispose"


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        contaContabilDao.Dispose()
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Private Shared Provider As String = "ado.net"
    Private Shared factory As IDaoFactory = Dados.DaoFactories.GetFactory(Provider)
    ''' <summary>
    ''' Provider, factory and DAO are Shared. One DAO serves every instance, and Dispose on any
    ''' instance disposes that same DAO.
    ''' </summary>
    Private Shared contaContabilDao As IContaContabilDao = factory.ContaContabilDao

    ''' <summary>
    ''' With dataProviderMock the provider name comes from the DataProviderMock app setting in
    ''' this assembly's config file. If the key is missing, reading Value throws. The new
    ''' factory and DAO replace the Shared ones for all instances.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            Dim configFile = System.Reflection.Assembly.GetExecutingAssembly.Location
            Dim config = System.Configuration.ConfigurationManager.OpenExeConfiguration(configFile)
            Provider = config.AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(Provider)
            contaContabilDao = factory.ContaContabilDao
        End If
        InicializarAutoMapperContaContabil()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Obtém uma Conta Contábil de uma Unidade Gestora
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Código da Unidade Gestora</param>
    ''' <param name="parCodigoContaContabil">Código da Conta Contábil</param>
    ''' <param name="parDataBaseMovto">Conexão com o banco de Movimento (SOFIN)</param>
    Public Function Obter(parCodigoUnidadeGestora As Integer, parCodigoContaContabil As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ContaContabilViewModel Implements IContaContabilServico.Obter

        ' AutoMapper returns Nothing when the DAO finds no account, so callers must check the
        ' result.
        Return Mapper.Map(Of ContaContabil, ContaContabilViewModel)(contaContabilDao.Obter(parCodigoUnidadeGestora, parCodigoContaContabil, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Obtém uma Conta Contábil da Unidade Gestora SUC
    ''' </summary>
    ''' <param name="parCodigoContaContabil">Código da Conta Contábil</param>
    ''' <param name="parDataBaseMovto">Conexão com o banco de Movimento (SOFIN)</param>
    Public Function Obter(parCodigoContaContabil As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ContaContabilViewModel Implements IContaContabilServico.Obter

        Return Mapper.Map(Of ContaContabil, ContaContabilViewModel)(contaContabilDao.Obter(parCodigoContaContabil, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Obtém uma Conta Contábil de uma ou várias Unidades Gestoras
    ''' </summary>
    ''' <param name="parListaUnidadeGestora">String no formato de Array do Javascript com os códigos das UGs (Ex: ['1','14','15']</param>
    ''' <param name="parCodigoContaContabil">Código da Conta Contábil</param>
    ''' <param name="parDataBaseMovto">Conexão com o Banco de Movimento (SOFIN)</param>
    Public Function Obter(parListaUnidadeGestora As String, parCodigoContaContabil As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ContaContabilViewModel Implements IContaContabilServico.Obter
        ' The UG list goes to the DAO unchanged in the quoted array format, e.g.
        ' "['1','14','15']". A single account comes back even when several units are listed.
        Return Mapper.Map(Of ContaContabil, ContaContabilViewModel)(contaContabilDao.Obter(parListaUnidadeGestora, parCodigoContaContabil, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Obtém todas as contas contábeis cadastradas associadas a um determinado banco
    ''' através da tabela de produtos financeiros de PPA
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco</param>
    ''' <param name="parDataBasePPA">Banco de dados (PPA)</param>
    Public Function ObterTodosPorBanco(parCodigoBanco As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ContaContabilViewModel) Implements IContaContabilServico.ObterTodosPorBanco

        ' This is the same DAO call as ObterTodosPorAgencia with agency 0.
        ' ObterTodosPorAgencia(banco, 0, db) therefore returns exactly what this method
        ' returns.
        Dim col = contaContabilDao.ObterPorAgencia(parCodigoBanco, 0, parDataBasePPA)
        Dim ret As New List(Of ContaContabilViewModel)

        ' Nothing from the DAO becomes an empty list, so callers can iterate without checking.
        ' The other list methods below follow the same rule.
        If col IsNot Nothing Then
            For Each item As ContaContabil In col
                ret.Add(Mapper.Map(Of ContaContabil, ContaContabilViewModel)(item))
            Next
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Obtém todas as contas contábeis cadastradas associadas a uma determinada agência
    ''' através da tabela de produtos financeiros de PPA
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco</param>
    ''' <param name="parCodigoAgencia">Código da Agência bancária</param>
    ''' <param name="parDataBasePPA">Banco de dados (PPA)</param>
    Public Function ObterTodosPorAgencia(parCodigoBanco As Integer, parCodigoAgencia As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ContaContabilViewModel) Implements IContaContabilServico.ObterTodosPorAgencia

        Dim col = contaContabilDao.ObterPorAgencia(parCodigoBanco, parCodigoAgencia, parDataBasePPA)
        Dim ret As New List(Of ContaContabilViewModel)

        If col IsNot Nothing Then
            For Each item As ContaContabil In col
                ret.Add(Mapper.Map(Of ContaContabil, ContaContabilViewModel)(item))
            Next
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Lists accounts linked to a bank account and a financial product type. parSomenteAtivos
    ''' is passed to the DAO as is; empty or Nothing from the DAO gives an empty list.
    ''' </summary>
    Public Function ObterPorContaBancariaETipoProdutoFinanceiro(parIdContaBancaria As Integer, parTipoProdutoFinanceiro As Integer, parSomenteAtivos As Boolean, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ContaContabilViewModel) Implements IContaContabilServico.ObterPorContaBancariaETipoProdutoFinanceiro

        Dim col = contaContabilDao.ObterPorContaBancariaETipoProdutoFinanceiro(parIdContaBancaria, parTipoProdutoFinanceiro, parSomenteAtivos, parDataBasePPA)
        Dim ret As New List(Of ContaContabilViewModel)

        If col IsNot Nothing Then
            For Each item As ContaContabil In col
                ret.Add(Mapper.Map(Of ContaContabil, ContaContabilViewModel)(item))
            Next
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Obtém a conta contábil associada à uma conta bancária à partir de uma tela de consulta 
    ''' que opera via SQL
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco do extrato bancário</param>
    ''' <param name="parCodigoAgencia">Código da agência bancária do extrato bancário</param>
    ''' <param name="parListaUGs">String de Array do Javascript com os códigos das UGs (Ex: ['1','14','15']</param>
    ''' <param name="parDataBasePPA">Conexão com o Banco de Dados PPA</param>
    Public Function ConsultarPorContaBancaria(parCodigoBanco As Integer, parCodigoAgencia As Integer, parListaUGs As String, parDataBasePPA As VBLibrary.DAODatabase) As ContaContabilViewModel Implements IContaContabilServico.ConsultarPorContaBancaria
        Dim retorno As New ContaContabilViewModel
        ' The display arguments pair up by position: four fields, four headers and widths 15,
        ' 5, 6 and 14. The SQL is built from bank, agency and the UG list, so the dialog only
        ' offers rows for those values.
        Dim parametro As New GARMETIX.Financeira.Utils.ParametroPesquisaTabela(parDataBasePPA.Connect, contaContabilDao.ObterSQLContaBancaria(parCodigoBanco, parCodigoAgencia, parListaUGs), "Conta Bancária", "CONTA_BANCARIA", "@ContaCorrente DigitoContaCorrente cdUGVinculada cdContaContabil", "ContaCorrente", "[Conta Bancária] [Dg.] [ UG ] [Conta Contábil]", "15 5 6 14", 8000)

        ' When nothing is selected, the caller gets Nothing instead of the empty retorno
        ' created above.
        If Not GARMETIX.Financeira.Utils.PesquisaTabela.fugExecutaTelaConsulta(Of ContaContabilViewModel)(parametro, retorno) Then
            Return Nothing
        End If

        Return retorno
    End Function

    ''' <summary>
    ''' Returns the DAO's string as is, with no mapping applied.
    ''' </summary>
    Public Function ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao(parContaBancariaId As Integer, parCdContaContabil As Integer, parFonteRecurso As String, parCodigoAplicacao As String, parDataAlteracao As DateTime, parDatabasePPA As VBLibrary.DAODatabase) As String Implements IContaContabilServico.ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao

        Return contaContabilDao.ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao(parContaBancariaId, parCdContaContabil, parFonteRecurso, parCodigoAplicacao, parDataAlteracao, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Obtém todas as contas contábeis cadastradas associadas a um determinado produto financeiro
    ''' através da tabela de produtos financeiros de PPA
    ''' </summary>
    ''' <param name="parProdutoFinanceiroId">Código do produto Financeiro</param>
    ''' <param name="parDataBasePPA">Banco de dados (PPA)</param>
    Public Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ContaContabilViewModel) Implements IContaContabilServico.ObterPorProdutoFinanceiro

        Dim col = contaContabilDao.ObterPorProdutoFinanceiro(parProdutoFinanceiroId, parDataBasePPA)
        Dim ret As New List(Of ContaContabilViewModel)

        If col IsNot Nothing Then
            For Each item As ContaContabil In col
                ret.Add(Mapper.Map(Of ContaContabil, ContaContabilViewModel)(item))
            Next
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Obtém todas as contas contábeis cadastradas associadas a um determinado produto financeiro
    ''' através da tabela de produtos financeiros de PPA
    ''' </summary>
    ''' <param name="parProdutoFinanceiroId">Código do produto Financeiro</param>
    ''' <param name="parCodigoUnidadeGestora">Código da unidade gestora associada ao produto financeiro</param>
    ''' <param name="parDataBasePPA">Banco de dados (PPA)</param>
    Public Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ContaContabilViewModel) Implements IContaContabilServico.ObterPorProdutoFinanceiro

        ' Same as the one-argument overload, with the management unit added as a filter.
        Dim col = contaContabilDao.ObterPorProdutoFinanceiro(parProdutoFinanceiroId, parCodigoUnidadeGestora, parDataBasePPA)
        Dim ret As New List(Of ContaContabilViewModel)

        If col IsNot Nothing Then
            For Each item As ContaContabil In col
                ret.Add(Mapper.Map(Of ContaContabil, ContaContabilViewModel)(item))
            Next
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Efetua a atualização dos dados de uma Conta Contábil
    ''' </summary>
    ''' <param name="parContaContabil">Conta contábil associada a uma tentativa de inclusão de Produto Financeiro</param>
    ''' <param name="parDataBasePPA">Conexão com o Banco de Dados PPA</param>
    ''' <returns>Sucesso de atualização</returns>
    Public Function AtualizarDadosTCEPorProdutoFinanceiro(parContaContabil As ContaContabilViewModel, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContaContabilServico.AtualizarDadosTCEPorProdutoFinanceiro

        ' The view model is mapped back to the domain type before saving. This needs a
        ' ContaContabilViewModel to ContaContabil map in the static AutoMapper configuration;
        ' without it Map throws. The Boolean is the DAO's result, passed on unchanged.
        Return contaContabilDao.AtualizarDadosTCEPorProdutoFinanceiro(Mapper.Map(Of ContaContabilViewModel, ContaContabil)(parContaContabil), parDataBasePPA)

    End Function


#End Region

End Class
