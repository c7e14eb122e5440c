' Data-access contract for CampoBaseDados. It looks a record up by a Short code and adds or
' updates whole entities, each on the caller's PPA database and reporting success as a Boolean.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface ICampoBaseDadosDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parCodigo As Short, ByVal parDataBasePPA As DAODatabase) As CampoBaseDados

    Function Adicionar(ByVal parCampoBaseDados As CampoBaseDados, ByVal parDataBasePPA As DAODatabase) As Boolean

    Function Atualizar(ByVal parCampoBaseDados As CampoBaseDados, ByVal parDataBasePPA As DAODatabase) As Boolean

#End Region

End Interface
