Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por FatoContabilDAO.
''' </summary>
Public Interface IFatoContabilDAO
    Inherits IDisposable

    Function ObterNome(parcdFatoContabil As Short, parDataBasePPA As DAODatabase) As String

End Interface
