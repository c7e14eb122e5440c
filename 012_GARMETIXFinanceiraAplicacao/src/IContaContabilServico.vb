' Accounting account queries. Single-account lookups read the movement database, while lists by
' bank, agency, bank account and financial product read the PPA database, and one member updates
' TCE data. Several members are overloaded, so the argument types decide which one runs.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IContaContabilServico
    Inherits IDisposable

    ''' <summary>
    ''' The three Obter overloads differ in their first argument. Obter(1, 20, db) binds here with a
    ''' unit code, Obter(20, db) drops the unit, and Obter(lista, 20, db) with a String lista binds
    ''' to the unit-list form.
    ''' </summary>
    Function Obter(parCodigoUnidadeGestora As Integer, parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabilViewModel
    Function Obter(parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabilViewModel
    Function Obter(parListaUnidadeGestora As String, parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabilViewModel
    Function ObterTodosPorBanco(parCodigoBanco As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabilViewModel)
    Function ObterTodosPorAgencia(parCodigoBanco As Integer, parCodigoAgencia As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabilViewModel)
    Function ObterPorContaBancariaETipoProdutoFinanceiro(parIdContaBancaria As Integer, parTipoProdutoFinanceiro As Integer, parSomenteAtivos As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabilViewModel)
    Function ConsultarPorContaBancaria(parCodigoBanco As Integer, parCodigoAgencia As Integer, parListaUGs As String, parDAtaBasePPA As DAODatabase) As ContaContabilViewModel

    ''' <summary>
    ''' Returns a String, not a collection. It takes a bank account id, an account code, the
    ''' resource source and application codes as Strings, and a change Date.
    ''' </summary>
    Function ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao(ByVal parContaBancariaId As Integer, ByVal parCdContaContabil As Integer, ByVal parFonteRecurso As String, ByVal parCodigoAplicacao As String, ByVal parDataAlteracao As Date, ByVal parDatabasePPA As DAODatabase) As String

    Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabilViewModel)
    ''' <summary>
    ''' This overload adds a unit code to narrow the list. Both forms read through the PPA database.
    ''' </summary>
    Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabilViewModel)
    Function AtualizarDadosTCEPorProdutoFinanceiro(ByVal parContaContabil As ContaContabilViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
