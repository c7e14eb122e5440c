' Implements ITipoConvenioDao with an empty dispose pattern and an Adicionar that returns True for
' any agreement type without storing it, so nothing added can be read back later.
Imports GARMETIX.Financeira.CP.Dominio
Imports System
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class TipoConvenioDaoMock
    Implements ITipoConvenioDao
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub
    Public Sub Dispose() Implements ITipoConvenioDao.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Public Function Adicionar(parTipo As TipoConvenio,
                              parDataBasePPA As DAODatabase) As Boolean Implements ITipoConvenioDao.Adicionar

        Return True
    End Function
End Class
