' Declares the PP integration parameters, one set per management unit, since Obter takes a Short
' unit code. Add, update, removal and removal of pending status each take the view model with the
' CPC and movement databases. ObterTodos lists every set, and the previous-exercise import also
' needs the exercise and an ODBC path.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

''' <summary>
''' The contract of ParametrosIntegracaoPPServico, as its members implement it.
''' </summary>
Public Interface IParametrosIntegracaoPPServico
    Inherits IDisposable

    Function Adicionar(parParametro As ParametrosIntegracaoPPViewModel, parDatabaseCPC As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
    Function Atualizar(parParametro As ParametrosIntegracaoPPViewModel, parDatabaseCPC As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
    Function Remover(parParametro As ParametrosIntegracaoPPViewModel, parDatabaseCPC As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
    Function RemoverStatusPendente(parParametro As ParametrosIntegracaoPPViewModel, parDatabaseCPC As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
    Function Obter(parCdUG As Short, parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPPViewModel
    Function ObterTodos(parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoPPViewModel)
    Function ImportarExercicioAnterior(parExercicio As Short, parCaminhoCPODBC As String, parDatabaseCPCAnterior As DAODatabase, parDatabaseCPCAtual As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Works on one unit and exercise through the ODBC path and a PP database, with neither the CPC
    ''' nor the movement database.
    ''' </summary>
    Function AtualizarIntegracaoPP(parcdUnidadeGestora As Short, parExercicio As Short, parCaminhoCPODBC As String, parDatabasePPODBC As DAODatabase) As Boolean
    ''' <summary>
    ''' Validar takes no database; it returns a Boolean and passes its messages back through the
    ''' ByRef string.
    ''' </summary>
    Function Validar(parParametrosIntegracaoPPViewModel As ParametrosIntegracaoPPViewModel, ByRef parMensagens As String) As Boolean

End Interface
