' Declares CodigoAplicacao lookups by id or by application code. ObterSQLConsulta returns query
' text for a Short UG code without touching a database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ICodigoAplicacaoDAO
    Inherits IDisposable

    Function Obter(parID As Integer, parDatabaseMovto As DAODatabase) As CodigoAplicacao
    Function ObterPorCodigoAplicacao(parCdAplicacao As Integer, parDataBaseMovto As DAODatabase) As CodigoAplicacao
    Function ObterSQLConsulta(parcdUG As Short) As String

End Interface
