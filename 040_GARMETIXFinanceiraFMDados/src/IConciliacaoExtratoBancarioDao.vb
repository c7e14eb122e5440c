' Data-access contract for links between bank-statement entries and system postings. Every read
' returns a collection, even Obter by id, so one id may yield several rows. Writes take whole
' entities and return a Boolean.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IConciliacaoExtratoBancarioDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parId As Integer, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario)

    Function Adicionar(ByVal parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As Boolean

    Function Remover(ByVal parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As Boolean

    Function ObterMovimentacaoExtrato(ByVal parIdMovimentoExtrato As Integer, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario)

    ''' <summary>
    ''' Looks up from the system side, by posting number and unit. ObterMovimentacaoExtrato instead
    ''' looks up by the statement movement id.
    ''' </summary>
    Function ObterPorLancamentoSistema(ByVal parNumeroLancamento As Integer, parCodigoUnidadeGestora As Int16, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario)

    Function ObterTodosVinculos(ByVal parConciliacaoExtratoBancario As ConciliacaoExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancario)

#End Region

End Interface
