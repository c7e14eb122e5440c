' Lists the available suspension types by delegating to a Shared DAO created once from the
' "ado.net" factory. The constructor registers the type's AutoMapper map.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Dados
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class ProcessoReinfTipoSuspensaoServico
    Implements IProcessoReinfTipoSuspensaoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared ProcessoReinfTipoSuspensaoDAO As IProcessoReinfTipoSuspensaoDAO = factory.ProcessoReinfTipoSuspensaoDAO

    Public Sub New()
        AutoMapperConfig.InicializarProcessoReinfTipoSuspensao()
    End Sub

    ''' <summary>
    ''' The DAO's domain objects are returned as they are, not mapped to view models.
    ''' </summary>
    Public Function ObterTiposSuspensao(parDataBasePPA As DAODatabase) As ICollection(Of ProcessoReinfTipoSuspensao) Implements IProcessoReinfTipoSuspensaoServico.ObterTiposSuspensao
        Return ProcessoReinfTipoSuspensaoDAO.ObterTiposSuspensao(parDataBasePPA)
    End Function
End Class
