' Answers report-existence checks with a constant True, regardless of the report code or database.
Imports System

public Class ParametrosRelatorioDaoMock
    Implements IParametrosRelatorioDao

    Public Function ExisteRelatorio(cdRelatorio As Integer, db As VBLibrary.DAODatabase) As Boolean _
            Implements IParametrosRelatorioDao.ExisteRelatorio
        ' Every report code is reported as existing, so no caller path for a missing report is
        ' exercised.
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
End Class
