' Real data access for ParametrosRelatorio. ExisteRelatorio queries the supplied db for
' cdRelatorio and returns supExisteSQL's result.
Imports SULibrary
Imports VBLibrary

Public Class ParametrosRelatorioDao
    Implements IParametrosRelatorioDao

    Public Sub New()

    End Sub

    Public Function ExisteRelatorio(cdRelatorio As Integer, db As VBLibrary.DAODatabase) As Boolean Implements IParametrosRelatorioDao.ExisteRelatorio
        Dim sql As String
        ' The Integer key is appended as decimal text; for example, 7 gives WHERE cdRelatorio = 7.
        sql = CStr(New AutoStringBuilder() & ("SELECT cdRelatorio FROM ParametrosRelatorio WHERE cdRelatorio = " & cdRelatorio))

        Return supExisteSQL(sql, 512, db)
    End Function

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
