' Declares data access for ComplementoFonte records. Single lookups work by id or by code plus
' exercise year. Four listings cover revenue, expense, MSC and parliamentary-amendment
' complements, and each is paired with an ObterSQL method that returns its query text without a
' database. InicializarTabela prepares the table and reports success as a Boolean.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports System.Collections.Generic

Public Interface IComplementoFonteDAO
    Inherits IDisposable

    Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As ComplementoFonte

    ''' <summary>
    ''' A complement code is paired with a Short exercise year, so the same code can resolve
    ''' differently across years.
    ''' </summary>
    Function ObterPorCodigo(parcdComplemento As Integer, parExercicio As Short, parDataBasePPA As DAODatabase) As ComplementoFonte

    Function ObterTodosComplementosReceita(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte)

    Function ObterTodosComplementosDespesa(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte)

    Function ObterTodosComplementosMSC(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte)

    Function ObterTodosComplementosEmendaParlamentar(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte)

    Function ObterSQLComplementosDespesa() As String

    Function ObterSQLComplementosReceita() As String

    Function ObterSQLComplementosMSC() As String

    Function ObterSQLComplementosEmendaParlamentar() As String

    Function InicializarTabela(parDataBasePPA As DAODatabase) As Boolean


End Interface
