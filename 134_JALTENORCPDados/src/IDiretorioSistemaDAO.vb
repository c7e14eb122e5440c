' Builds a DiretorioSistemaDTO from the authentication parameters, using both the IA and the Mvto
' database handles that the caller passes in.
Imports JALTENOR.CP.Dominio

Public Interface IDiretorioSistemaDAO
    Inherits System.IDisposable

    Function Obter(ByVal parParametros As ParametroAutenticacaoWebService,
                   ByVal parDataBaseIA As VBLibrary.DAODatabase,
                   ByVal parDataBaseMvto As VBLibrary.DAODatabase) As DiretorioSistemaDTO

End Interface
