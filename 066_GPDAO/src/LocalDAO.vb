' Returns a LocalModel filled only with dtDesativacaoLocal for the given cdLocal, or Nothing when
' no row matches.
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.Aspects
Imports SULibrary

Public Class LocalDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterDataDesativacao(local As Integer) As LocalModel
        Dim sql = String.Format("
SELECT
    dtDesativacaoLocal
FROM Local
WHERE cdLocal = {0}", local)

        Return supEnumeraSQL(Of LocalModel)(sql, 512, Me.Conexao).FirstOrDefault
    End Function

End Class
