' Every lookup here, whether by code and filter, by identifier, or for the whole list, raises
' NotImplementedException, so only Dispose can be called without an exception. Code that reaches
' this class through DaoFactory.TipoJustificativaEmpenhoDao gets the instance but no data.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class TipoJustificativaEmpenhoDaoMock
    Implements ITipoJustificativaEmpenhoDao

    Public Function ObterTipoJustificativaEmpenho(idCodigo As Integer, opcaoFiltro As String, db As DAODatabase) As TipoJustificativaEmpenho Implements ITipoJustificativaEmpenhoDao.ObterTipoJustificativaEmpenho
        Throw New NotImplementedException()
    End Function

    Public Function ObterModalTipoJustificativaEmpenho(identificador As Short, db As DAODatabase) As TipoJustificativaEmpenho Implements ITipoJustificativaEmpenhoDao.ObterModalTipoJustificativaEmpenho
        Throw New NotImplementedException()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterTodos(db As DAODatabase) As ICollection(Of TipoJustificativaEmpenho) Implements ITipoJustificativaEmpenhoDao.ObterTodos
        Throw New NotImplementedException()
    End Function
End Class
