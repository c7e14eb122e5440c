' Reports success for Adicionar without storing anything, and ObterTodos returns a new one-item
' list (Codigo 1) on each call. A transport type added here never shows up in the list, and edits
' to a returned list do not persist.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class TipoMeioTransporteDaoMock
    Implements ITipoMeioTransporteDao

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parTipo As TipoMeioTransporte, parDataBaseCPI As DAODatabase) As Boolean Implements ITipoMeioTransporteDao.Adicionar
        Return True
    End Function

    Public Function ObterTodos(parDataBaseCPI As DAODatabase) As ICollection(Of TipoMeioTransporte) Implements ITipoMeioTransporteDao.ObterTodos
        Return New List(Of TipoMeioTransporte) From {New TipoMeioTransporte With {.Codigo = 1, .Descricao = "Descrição"}}
    End Function
End Class
