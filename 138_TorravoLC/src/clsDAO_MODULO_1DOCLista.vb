' Builds a list of MODULO_1DOC DAOs. A blank DAO supplies its select statement through
' MontaSqlConsulta, and supEnumeraSQL runs that statement on glbDataBaseODBC.
Imports [AS].Comum
Imports SULibrary.modSUSQL

Public Class clsDAO_MODULO_1DOCLista


    Public Shared Function MontaLista() As List(Of clsDAO_MODULO_1DOC)

        Dim oDao As New clsDAO_MODULO_1DOC
        Dim Sql As String = oDao.MontaSqlConsulta

        Return supEnumeraSQL(Of clsDAO_MODULO_1DOC)(Sql, 0, glbDataBaseODBC).ToList()

    End Function


End Class
