' Reads one branch's inscription number from FILIAL into a FilialModel where only NrInscricao is
' filled, returning Nothing when the code matches no branch.
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Dominio

Public Class FilialDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterNrInscricao(cdFilial As Integer) As FilialModel
        Try
            Return supEnumeraSQL(Of FilialModel)($"SELECT NrInscricao FROM FILIAL WHERE CdFilial = {cdFilial}", 512, conexao).FirstOrDefault()
        Catch ex As System.Exception
            Throw
        End Try
    End Function
End Class
