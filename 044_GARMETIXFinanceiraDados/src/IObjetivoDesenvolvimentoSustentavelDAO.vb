' A disposable contract for ObjetivoDesenvolvimentoSustentavel. It has the same lookup, SQL-text
' and table-setup shape as the meta contract, without that contract's existence check and
' AtualizarTabela.
Imports System.ComponentModel
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IObjetivoDesenvolvimentoSustentavelDAO
	Inherits IDisposable

	Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As ObjetivoDesenvolvimentoSustentavel
	''' <summary>
	''' Returns the whole ObjetivoDesenvolvimentoSustentavel for the code, not an Integer.
	''' </summary>
	Function ObterIDPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As ObjetivoDesenvolvimentoSustentavel
	Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ObjetivoDesenvolvimentoSustentavel)
	Function ObterSqlConsultaObjetivoDesenvolvimentoSustentavel(ByVal parSql As String) As String

	''' <summary>
	''' Hidden from IntelliSense by EditorBrowsable, but still callable.
	''' </summary>
	<EditorBrowsable(EditorBrowsableState.Never)>
	Function InicializarTabela(ByVal parDataBasePPA As DAODatabase) As Boolean
End Interface
