' A disposable lookup of TipodeDespesaRPPS by String code, a List of all records, and an SQL
' getter that needs no database.
Option Strict On
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ITipoDespesaRPPSDao
  Inherits IDisposable
  Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As DAODatabase) As TipodeDespesaRPPS
  Function ObterTodos(ByVal parDataBaseMovto As DAODatabase) As List(Of TipodeDespesaRPPS)
  Function ObterSQLConsulta() As String
End Interface
