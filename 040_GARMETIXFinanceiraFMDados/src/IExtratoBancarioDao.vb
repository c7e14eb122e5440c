' Data-access contract for bank statements on the movement database. Adicionar returns an Integer
' rather than a Boolean, so the caller gets a number back from the insert. Both collection reads
' take a whole ExtratoBancario as their filter.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IExtratoBancarioDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parId As Integer, ByVal parDataBaseMvto As DAODatabase) As ExtratoBancario

    Function ObterExtratoBancario(ByVal parExtratoBancario As ExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ExtratoBancario)

    Function ObterExtratoBancarioPelaDataMovimentacao(ByVal parExtratoBancario As ExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ExtratoBancario)

    Function Adicionar(ByVal parExtratoBancario As ExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As Integer

    Function Remover(ByVal parExtratoBancario As ExtratoBancario, ByVal parDataBaseMvto As DAODatabase) As Boolean

#End Region

End Interface
