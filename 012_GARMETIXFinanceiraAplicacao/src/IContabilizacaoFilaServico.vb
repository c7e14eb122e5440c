' Accounting queue contract: create, read, update and delete by id, removal by posting number and
' unit, filtered search, and pending-work checks by a single unit, a unit list and a user.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IContabilizacaoFilaServico
    Inherits IDisposable

    Function ObterPorId(id As Integer, ByVal db As DAODatabase) As ContabilizacaoFilaViewModel
    Function Adicionar(obj As ContabilizacaoFilaViewModel, ByVal db As DAODatabase) As ContabilizacaoFilaViewModel
    Function Atualizar(obj As ContabilizacaoFilaViewModel, ByVal db As DAODatabase) As ContabilizacaoFilaViewModel
    Function Remover(id As Integer, ByVal db As DAODatabase) As Boolean
    ''' <summary>
    ''' This removal uses posting number plus unit code instead of the record id used by Remover.
    ''' </summary>
    Function RemoverPorNrLancamento(nrLancamento As Integer, cdUnidadeGestora As Integer, ByVal db As DAODatabase) As Boolean
    Function ObterPorFiltros(filtroPrincipal As FiltroPrincipalViewModel, filtroSecundario As FiltroSecundarioViewModel, ByVal db As DAODatabase) As ICollection(Of ContabilizacaoFilaViewModel)
    Function UgPossuiContabilizacaoPendente(ug As Short, dataLimite As Date, ByVal db As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes the movement database name as a String, separate from the DAODatabase handle, along
    ''' with a consolidated flag and a unit list String.
    ''' </summary>
    Function ObterUgsComContabilizacaoPendente(consolidado As Boolean, listaUg As String, dataLimite As Date, dbMovimento As String, ByVal db As DAODatabase) As ICollection(Of ContabilizacaoFilaViewModel)
    ''' <summary>
    ''' Reads through the PPA database for a Short user and exercise, and reports a
    ''' StatusContabilizacaoEnum rather than a Boolean.
    ''' </summary>
    Function ObterStatusContabilizacaoPendenteUsuario(parUsuario As Short, parExercicio As Short, parDataBasePPA As DAODatabase) As StatusContabilizacaoEnum

End Interface
