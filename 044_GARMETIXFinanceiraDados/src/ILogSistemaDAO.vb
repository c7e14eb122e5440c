Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por LogSistemaDAO.
''' </summary>
Public Interface ILogSistemaDAO
    Inherits IDisposable

    Function Adicionar(ByVal parLogSistema As LogSistema, ByVal parDataBase As DAODatabase) As Boolean

End Interface
