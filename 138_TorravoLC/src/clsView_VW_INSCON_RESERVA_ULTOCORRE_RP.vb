''' <summary> View usada para pesquisar a última ocorrencia da reserva que não esta amarada a uma despesa</summary>
Public Class clsView_VW_INSCON_RESERVA_ULTOCORRE_RP : Inherits Global.[AS].Comum.clsViewBase
    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)
        query.Append("SELECT IR.ID AS ID_INSCON_RESERVA , ")
        query.Append("	 IRO.ID AS ID_INSCON_RESERVA_OCORRE, ")
        query.Append("	 IR.NUMERO_RESERVA_CP , ")
        query.Append("	 IR.NUMERO_SOLICITACAO , ")
        query.Append("	 IRO.CODIGO_TIPO_OCORRENCIA , ")
        query.Append("	 IRO.ID_MOVIMENTOINTEGRACAOLCCP , ")
        query.Append("	 IRO.VALOR , ")
        query.Append("	 IRO.DATA, ")
        query.Append("	 IR.ID_PROCESSOLICITATORIO, ")
        query.Append("	 IR.ANO_EXERCICIO, ")
        query.Append("	 IR.CODIGO_UNIDADE_GESTORA ")
        ' Only reservas with no despesa link pass the final WHERE. Unlike the despesa-based
        ' reserva view, no occurrence code is required, so each such reserva yields exactly one
        ' row.
        query.Append(" FROM INSCON_RESERVA IR ")
        ' OUTER APPLY keeps reservas that have no occurrences, with their IRO columns null. DATA
        ' desc then IRO1.ID desc picks the newest occurrence, and the higher ID wins when dates
        ' are equal.
        query.Append(" OUTER APPLY ( SELECT TOP 1 IRO1.* , IO.CODIGO AS CODIGO_TIPO_OCORRENCIA")
        query.Append("				 FROM INSCON_RESERVA_OCORRENCIA IRO1")
        query.Append("			 INNER JOIN INSCON_OCORRENCIA IO ON IO.ID = IRO1.ID_INSCON_OCORRENCIA")
        query.Append("			 WHERE IRO1.ID_INSCON_RESERVA = IR.ID")
        query.Append("			 ORDER BY DATA DESC , IRO1.ID DESC ) AS IRO")
        query.Append("	WHERE IR.ID_INSCON_DESPESA IS NULL")
    End Sub
End Class
