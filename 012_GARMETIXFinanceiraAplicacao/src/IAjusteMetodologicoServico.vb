' Declares add, update and delete for methodological adjustment records, lookup of one by bimester
' number and a full listing returned as a concrete List, each against the passed database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAjusteMetodologicoServico
    Inherits IDisposable

    Function Adicionar(parAjusteMetodologico As AjusteMetodologicoViewModel, parDataBaseCPE As DAODatabase) As Boolean
    Function Atualizar(parAjusteMetodologico As AjusteMetodologicoViewModel, parDataBaseCPE As DAODatabase) As Boolean
    Function Excluir(parId As Integer, parDataBaseCPE As DAODatabase) As Boolean
    Function Obter(parBimestre As Integer, parDatabeCPE As DAODatabase) As AjusteMetodologicoViewModel
    Function ObterTodos(parDataBaseCPE As DAODatabase) As List(Of AjusteMetodologicoViewModel)
End Interface
