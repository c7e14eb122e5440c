Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GP.Dominio

Public Class eSocialMotivoAfastamentoDAO
    Inherits BaseDAO
    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(Id As Long) As ESocialMotivoAfastamentoModel
        Dim sql = $"
SELECT
    PKID,
    CD_MOTIVO_AFASTAMENTO,
    DS_DESCRICAO
FROM eSocial_Motivo_Afastamento
WHERE PKID = {Id}
"
        ' FirstOrDefault returns Nothing for an unknown PKID.
        Return supEnumeraSQL(Of ESocialMotivoAfastamentoModel)(sql, 512, Conexao).FirstOrDefault
    End Function

End Class
