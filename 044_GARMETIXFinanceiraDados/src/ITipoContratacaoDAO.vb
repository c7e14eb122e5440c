' A disposable lookup of TipoContratacao by Short code, all records as an IEnumerable rather than
' a collection, and SQL text.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ITipoContratacaoDAO
	Inherits IDisposable
	Function Obter(ByVal parCodigo As Short, ByVal parDatabasePA As DAODatabase) As TipoContratacao
	Function ObterTodos(ByVal databasePPA As DAODatabase) As IEnumerable(Of TipoContratacao)
	Function ObterSQLConsulta() As String
End Interface
