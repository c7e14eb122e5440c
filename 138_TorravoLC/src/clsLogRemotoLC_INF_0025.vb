' Remote log LC_INF_0025 counts contractual instruments and empenho requests per year and type.
' Both sets are merged into one container by a single UNION query.
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0025
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0025")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim lSQL As String
        lSQL = "SELECT  DTANOINSTRUMENTOCONTRATUAL ANO, TPINSTRUMENTOCONTRATUAL TIPO, "
        ' The CASE names only types 1, 3 and 4, which is exactly the set the WHERE keeps, so
        ' DESCRICAO is filled for every row of this half.
        lSQL += " CASE TPINSTRUMENTOCONTRATUAL "
        lSQL += "	WHEN 1 THEN 'CONTRATO'"
        lSQL += "	WHEN 3 THEN 'AUTORIZACAO COMPRA'"
        lSQL += "	WHEN 4 THEN 'ORDEM SERVICO'"
        lSQL += "	END DESCRICAO,"
        lSQL += " COUNT(*) TOTAL"
        lSQL += " FROM INSTRUMENTOCONTRATUAL"
        lSQL += " WHERE TPINSTRUMENTOCONTRATUAL IN (1,3,4)"
        lSQL += " GROUP BY DTANOINSTRUMENTOCONTRATUAL, TPINSTRUMENTOCONTRATUAL"
        ' UNION removes duplicate rows across both halves, and ORDER BY 1,2,3 sorts the combined
        ' result by year, type and description. The second half takes its description from
        ' PEDIDO_EMPENHO_TIPO for types 1 and 2, so type code 1 can appear in both halves with
        ' different labels.
        lSQL += " UNION "
        lSQL += " SELECT ANO, T.ID TIPO, T.DESCRICAO, COUNT(*) TOTAL  "
        lSQL += " FROM PEDIDO_EMPENHO P INNER JOIN PEDIDO_EMPENHO_TIPO T"
        lSQL += "	  ON P.ID_PEDIDO_EMPENHO_TIPO = T.ID"
        lSQL += " WHERE T.ID IN (1,2)"
        lSQL += " GROUP BY ANO,T.ID, T.DESCRICAO"
        lSQL += " ORDER BY 1,2,3"

        Me.glfContainer.LoadFromSQL(lSQL)
    End Sub

End Class
