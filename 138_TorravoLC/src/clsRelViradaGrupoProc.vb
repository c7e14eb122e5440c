''' <summary>
''' Supplies the process-group reports with their template and header, passes the chosen modality
''' description and process year to the report as variables, and offers shared SQL fragments for
''' other queries to splice in. The fragments assume an outer query that aliases the process table
''' as P and already has a WHERE clause. Each join helper works only together with its matching
''' filter helper, which tests the aliases the join adds.
''' </summary>
Public MustInherit Class clsRelViradaGrupoProc
    Inherits clsRelViradaGrupoBase(Of clsRelViradaFiltrosGrupoProc)

    Protected Overrides ReadOnly Property ARQUIVO As String = "LCRelatorioViradaAnualProcesso.mrt"
    Protected Overrides ReadOnly Property CABECALHO As String = "Processos"

    Protected Overrides Sub MontaRelatorio(relatorio As clsRelatorioStimulsoftLC)
        relatorio.ConfiguraVariavel("Modalidade", Filtros.tipoProcesso.Descricao)
        relatorio.ConfiguraVariavel("anoProcesso", Filtros.AnoProcesso)

    End Sub

    Public Shared Function MontaSqlJoinsSituacoes() As String

        ' On their own these LEFT JOINs keep every process; they only exclude anything once
        ' MontaSqlWhereSituacoes tests their aliases for NULL.
        Return " LEFT JOIN DESERTA D ON D.ID_PROCESSO_LICITATORIO = P.PKID" & vbCrLf &
               " LEFT JOIN ANULACAO A ON A.ID_PROCESSO_LICITATORIO = P.PKID" & vbCrLf &
               " LEFT JOIN Frustrada F ON F.FK_PROCESSOLICITATORIO = P.PKID" & vbCrLf &
               " LEFT JOIN REVOGACAO R ON R.ID_PROCESSO_LICITATORIO = P.PKID"

    End Function

    Public Shared Function MontaSqlWhereSituacoes() As String
        ' A process survives only if none of the four tables D, A, F or R has a row for it; one
        ' match in any of them drops it.
        Return " AND (D.ID_PROCESSO_LICITATORIO IS NULL AND A.ID_PROCESSO_LICITATORIO IS NULL AND F.FK_PROCESSOLICITATORIO IS NULL AND R.ID_PROCESSO_LICITATORIO IS NULL)"
    End Function

    Public Shared Function MontaSqlJoinsOrgao(pCdorgaoReduzido As Integer) As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine(" LEFT JOIN (SELECT dtAnoProcesso, nrProcesso, cdTipoProcesso ")
        sb.AppendLine("			 FROM ORGAOPROCESSO ")
        sb.AppendLine(String.Format("			WHERE cdOrgaoReduzido = {0})", pCdorgaoReduzido))
        sb.AppendLine("             AS OP ON OP.dtAnoProcesso = P.dtAnoProcesso ")
        sb.AppendLine("			  AND OP.nrProcesso = P.nrProcesso ")
        sb.AppendLine("			  AND OP.cdTipoProcesso = P.cdTipoProcesso ")

        sb.AppendLine(" LEFT JOIN ( SELECT ID_PROCESSOLICITATORIO ")
        sb.AppendLine(String.Format("			   FROM VW_INSCON_ORGAO_DETALHE WHERE cdOrgaoReduzido = {0}) AS IO ON IO.ID_PROCESSOLICITATORIO = P.PKID ", pCdorgaoReduzido))

        Return sb.ToString()

    End Function


    Public Shared Function MontaSqlWhereOrgao() As String
        ' Processes with stProcesso 7 or 1 must have a row in the IO derived table for the organ;
        ' a process with any other status must have a row in OP instead.
        Return String.Format("AND CASE WHEN P.stProcesso IN ({0},{1})  THEN IO.ID_PROCESSOLICITATORIO ELSE OP.nrProcesso END IS NOT NULL",
                             CShort(7),
                             CShort(1))
    End Function


End Class
