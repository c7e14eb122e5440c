' Acts as a numbering store whose number never advances. ObterNumeracao returns 1 for every
' request, and the insert, update and recalculation calls all report success without changing it.
' A caller that reads, updates and reads again gets 1 both times, so code that expects increasing
' numbers will see repeats.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ProximaNumeracaoDaoMock : Implements IProximaNumeracaoDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Returns 1 as a Long whatever table or field parProximaNumeracao describes.
    ''' </summary>
    Public Function ObterNumeracao(parProximaNumeracao As ProximaNumeracao, parDataBase As DAODatabase) As Long Implements IProximaNumeracaoDAO.ObterNumeracao
        Return 1
    End Function

    Public Function InserirProximaNumeracao(parProximaNumeracao As ProximaNumeracao, parDataBase As DAODatabase) As Boolean Implements IProximaNumeracaoDAO.InserirProximaNumeracao
        Return True
    End Function

    Public Function AtualizarProximaNumeracao(parProximaNumeracao As ProximaNumeracao, parDataBase As DAODatabase) As Boolean Implements IProximaNumeracaoDAO.AtualizarProximaNumeracao
        Return True
    End Function

    Public Function RecalcularProximaNumeracaoTabelaCampo(parProximaNumeracao As ProximaNumeracao, parDataBase As DAODatabase, parDataBaseCadastro As DAODatabase) As Boolean Implements IProximaNumeracaoDAO.RecalcularProximaNumeracaoTabelaCampo
        Return True
    End Function
End Class
