' Builds the SQL text that lists price-registration minutes (ATA) joined to their licensing
' process, for use as a lookup query. The single shared function appends a fixed SELECT and join,
' adds optional filters on minute year and management unit, then groups and orders the rows.
Imports [AS].Comum
Imports System.xml


Public Class clsAtaRegistroPrecoRepository

    Public Shared Function MontaSqlDadosAtaRegistroPreco(Optional pDtAnoAta As Integer = Nothing, Optional pCdUnidadeGestora As String = "") As String

        Dim lSQL As New clsQuery
        lSQL.Clear()
        lSQL.Append(" SELECT ")
        lSQL.Append(" 	   A.dtAnoAta")
        lSQL.Append(" 	  ,A.nrAta ")
        lSQL.Append(" 	  ,CONVERT(VARCHAR(10),A.DTATA, 103) AS DATA_CADASTRO ")
        lSQL.Append(" 	  ,A.dtAnoProcesso ")
        lSQL.Append(" 	  ,A.nrProcesso ")
        ' The unit code is zero-padded to four characters for display, e.g. 7 becomes "0007".
        lSQL.Append(" 	  ,Right('0000' + Cast(PL.cdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora ")
        lSQL.Append(" FROM ATA A ")


        lSQL.Append(" INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = A.dtAnoProcesso ")
        lSQL.Append(" 							       AND PL.nrProcesso = A.nrProcesso ")
        lSQL.Append(" 							       AND PL.cdTipoProcesso = A.cdTipoProcesso ")

        ' "1=1" lets each optional filter below start with AND whatever filters are present.
        lSQL.Append(" WHERE 1=1")

        ' An omitted year arrives as 0, so zero or negative values add no year filter.
        If pDtAnoAta > 0 Then
            lSQL.Append(String.Format(" AND A.dtAnoAtA = {0}", pDtAnoAta))
        End If

        If Not pCdUnidadeGestora = String.Empty Then
            Dim lCdUnidadeGestora As Long
            ' Trimmed numeric text becomes a numeric filter, e.g. " 12 " gives
            ' "PL.cdUnidadeGestora = 12"; non-numeric text adds "1=0", so no rows are returned.
            If Long.TryParse(pCdUnidadeGestora.Trim(), lCdUnidadeGestora) Then
                lSQL.Append(String.Format(" AND PL.cdUnidadeGestora = {0}", lCdUnidadeGestora))
            Else
                lSQL.Append(" AND 1=0")
            End If
        End If

        lSQL.Append("GROUP BY A.dtAnoAta ")
        lSQL.Append("	    ,A.NRATA ")
        lSQL.Append("		,A.dtAta ")
        lSQL.Append("		,A.dtAnoProcesso ")
        lSQL.Append("		,A.nrProcesso ")
        lSQL.Append("		,PL.cdUnidadeGestora ")
        lSQL.Append("ORDER BY PL.cdUnidadeGestora, A.dtAnoAta,A.nrAta")

        Return lSQL.SQL

    End Function

End Class
