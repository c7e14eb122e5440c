' Defines persistence for a process's suspension entries. These are read as a collection per
' process ID, or singly by process ID, suspension ID and indicative code.
Option Strict Off

Imports GARMETIX.Financeira.REINF.Dominio
Imports VBLibrary

Public Interface IProcessoReinfSuspensaoDAO

    Function Adicionar(parProcesso As ProcessoReinfSuspensao, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parProcesso As ProcessoReinfSuspensao, parDataBasePPA As DAODatabase) As Boolean
    Function Remover(parIDProcesso As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' One process ID may have many suspension rows, so this overload returns a collection.
    ''' </summary>
    Function Obter(parIDProcesso As Integer, parDatabasePPA As DAODatabase) As ICollection(Of ProcessoReinfSuspensao)
    ''' <summary>
    ''' Adding the string suspension ID and the indicative code narrows the result to one row.
    ''' </summary>
    Function Obter(parIDProcesso As Integer, parIdSuspensao As String, parcdIndicativo As Integer, parDatabasePPA As DAODatabase) As ProcessoReinfSuspensao
    ''' <summary>
    ''' The lookup key here is the process number as a string, and the result is an Integer.
    ''' </summary>
    Function ObterUltimoIndicativoSuspensao(parNrProcesso As String, parDatabasePPA As DAODatabase) As Integer
    ''' <summary>
    ''' The key is the numeric process ID, and the result is a String, unlike the method above.
    ''' </summary>
    Function ObterUltimoIndSuspensaoValido(parIdProcesso As Integer, parDatabasePPA As DAODatabase) As String
End Interface
