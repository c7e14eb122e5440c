' Accepts any system log entry and reports success without recording it, so no call here can fail
' and no written entry can be read back.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary


Public Class LogSistemaDaoMock : Implements ILogSistemaDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function Adicionar(parLogSistema As LogSistema, parDataBase As DAODatabase) As Boolean Implements ILogSistemaDAO.Adicionar
        Return True
    End Function

End Class
