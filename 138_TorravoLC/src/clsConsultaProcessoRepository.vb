' Builds the WHERE fragment used to filter process lookups from the year, UG and type/modality
' codes, and skips each filter whose value means "no filter".
Imports System.Text
Imports [AS].Comum

Public Class clsConsultaProcessoRepository

    Public Shared Function RetornaWhereConsultaProcesso(ano As Short, unidadeGestora As Short, codigoTipoProcesso As Short, codigoTipoModalidade As Short) As String

        Dim strSQL As New StringBuilder

        ' Starting with (1=1) lets every later condition begin with AND, even when none is added.
        strSQL.AppendLine(" WHERE (1=1)")

        ' A type of 999 adds no type filter. Types below 4 filter on the process type and others
        ' filter on the modality. For example, type 2 gives "PL.cdTipoProcesso = 2", and type 5
        ' with modality 7 gives "PL.cdTipoModalidade = 7".
        If Not codigoTipoProcesso = 999 Then

            If codigoTipoProcesso < 4 Then
                strSQL.AppendLine("   AND PL.cdTipoProcesso = {0}", codigoTipoProcesso)
            Else
                strSQL.AppendLine("   AND PL.cdTipoModalidade = {0}", codigoTipoModalidade)
            End If

        End If

        ' A year of 0 or less and a UG of -1 or less leave those filters out.
        If ano > 0 Then
            strSQL.AppendLine("   AND PL.dtAnoProcesso = {0}", ano)
        End If

        If unidadeGestora > -1 Then
            strSQL.AppendLine("   AND PL.cdUnidadeGestora = {0}", unidadeGestora)
        End If

        Return strSQL.ToString

    End Function

End Class
