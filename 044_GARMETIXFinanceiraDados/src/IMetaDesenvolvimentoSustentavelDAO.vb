' A disposable data-access contract for MetaDesenvolvimentoSustentavel. It offers single and full
' lookups, an SQL-text builder, an objective-to-meta existence check and two table-setup members,
' each data call taking its DAODatabase.
Imports System.ComponentModel
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IMetaDesenvolvimentoSustentavelDAO
	Inherits IDisposable

	Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As MetaDesenvolvimentoSustentavel
	''' <summary>
	''' Despite the name, returns the whole MetaDesenvolvimentoSustentavel found for the code, not
	''' an Integer ID.
	''' </summary>
	Function ObterIDPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As MetaDesenvolvimentoSustentavel
	Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of MetaDesenvolvimentoSustentavel)
	Function ObterSqlConsultaMetaDesenvolvimentoSustentavel(ByVal parSql As String) As String
	Function ExisteMetaPorObjetivo(ByVal parIDObjetivo As Integer, ByVal parIDMeta As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean

	''' <summary>
	''' EditorBrowsable Never hides this and AtualizarTabela from IntelliSense in referencing code,
	''' but they stay callable through the interface.
	''' </summary>
	<EditorBrowsable(EditorBrowsableState.Never)>
	Function InicializarTabela(ByVal parDataBasePPA As DAODatabase) As Boolean

	<EditorBrowsable(EditorBrowsableState.Never)>
	Function AtualizarTabela(ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
