Option Strict On
Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface para a classe de acesso a dados relacionada a tabela PPAContaBancaria.
''' </summary>
Public Class ContaBancariaDaoMock
    Implements IContaBancariaDao

#Region "Métodos públicos - IContaBancariaDao"

    ''' <summary>
    ''' Retorna o objeto do tipo ContaBancaria selecionando pelo banco, agência e conta.
    ''' </summary>
    ''' <param name="parBanco">Código do banco a ser consultado.</param>
    ''' <param name="parAgencia">Código da agência.</param>
    ''' <param name="parContaCorrente">Código da conta corrente.</param>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>ContaBancaria.</returns>
    Public Function Obter(parBanco As Integer, parAgencia As Integer, parContaCorrente As String, parDataBasePPA As DAODatabase) As ContaBancaria Implements IContaBancariaDao.Obter

        ' Bank, agency and account arguments are ignored. The result is always account Id 1,
        ' the same record that ObterPorId and ObterPorProdutoFinanceiro return and that comes
        ' first in ObterTodas, so lookups by different keys agree in tests.
        Return New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 1,
            .IdBanco = 1,
            .IdAgencia = 1,
            .ContaCorrente = "01234456789",
            .ContaCorrenteDigito = "X"
        }

    End Function

    ''' <summary>
    ''' Retorna o objeto do tipo ContaBancaria selecionando pelo código.
    ''' </summary>
    ''' <param name="parId">Id do Banco sendo consultado.</param>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>ContaBancaria.</returns>
    Public Function ObterPorId(parId As Integer, parDataBasePPA As DAODatabase) As ContaBancaria Implements IContaBancariaDao.ObterPorId

        ' Any Id gives account Id 1, even an Id that has no record, so the not-found path is
        ' never reached through this class.
        Return New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 1,
            .IdBanco = 1,
            .IdAgencia = 1,
            .ContaCorrente = "01234456789",
            .ContaCorrenteDigito = "X"
        }

    End Function

    ''' <summary>
    ''' Retorna uma conta bancária pelo produto Financeiro
    ''' </summary>
    ''' <param name="parProdutoFinanceiro">Id do produto Financeiro</param>
    ''' <param name="parDataBasePPA">DataBase do PPA</param>
    ''' <returns>ContaBancaria</returns>
    Public Function ObterPorProdutoFinanceiro(parProdutoFinanceiro As Integer, parDataBasePPA As DAODatabase) As ContaBancaria Implements IContaBancariaDao.ObterPorProdutoFinanceiro

        ' The product argument is ignored; the account returned equals the one from Obter and
        ' ObterPorId.
        Return New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 1,
            .IdBanco = 1,
            .IdAgencia = 1,
            .ContaCorrente = "01234456789",
            .ContaCorrenteDigito = "X"
        }

    End Function

    ''' <summary>
    ''' Retorna os objetos do tipo ContaBancaria selecionando pela conta corrente.
    ''' </summary>
    ''' <param name="parContaCorrente">Conta corrente a ser consultada.</param>
    ''' <param name="parAgenciaAtiva">Indica se deve ser filtrada apenas por agências ativas.</param>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>Coleção de contas bancárias encontradas.</returns>
    Public Function ObterPorContaCorrente(parContaCorrente As String, parAgenciaAtiva As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria) Implements IContaBancariaDao.ObterPorContaCorrente

        ' parContaCorrente and parAgenciaAtiva are not applied. The list always holds three
        ' accounts, Ids 1 to 3, and is never empty.
        Dim lLista As New List(Of ContaBancaria)

        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 1,
            .IdBanco = 1,
            .IdAgencia = 1,
            .ContaCorrente = "01234456789",
            .ContaCorrenteDigito = "X"
        })

        ' The second and third accounts use numbers of 9 characters with numeric check digits.
        ' The first uses 11 characters with the letter digit "X", so length and digit handling
        ' see both forms.
        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 2,
            .IdBanco = 2,
            .IdAgencia = 2,
            .ContaCorrente = "000000000",
            .ContaCorrenteDigito = "0"
        })

        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 3,
            .IdBanco = 3,
            .IdAgencia = 3,
            .ContaCorrente = "999999999",
            .ContaCorrenteDigito = "9"
        })

        ' The list is built anew on each call, so callers may add or remove items without
        ' affecting other calls.
        Return lLista

    End Function

    ''' <summary>
    ''' Retorna todas as contas bancárias.
    ''' </summary>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>Coleção de contas bancárias encontradas.</returns>
    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria) Implements IContaBancariaDao.ObterTodas

        ' These are the same three accounts, in the same order, as ObterPorContaCorrente, so a
        ' test can compare both results item by item.
        Dim lLista As New List(Of ContaBancaria)

        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 1,
            .IdBanco = 1,
            .IdAgencia = 1,
            .ContaCorrente = "01234456789",
            .ContaCorrenteDigito = "X"
        })

        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 2,
            .IdBanco = 2,
            .IdAgencia = 2,
            .ContaCorrente = "000000000",
            .ContaCorrenteDigito = "0"
        })

        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ContaBancaria() With {
            .Id = 3,
            .IdBanco = 3,
            .IdAgencia = 3,
            .ContaCorrente = "999999999",
            .ContaCorrenteDigito = "9"
        })

        Return lLista

    End Function

    ''' <summary>
    ''' Retorna as contas bancárias de acordo com o banco, a agência e o número da conta.
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco a ser consultado.</param>
    ''' <param name="parCodigoAgencia">Código da agência.</param>
    ''' <param name="parNumeroContaBancaria">Número da conta bancária.</param>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>Coleção de contas bancárias encontradas.</returns>
    Public Function ObterTodas(parCodigoBanco As Integer, parCodigoAgencia As Integer, parNumeroContaBancaria As String, parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria) Implements IContaBancariaDao.ObterTodas

        Throw New NotImplementedException

    End Function

    ''' <summary>
    '''  Adiciona os dados da entidade em banco de dados.
    ''' </summary>
    ''' <param name="parContaBancaria">Conta bancária a ser adicionada.</param>
    ''' <param name="parDatabasePPA">Database do PPA que terá as informações persistidas.</param>
    ''' <returns>True se OK, False se erro.</returns>
    Public Function Adicionar(parContaBancaria As ContaBancaria, parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.Adicionar

        'apenas retorna true. deverá ser verificado a equipe de teste do pcaso.
        Return True

    End Function

    ''' <summary>
    ''' Atualiza os dados da entidade no banco de dados.
    ''' </summary>
    ''' <param name="parContaBancaria">Conta bancária a ser atualizada.</param>
    ''' <param name="parDatabasePPA">Database do PPA que terá as informações atualizadas.</param>
    ''' <returns>True se OK, False se erro.</returns>
    Public Function Atualizar(parContaBancaria As ContaBancaria, parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.Atualizar

        'apenas retorna true. deverá ser verificado a equipe de teste do pcaso.
        Return True

    End Function

    ''' <summary>
    ''' Remove os dados da entidade do banco de dados.
    ''' </summary>
    ''' <param name="parBanco">Conta bancária a ser removida.</param>
    ''' <param name="parAgencia">Conta bancária a ser removida.</param>
    ''' <param name="parContaCorrente">Conta bancária a ser removida.</param>
    ''' <param name="parDatabasePPA">Database do PPA que terá as informações removidas.</param>
    ''' <returns>True se OK, False se erro.</returns>
    Public Function Remover(parBanco As Integer, parAgencia As Integer, parContaCorrente As String, parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.Remover

        'apenas retorna true. deverá ser verificado a equipe de teste do pcaso.
        Return True

    End Function

    ''' <summary>
    ''' Retorna uma string SQL que permite consultar o registro relacionado a entidade informada.
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco a ser consultado.</param>
    ''' <param name="parCodigoAgencia">Código da agência.</param>
    ''' <param name="parAgenciaAtiva">Indica se deve ser filtrada apenas por agências ativas.</param>
    ''' <param name="parTipoProdutoFinanceiro">Tipo do Produto Financeiro</param>
    ''' <returns>String.</returns>
    Public Function ObterSQLConsulta(parCodigoBanco As Integer, parCodigoAgencia As Integer, parAgenciaAtiva As Boolean, parTipoProdutoFinanceiro As Integer) As String Implements IContaBancariaDao.ObterSQLConsulta

        ' The filter arguments do not change the text. Every call returns the same query over
        ' CONTA_BANCARIA, ordered by bank, agency and account.
        Dim lSQLConsulta As AutoStringBuilder = CType("SELECT ID_BANCO, ID_AGENCIA, CONTA_CORRENTE FROM CONTA_BANCARIA ORDER BY ID_BANCO, ID_AGENCIA, CONTA_CORRENTE", AutoStringBuilder)

        Return CType(lSQLConsulta, String)

    End Function

    ''' <summary>
    ''' Monta a Query de consulta por conta Corrente
    ''' </summary>
    ''' <param name="parContaCorrente">Conta Corrente da conta bancária</param>
    ''' <param name="parAgenciaAtiva">Indica se deve ser filtrada apenas por agências ativas.</param>
    ''' <returns>Query de consulta</returns>
    Public Function ObterSQLConsultaPorContaCorrente(parContaCorrente As String, parAgenciaAtiva As Boolean) As String Implements IContaBancariaDao.ObterSQLConsultaPorContaCorrente

        ' The account number and the active-agency flag are not used; the text is identical to
        ' ObterSQLConsulta.
        Dim lSQLConsulta As AutoStringBuilder = CType("SELECT ID_BANCO, ID_AGENCIA, CONTA_CORRENTE FROM CONTA_BANCARIA ORDER BY ID_BANCO, ID_AGENCIA, CONTA_CORRENTE", AutoStringBuilder)

        Return CType(lSQLConsulta, String)

    End Function

    ''' <summary>
    ''' Monta a Query de consulta com a contabil 691
    ''' </summary>
    ''' <param name="parCodigoBanco">Código do banco a ser consultado.</param>
    ''' <param name="parCodigoAgencia">Código da agência.</param>
    ''' <param name="parListaUgs">Lista de ugs do usuário logado</param>
    ''' <returns>Query de consulta</returns>
    Public Function ObterSQLConsultaComContaContabil(parCodigoBanco As Integer, parCodigoAgencia As Integer, parListaUgs As String) As String Implements IContaBancariaDao.ObterSQLConsultaComContaContabil

        Throw New NotImplementedException

    End Function

    ''' <summary>
    ''' Obtém o código do produto financeiro
    ''' </summary>
    ''' <param name="parBanco">Código do Banco</param>
    ''' <param name="parAgencia">Código da Agência</param>
    ''' <param name="parContaCorrente">Conta Corrente</param>
    ''' <param name="parDatabasePPA">Database do PPA do Exercício</param>
    ''' <returns>Produto Financeiro</returns>
    Public Function ObterProdutoFinanceiroVinculado(parBanco As Integer, parAgencia As Integer, parContaCorrente As String, parDatabasePPA As DAODatabase) As String Implements IContaBancariaDao.ObterProdutoFinanceiroVinculado

        Throw New NotImplementedException

    End Function

    ''' <summary>
    ''' Verifica se está tudo correto com o TC da Conta Bancária
    ''' </summary>
    ''' <param name="parBanco">Código do Banco</param>
    ''' <param name="parAgencia">Código da Agência</param>
    ''' <param name="parContaCorrente">Conta Corrente</param>
    ''' <param name="parAgenciaTC">Agência do TC</param>
    ''' <param name="parContaCorrenteTC">Código da conta corrente</param>
    ''' <param name="parDatabasePPA">Database do PPA do Exercício</param>
    ''' <returns>Verdadeiro ou falso</returns>
    Public Function VerificarConsistenciaDadosTcDeContaVinculadaProdutoFinanceiro(parBanco As Integer, parAgencia As Integer, parContaCorrente As String, parAgenciaTC As String, parContaCorrenteTC As String, parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.VerificarConsistenciaDadosTcDeContaVinculadaProdutoFinanceiro

        Throw New NotImplementedException

    End Function


#End Region

#Region "Métodos públicos IDisposable"

    ''' <summary>
    ''' Faz o controle do processamento para liberar recursos visando desalocação de
    ''' da memória.
    ''' </summary>
    ''' <param name="disposing">Se o objeto está na pilha sendo processado.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Libera todos os recursos usados pela classe atual.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Dispose(True) runs first; if it throws, SuppressFinalize is not reached and any
        ' finalizer a subclass declares still runs.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
