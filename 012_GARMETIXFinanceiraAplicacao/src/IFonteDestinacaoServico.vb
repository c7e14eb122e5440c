' Single lookup of a destination source view model by Integer id, through the database the caller
' passes.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IFonteDestinacaoServico
    Inherits IDisposable

    Function ObterPorID(ByVal parID As Integer, ByVal parDataBasePA As DAODatabase) As FonteDestinacaoViewModel

End Interface
