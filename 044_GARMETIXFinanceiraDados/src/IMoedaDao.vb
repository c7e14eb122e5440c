' A disposable contract to add, fetch by code and list Moeda records, plus an SQL text getter that
' needs no database.
Option Strict On
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IMoedaDao
	Inherits IDisposable
	''' <summary>
	''' parUtilizaCotacao is passed as a String, not a Boolean.
	''' </summary>
	Function Adicionar(ByVal parNome As String, ByVal parSimbolo As String, ByVal parUtilizaCotacao As String, ByVal parDataBasePPA As DAODatabase) As Boolean
	Function Obter(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As Moeda
	Function ObterTodas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of Moeda)
	Function ObterConsultaSql() As String
End Interface
