' Data-access contract for individual bank-statement movements on the movement database.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IMovimentacaoExtratoBancarioDao
    Inherits IDisposable

#Region "Métodos"

    ''' <summary>
    ''' Lists the movements of one statement by its id, and the extra Boolean changes which
    ''' movements are selected.
    ''' </summary>
    Function ObterMovimentacaoExtratoBancario(ByVal parIdExtratoBancario As Int32, ByVal parTodos As Boolean, parDataBaseMvto As DAODatabase) As ICollection(Of MovimentacaoExtratoBancario)
    Function Obter(ByVal parId As Integer, ByVal parDataBaseMvto As DAODatabase) As MovimentacaoExtratoBancario
    Function Remover(ByVal parMovimentacaoExtrato As MovimentacaoExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As Boolean
    Function Adicionar(ByVal parMovimentacaoExtrato As MovimentacaoExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As Boolean
    ''' <summary>
    ''' Writes only the situation of an existing movement, apart from the full Adicionar and Remover
    ''' cycle.
    ''' </summary>
    Function AtualizarSituacao(ByVal parMovimentacaoExtrato As MovimentacaoExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As Boolean

#End Region

End Interface
