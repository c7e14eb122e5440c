' Defines persistence for REINF processes. A process can be read by ID, by number plus
' registration date, by supplier, by suspension indicative, or by an associated invoice. Some
' members return only SQL text for the caller to run. The rest take the DAODatabase, and the type
' is IDisposable.
Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface IProcessoReinfDAO
    Inherits IDisposable

    ''' <summary>
    ''' ByRef lets the implementation hand back a replaced ProcessoReinf instance to the caller.
    ''' </summary>
    Function Adicionar(ByRef parProcesso As ProcessoReinf, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parProcesso As ProcessoReinf, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parId As Integer, parDatabasePPA As DAODatabase) As ProcessoReinf
    ''' <summary>
    ''' This overload finds a process by its number together with its registration date, not by
    ''' numeric ID.
    ''' </summary>
    Function Obter(parNrProcesso As String, parDtCadastro As Date, parDatabasePPA As DAODatabase) As ProcessoReinf
    Function ExisteProcesso(parIdProcesso As Integer, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' These overloads return query text scoped to a managing unit, optionally narrowed by supplier
    ''' and registration date. They need no database.
    ''' </summary>
    Function ObterSQLConsulta(parcdUnidadeGestora As Integer) As String
    Function ObterSQLConsulta(parcdUnidadeGestora As Integer, parcdFornecedor As Integer, pardtCadastro As Date) As String
    Function Excluir(parIDProcesso As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Both this method and the next take only a supplier code and return lists. Check the
    ''' implementation before choosing between them.
    ''' </summary>
    Function ObterTodosProcessos(parCdFornecedor As Integer, parDatabasePPA As DAODatabase) As List(Of ProcessoReinf)
    Function ObterProcessosPorFornecedor(parCdFornecedor As Integer, parDatabasePPA As DAODatabase) As List(Of ProcessoReinf)
    ''' <summary>
    ''' Takes the same filters as ObterPorIndicativoSuspensao below but returns the SQL instead of
    ''' the loaded process.
    ''' </summary>
    Function ObterSQLConsultaPorIndicativoSuspensao(parNrprocesso As String, parcdUnidadeGestora As Integer, parCdFornecedor As Integer, parDtEmissaoEmpenho As Date) As String
    Function ObterPorIndicativoSuspensao(parNrprocesso As String, parcdUnidadeGestora As Integer, parCdFornecedor As Integer, parDtEmissaoEmpenho As Date, parDatabasePPA As DAODatabase) As ProcessoReinf
    ''' <summary>Obtem um processo por meio de uma nota fiscal associada.</summary>
    ''' <param name="parIdNotaFiscal">Id da nota fiscal.</param>
    ''' <param name="parDatabasePPA">Database.</param>
    ''' <returns>Um objeto de [ProcessoReinf]</returns>
    ''' <remarks>[2/22/2018] - Criado</remarks>
    Function ObterProcessoPorNotaFiscal(parIdNotaFiscal As Double, parDatabasePPA As DAODatabase) As ProcessoReinf

End Interface
