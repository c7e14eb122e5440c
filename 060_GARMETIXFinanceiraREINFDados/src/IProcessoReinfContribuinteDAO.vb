' Defines how taxpayers are linked to a REINF process. Reads and deletes work on every link of one
' process ID at once.
Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface IProcessoReinfContribuinteDAO
    Inherits IDisposable

    Function Adicionar(parProcessoContribuinte As ProcessoReinfContribuinte, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parProcessoID As Integer, parDatabasePPA As DAODatabase) As List(Of ProcessoReinfContribuinte)
    Function Excluir(parProcessoID As Integer, parDatabasePPA As DAODatabase) As Boolean

End Interface
