' Declares one disposable query that returns a Decimal remainder total for a managing-unit group,
' read from a movement database.
Imports VBLibrary

Public Interface IAnexo06MetasAnuaisRelDAO
    Inherits IDisposable

    Function ObterValorRestos(parGrupoUG As String, parDatabaseMvto As DAODatabase
    ) As Decimal


End Interface
