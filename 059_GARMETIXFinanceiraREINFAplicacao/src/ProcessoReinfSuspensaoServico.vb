' Gives the application layer access to the suspension records of a Reinf process. For writes,
' view models are mapped to ProcessoReinfSuspensao; for reads, DAO results are mapped back; the
' remaining queries pass straight through to the DAO. The DAO is a Shared field created once from
' the "ado.net" factory, so all instances share it, and the constructor registers the AutoMapper
' map that every mapping method relies on.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Dados
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class ProcessoReinfSuspensaoServico
    Implements IProcessoReinfSuspensaoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared ProcessoReinfSuspensaoDAO As IProcessoReinfSuspensaoDAO = factory.ProcessoReinfSuspensaoDAO

    Public Sub New()
        AutoMapperConfig.InicializarProcessoReinfSuspensao()
    End Sub


    ''' <summary>
    ''' Returns the DAO's success flag unchanged, with no validation at this layer, and Atualizar
    ''' below does the same.
    ''' </summary>
    Public Function Adicionar(parProcesso As ProcessoReinfSuspensaoViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfSuspensaoServico.Adicionar
        Dim processo As ProcessoReinfSuspensao = AutoMapper.Mapper.Map(Of ProcessoReinfSuspensaoViewModel, ProcessoReinfSuspensao)(parProcesso)

        Return ProcessoReinfSuspensaoDAO.Adicionar(processo, parDataBasePPA)
    End Function

    Public Function Atualizar(parProcesso As ProcessoReinfSuspensaoViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfSuspensaoServico.Atualizar
        Dim processo As ProcessoReinfSuspensao = AutoMapper.Mapper.Map(Of ProcessoReinfSuspensaoViewModel, ProcessoReinfSuspensao)(parProcesso)

        Return ProcessoReinfSuspensaoDAO.Atualizar(processo, parDataBasePPA)
    End Function

    Public Function Remover(parProcessoId As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfSuspensaoServico.Remover
        Return ProcessoReinfSuspensaoDAO.Remover(parProcessoId, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Maps each stored suspension of the process into a new List, so a process with no suspensions
    ''' gives an empty collection.
    ''' </summary>
    Public Function Obter(parProcessoId As Integer, parDataBasePPA As DAODatabase) As System.Collections.Generic.ICollection(Of ProcessoReinfSuspensaoViewModel) Implements IProcessoReinfSuspensaoServico.Obter
        Dim listaSuspensao As ICollection(Of ProcessoReinfSuspensao) = ProcessoReinfSuspensaoDAO.Obter(parProcessoId, parDataBasePPA)
        Dim listaSuspensaoView As ICollection(Of ProcessoReinfSuspensaoViewModel) = New List(Of ProcessoReinfSuspensaoViewModel)
        For Each suspensao As ProcessoReinfSuspensao In listaSuspensao
            listaSuspensaoView.Add(AutoMapper.Mapper.Map(Of ProcessoReinfSuspensao, ProcessoReinfSuspensaoViewModel)(suspensao))
        Next

        Return listaSuspensaoView
    End Function

    ''' <summary>
    ''' Returns one suspension chosen by process id, parIdSuspensao and parIdIndicativo, mapped to a
    ''' view model.
    ''' </summary>
    Public Function Obter(parProcessoId As Integer, parIdSuspensao As String, parIdIndicativo As Integer, parDataBasePPA As DAODatabase) As ProcessoReinfSuspensaoViewModel Implements IProcessoReinfSuspensaoServico.Obter

        Return AutoMapper.Mapper.Map(Of ProcessoReinfSuspensao, ProcessoReinfSuspensaoViewModel)(ProcessoReinfSuspensaoDAO.Obter(parProcessoId,
                                                                                            parIdSuspensao,
                                                                                            parIdIndicativo,
                                                                                            parDataBasePPA))
    End Function

    ''' <summary>
    ''' True as soon as any suspension of the process has IdStatus Enviado. For example, statuses
    ''' {Enviado, another} give True, while only other statuses or no rows give False.
    ''' </summary>
    Public Function FoiEnviadoaoReinf(parProcessoId As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfSuspensaoServico.FoiEnviadoaoReinf

        Dim listaSuspensao = ProcessoReinfSuspensaoDAO.Obter(parProcessoId, parDataBasePPA)
        Dim suspensao As ProcessoReinfSuspensao = listaSuspensao.Where(Function(x) x.IdStatus = StatusProcessoReinfSuspensao.Enviado).FirstOrDefault

        Return (suspensao IsNot Nothing)
    End Function

    ''' <summary>
    ''' Looks up by process number, not id, unlike ObterUltimoIndSuspensaoValido, which takes the
    ''' process id and returns a String.
    ''' </summary>
    Public Function ObterUltimoIndicativoSuspensao(parNrProcesso As String, parDatabasePPA As VBLibrary.DAODatabase) As Integer Implements IProcessoReinfSuspensaoServico.ObterUltimoIndicativoSuspensao
        Return ProcessoReinfSuspensaoDAO.ObterUltimoIndicativoSuspensao(parNrProcesso, parDatabasePPA)
    End Function

    Public Function ObterUltimoIndSuspensaoValido(parIdProcesso As Integer, parDatabasePPA As VBLibrary.DAODatabase) As String Implements IProcessoReinfSuspensaoServico.ObterUltimoIndSuspensaoValido
        Return ProcessoReinfSuspensaoDAO.ObterUltimoIndSuspensaoValido(parIdProcesso, parDatabasePPA)
    End Function
End Class
