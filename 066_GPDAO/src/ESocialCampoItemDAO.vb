' Lists the items of one eSocial field, found by its NM_CAMPO name through the join from
' eSOCIAL_CAMPO to eSocial_CAMPOITEM.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GP.Dominio

Public Class ESocialCampoItemDAO
    Inherits BaseDAO
    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(campo As String) As List(Of ESocialCampoItemModel)
        ' Apostrophes in the name are doubled, so O'X becomes 'O''X' inside the literal.
        Return supEnumeraSQL(Of ESocialCampoItemModel)($"
SELECT
	eci.ID,
	eci.CD_ITEM,
	eci.DS_ITEM
FROM eSOCIAL_CAMPO ec
  INNER JOIN eSocial_CAMPOITEM eci ON eci.ID_CAMPO = ec.id
WHERE ec.NM_CAMPO = '{Replace(campo, "'", "''")}'
", 512, Conexao).ToList
    End Function

End Class
