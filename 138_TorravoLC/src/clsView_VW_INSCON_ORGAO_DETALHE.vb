' Builds a select that lists each INSCON_ORGAO link with its process and the ORGAO row's reduced
' code, year, code and name. The inner join drops links whose ORGAO row is absent.
Imports [AS].Comum

Public Class clsView_VW_INSCON_ORGAO_DETALHE : Inherits Global.[AS].Comum.clsViewBase
    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)
        query.Append("SELECT IO.ID, ")
        query.Append("	     IO.ID_PROCESSOLICITATORIO, ")
        query.Append("	     O.cdOrgaoReduzido,")
        query.Append("	     O.dtAno,")
        query.Append("	     O.cdOrgao,")
        query.Append("	     O.NmOrgao")
        query.Append("  FROM INSCON_ORGAO IO")
        query.Append(" INNER JOIN ORGAO O ON O.ID = IO.ID_ORGAO")
    End Sub
End Class
