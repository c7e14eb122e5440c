' Declares one disposable check of whether a legal change exists for a given legal-basis ID.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAlteracaoLegalServico
    Inherits IDisposable

    Function ExisteAlteracaoLegalParaFundamentoLegal(parIDFundamentoLegal As Integer, parDB As DAODatabase) As Boolean

End Interface
