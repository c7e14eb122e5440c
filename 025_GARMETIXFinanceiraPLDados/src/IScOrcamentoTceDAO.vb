' Disposable contract for Dominio.ScOrcamentoTce records: lookup by id or legal-basis id, add
' returning the stored object, update, and delete keyed by legal-basis id, not record id.
Imports VBLibrary

Public Interface IScOrcamentoTceDAO
    Inherits System.IDisposable


    Function ObterPorID(parId As Integer, parDataBasePPA As DAODatabase) As Dominio.ScOrcamentoTce

    Function ObterPorIdFundamentoLegal(parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As Dominio.ScOrcamentoTce

    Function Adicionar(parScOrcamentoTce As Dominio.ScOrcamentoTce, parDataBasePPA As DAODatabase) As Dominio.ScOrcamentoTce

    Function Atualizar(parScOrcamentoTce As Dominio.ScOrcamentoTce, parDataBasePPA As DAODatabase) As Boolean

    Function Excluir(parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As Boolean
End Interface
