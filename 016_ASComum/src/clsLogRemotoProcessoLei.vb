' Builds, without running it, a query that counts licitation processes from 2021 on by year,
' process type, law, rito flag and month of expedition. The UF is read from the first prefeitura
' row.
Imports System.Text

Public Class clsLogRemotoProcessoLei

    Public Function MontaSqlColeta() As String

        Dim sql As New StringBuilder
        sql.AppendLine("SELECT (select top 1 sguf from prefeitura) as UF,")
        sql.AppendLine(" PRO.DTANOPROCESSO, ")
        sql.AppendLine(" PRO.CDTIPOPROCESSO, ")
        sql.AppendLine(" TP.DSTPPROCESSO, ")
        sql.AppendLine(" LEI.DESCRICAO, ")
        ' A flag of 0 shows Não Utiliza, and any other value, null included, falls to Utiliza.
        sql.AppendLine(" CASE COMP.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 WHEN 0 THEN 'Não Utiliza' ELSE 'Utiliza' END Utiliza_Rito_14133, ")
        ' Processes without an expedition date fall into the null month group and are reported as
        ' month 0.
        sql.AppendLine(" COALESCE(MONTH(PRO.dtExpedicao), 0) MES, COUNT(*) QTDE_PROCESSO")

        sql.AppendLine(" FROM PROCESSOLICITATORIO PRO INNER JOIN LEI_LICITACAO LEI")
        sql.AppendLine(vbTab & "  ON PRO.ID_LEI_LICITACAO = LEI.ID")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO COMP ")
        sql.AppendLine("   ON COMP.FK_PROCESSOLICITATORIO = PRO.PKID")
        sql.AppendLine("  INNER JOIN TipoProcesso TP")
        sql.AppendLine("   ON TP.cdTpProcesso = PRO.CDTIPOPROCESSO")
        sql.AppendLine(vbTab & "  AND TP.cdTpModalidade = PRO.CDTIPOMODALIDADE")
        sql.AppendLine(" WHERE PRO.DTANOPROCESSO >= 2021")
        sql.AppendLine(" GROUP BY PRO.DTANOPROCESSO, PRO.CDTIPOPROCESSO, TP.DSTPPROCESSO, LEI.DESCRICAO, CASE COMP.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 WHEN 0 THEN 'Não Utiliza' ELSE 'Utiliza' END, MONTH(PRO.dtExpedicao)")
        sql.AppendLine(" ORDER BY MONTH(PRO.dtExpedicao),  PRO.CDTIPOPROCESSO ")
        Return sql.ToString()

    End Function


End Class
