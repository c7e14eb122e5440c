' Log entry LC_INF_0040 counts PROCESSOLICITATORIO rows from 2021 onward whose fundamentação code
' starts with A74, A75 or A76. Counts are grouped by year, process type, fundamentação and
' expedition month, and each row carries the UF from the first prefeitura row.
Imports VBLibrary
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0040
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0040")
    End Sub

    Protected Overrides Sub MontaContainer()
        ' TipoProcesso is joined on both the process type and the modality code, so a process
        ' whose pair has no match there is left out of the counts.
        Me.glfContainer.LoadFromSQL("SELECT (select top 1 sguf from prefeitura) as UF, COMP.DT_ANO_PROCESSO, COMP.CD_TIPO_PROCESSO, TP.DSTPPROCESSO, FUND.CD_FUNDAMENTACAO, MONTH(PRO.dtExpedicao) MES, COUNT(*) QTDE_PROCESSO " & vbNewLine & _
                                    "FROM PROCESSOLICITATORIO PRO" & vbNewLine & _
                                    "INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO COMP" & vbNewLine & _
                                    "    ON COMP.FK_PROCESSOLICITATORIO = PRO.PKID " & vbNewLine & _
                                    "INNER JOIN TIPO_FUNDAMENTACAO FUND" & vbNewLine & _
                                    "   ON FUND.PKID = COMP.FK_TIPO_FUNDAMENTACAO " & vbNewLine & _
                                    "INNER JOIN TipoProcesso TP" & vbNewLine & _
                                    "   ON TP.cdTpProcesso = COMP.CD_TIPO_PROCESSO  " & vbNewLine & _
                                    " AND TP.cdTpModalidade = COMP.CD_TIPO_MODALIDADE" & vbNewLine & _
                                    "WHERE DT_ANO_PROCESSO >= 2021  " & vbNewLine & _
                                    "  AND (FUND.CD_FUNDAMENTACAO Like 'A74%' or FUND.CD_FUNDAMENTACAO like 'A75%' or FUND.CD_FUNDAMENTACAO like 'A76%')" & vbNewLine & _
                                    "GROUP BY DT_ANO_PROCESSO, CD_TIPO_PROCESSO, TP.DSTPPROCESSO, FUND.CD_FUNDAMENTACAO, MONTH(PRO.dtExpedicao)" & vbNewLine & _
                                    "ORDER BY MONTH(PRO.dtExpedicao), " & vbNewLine & _
                                    " COMP.CD_TIPO_PROCESSO " & vbNewLine)

        ' With no matching rows, one placeholder row with year, count and month set to "0" is
        ' added, so the container is never empty.
        If Me.glfContainer.Count = 0 Then
            Me.glfContainer.Insert()
            Me.glfContainer.FieldByName("DT_ANO_PROCESSO").AsString = "0"
            Me.glfContainer.FieldByName("QTDE_PROCESSO").AsString = "0"
            Me.glfContainer.FieldByName("MES").AsString = "0"
        End If

    End Sub

End Class
