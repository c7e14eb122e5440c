' Declares add, update, delete by id, lookup by bimestre and full listing for AjusteMetodologico
' records. Each call receives the database it runs on.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAjusteMetodologicoDAO
    Inherits IDisposable

    Function Adicionar(parAjusteMetodologico As AjusteMetodologico, parDataBaseCPE As DAODatabase) As Boolean
    Function Atualizar(parAjusteMetodologico As AjusteMetodologico, parDataBaseCPE As DAODatabase) As Boolean
    Function Excluir(parId As Integer, parDataBaseCPE As DAODatabase) As Boolean
    ''' <summary>
    ''' The lookup is keyed by bimestre, while Excluir is keyed by id.
    ''' </summary>
    Function Obter(parBimestre As Integer, parDataBaseCPE As DAODatabase) As AjusteMetodologico
    Function ObterTodos(parDataBaseCPE As DAODatabase) As List(Of AjusteMetodologico)

End Interface
