''' <summary>
''' Builds a select that gives, for each despesa, one reserva together with that reserva's most
''' recent occurrence. The derived table IR picks the reserva and adds the despesa's budget keys.
''' The OUTER APPLY then reads the reserva's newest occurrence of any code. The reserva-occurrence
''' row ID is exposed as ID_INSCON_OCORRENCIA.
''' </summary>
Public Class clsView_VW_INSCON_RESERVA_ULTOCORRE : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)

        query.Append(" SELECT IR.ID AS ID_INSCON_RESERVA, ")
        query.Append("	       IRO.ID AS ID_INSCON_OCORRENCIA, ")
        query.Append("	       IR.ID_INSCON_DESPESA, ")
        query.Append("	       IR.ANO_EXERCICIO, ")
        query.Append("	       IR.CODIGO_UNIDADE_GESTORA, ")
        query.Append("	       IR.NUMERO_RESERVA_CP, ")
        query.Append("	       IR.NUMERO_SOLICITACAO, ")
        query.Append("	       IR.ID_PROCESSOLICITATORIO, ")
        query.Append("	       IR.ID_DESPESA, ")
        query.Append("	       IR.ID_CODIGOAPLICACAO, ")
        query.Append("	       IR.ID_FONTERECURSO, ")
        query.Append("	       IRO.CODIGO_TIPO_OCORRENCIA, ")
        query.Append("	       IRO.ID_MOVIMENTOINTEGRACAOLCCP, ")
        query.Append("	       IRO.VALOR, ")
        query.Append("	       IRO.DATA ")
        query.Append(" FROM (SELECT IR1.*, ID.ID_DESPESA, ID.ID_CODIGOAPLICACAO, ID.ID_FONTERECURSO ")
        query.Append("  	  FROM INSCON_RESERVA IR1 ")
        query.Append(" 	  INNER JOIN INSCON_DESPESA ID ON ID.ID = IR1.ID_INSCON_DESPESA ")
        ' The innermost TOP 1 returns IR2.ID only when IR2 has an occurrence coded 13, 15 or 16,
        ' so the middle query yields the highest-ID such reserva for the despesa. For example, if
        ' reservas 5 and 9 both qualify, only 9 is kept, and a despesa with no qualifying reserva
        ' gets no row.
        query.Append("		  WHERE IR1.ID = (SELECT TOP 1 IR2.ID ")
        query.Append("					      FROM INSCON_RESERVA IR2 ")
        query.Append("						  WHERE IR2.ID_INSCON_DESPESA = IR1.ID_INSCON_DESPESA ")
        query.Append("						    AND IR2.ID = (SELECT TOP 1 IC_RO2.ID_INSCON_RESERVA ")
        query.Append("						                  FROM INSCON_RESERVA_OCORRENCIA IC_RO2 ")
        query.Append("						                  INNER JOIN INSCON_OCORRENCIA IC_O ON (IC_O.ID = IC_RO2.ID_INSCON_OCORRENCIA) ")
        query.Append("						                  WHERE IC_RO2.ID_INSCON_RESERVA = IR2.ID ")
        query.Append("						                    AND IC_O.CODIGO IN(" & 13 & "," & 15 & "," & 16 & ")")
        query.Append("						                  ORDER BY IC_RO2.ID DESC) ")
        query.Append("						  ORDER BY IR2.ID DESC)) AS IR ")
        ' The chosen reserva always has its qualifying occurrence, so IRO is always filled; DATA
        ' desc, then ID desc, picks the latest one.
        query.Append(" OUTER APPLY (SELECT TOP 1 IRO1.*, IO.CODIGO AS CODIGO_TIPO_OCORRENCIA ")
        query.Append("				 FROM INSCON_RESERVA_OCORRENCIA IRO1 ")
        query.Append("			     INNER JOIN INSCON_OCORRENCIA IO ON IO.ID = IRO1.ID_INSCON_OCORRENCIA ")
        query.Append("			     WHERE IRO1.ID_INSCON_RESERVA = IR.ID ")
        query.Append("			     ORDER BY DATA DESC, IRO1.ID DESC) AS IRO ")
    End Sub

End Class
