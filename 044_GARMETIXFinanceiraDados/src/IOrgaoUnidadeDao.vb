' A disposable contract fetching one OrgaoUnidade from a unit list string, an institutional
' classification and a reference year.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IOrgaoUnidadeDao
	Inherits IDisposable

	Function Obter(ByVal parListaUnidadeGestora As String, ByVal parClassificacaoInstitucional As String, ByVal parExercicioReferencia As Integer, ByVal parDataBasePPA As DAODatabase) As OrgaoUnidade
	''' <summary>
	''' Takes the same filters as Obter, minus the database, and returns the SQL text.
	''' </summary>
	Function ObterSQLConsulta(ByVal parListaUnidadeGestora As String, ByVal parClassificacaoInstitucional As String, ByVal parExercicioReferencia As Integer) As String

End Interface
