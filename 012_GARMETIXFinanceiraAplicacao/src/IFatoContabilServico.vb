' Returns the name of an accounting fact for a Short code, read through the PPA database.
Imports VBLibrary

Public Interface IFatoContabilServico
    Inherits IDisposable

    Function ObterNome(parcdFatoContabil As Short, parDataBasePPA As DAODatabase) As String

End Interface
