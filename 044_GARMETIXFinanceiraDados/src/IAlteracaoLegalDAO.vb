' Declares one check: whether any legal change exists for a given legal-basis id.
Imports VBLibrary

Public Interface IAlteracaoLegalDAO
    Inherits IDisposable

    Function ExisteAlteracaoLegalParaFundamentoLegal(parIDFundamentoLegal As Integer, parDB As DAODatabase) As Boolean

End Interface
