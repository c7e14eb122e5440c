' Declares a disposable service for integration parameters, each read or written for one Short
' exercise year. Adicionar, Atualizar, ImportarExercicioAnterior and InicializaLCCP take a CPC
' database plus a Movto database, and the LCCP variants work through a single LC database. The
' caller chooses and passes every DAODatabase on each call. The interface itself fixes no order
' between these calls.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados.Repositorios

Public Interface IParametrosIntegracaoLCServico
    Inherits IDisposable

    Function Adicionar(ByVal parParametro As ParametrosIntegracaoLCViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function AdicionarLCCP(ByVal parParametro As ParametrosIntegracaoLCViewModel, ByVal parDatabaseLC As DAODatabase) As Boolean
    Function Atualizar(ByVal parParametro As ParametrosIntegracaoLCViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function AtualizarLCCP(ByVal parParametro As ParametrosIntegracaoLCViewModel, ByVal parDatabaseLC As DAODatabase) As Boolean
    Function Obter(ByVal parExercicio As Short, ByVal parDatabaseCPC As DAODatabase) As ParametrosIntegracaoLCViewModel
    Function ObterLCCP(ByVal parExercicio As Short, ByVal parDatabaseLC As DAODatabase) As ParametrosIntegracaoLCViewModel
    Function IncrementarVersao(ByVal parExercicio As Short, ByVal parDatabaseCPC As DAODatabase) As Boolean
    ''' <summary>
    ''' The ByRef parMensagem lets the implementation return message text alongside the Boolean, so
    ''' pass a variable rather than a literal to read it afterwards.
    ''' </summary>
    Function ValidarIntegridadeCadastro(ByVal parDataBaseCPC As VBLibrary.DAODatabase,
                                        ByVal parDatabaseMovto As VBLibrary.DAODatabase,
                                        ByRef parMensagem As String) As Boolean
    Function ValidarAlteracaoFormaIntegracao(ByVal paridIntegracao As Integer, ByVal parIntegracaoContratosAtiva As Boolean, ByVal parDataBaseCPC As DAODatabase, ByVal dataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' All three database arguments share the DAODatabase type, so keep the positional order
    ''' (previous CPC, current CPC, Movto) or use named arguments; a swap still compiles.
    ''' </summary>
    Function ImportarExercicioAnterior(ByVal parExercicio As Short, ByVal parDatabaseCPCAnterior As DAODatabase, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function InicializaLCCP(ByVal parExercicio As Short, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function Integrado(parExercicio As Short, parDatabaseCPC As DAODatabase) As Boolean

End Interface
