' Declares data access for ContabilizacaoFila entries. It covers lookup by id, add and update
' returning the entity, and removal by id or by entry number within a UG. It also supports
' filtered listing, checks for pending postings up to a cutoff date, and a per-user pending
' status.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IContabilizacaoFilaDao
    Inherits IDisposable

    Function ObterPorId(id As Integer, db As DAODatabase) As ContabilizacaoFila

    Function Adicionar(obj As ContabilizacaoFila, db As DAODatabase) As ContabilizacaoFila
    Function Atualizar(obj As ContabilizacaoFila, db As DAODatabase) As ContabilizacaoFila

    Function Remover(id As Integer, db As DAODatabase) As Boolean
    ''' <summary>
    ''' Removes by posting number together with a UG code, rather than by the queue id used in
    ''' Remover.
    ''' </summary>
    Function RemoverPorNrLancamento(nrLancamento As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Boolean

    Function ObterPorFiltros(filtroPrincipal As FiltroPrincipal, filtroSecundario As FiltroSecundario, db As DAODatabase) As ICollection(Of ContabilizacaoFila)
    Function UgPossuiContabilizacaoPendente(ug As Short, dataLimite As Date, db As DAODatabase) As Boolean
    ''' <summary>
    ''' The movement database is named by the dbMovimento String, while db is the database the query
    ''' runs against; listaUg is a String list of units.
    ''' </summary>
    Function ObterUgsComContabilizacaoPendente(consolidado As Boolean, listaUg As String, dataLimite As Date, dbMovimento As String, db As DAODatabase) As ICollection(Of ContabilizacaoFila)

    ''' <summary>
    ''' Returns a StatusContabilizacaoEnum for one user and exercise, both Short.
    ''' </summary>
    Function ObterStatusContabilizacaoPendenteUsuario(parUsuario As Short, parExercicio As Short, parDataBasePPA As DAODatabase) As StatusContabilizacaoEnum
End Interface
