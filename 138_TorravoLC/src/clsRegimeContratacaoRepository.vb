' Builds SQL for the contracting regime table and looks up TCE regime keys.
' RetornaSqlConsultaRegimeContratacaoBaseService wraps a SELECT around a WHERE clause supplied by
' the caller. That clause comes from RetornaSqlWhereServiceBase for an unrestricted list, or from
' RetornaSqlWhereServiceRS for a list restricted by process data. The restricted clause nests four
' IN subqueries: regime TCE codes, then the regime-to-modality link table, then TCE modalities,
' then the local MODALIDADE rows that match the process. It uses the country and state from
' glbPrefeitura.
Imports [AS].Comum
Imports SULibrary
Imports System.Text

Public Class clsRegimeContratacaoRepository
    Public Shared Function RetornaIdRegimeContratacaoTce(ByVal cdPais As Short, ByVal cdUF As Short, ByVal cdRegimeContratacaoTce As Short) As Integer
        ' Returns the ID of one TCE regime for the given country, state and TCE code. TOP 1 keeps
        ' a single match.
        Dim sql As String = String.Format("Select top 1 id from regimecontratacaotce where cdpais = {0} and cduf = {1} and cdRegimeTce = {2} ", cdPais, cdUF, cdRegimeContratacaoTce)
        Return clsSQL.LerValorAsInteger(sql)
    End Function

    Public Shared Function RetornaSqlConsultaRegimeContratacaoBaseService(pWhere As String, pConsultaOrdenada As Boolean, Optional pFiltroRegime As Short = 0) As String
        Dim stbSQL As New StringBuilder

        stbSQL.AppendLine("SELECT R.CdRegime")
        stbSQL.AppendLine("     , R.DsRegime")
        stbSQL.AppendLine("  FROM RegimeContratacao R")
        ' pWhere must start with WHERE, because the optional regime filter below is appended with
        ' AND. Both WHERE builders in this class meet that rule.
        stbSQL.AppendLine(pWhere)

        ' 0 means no regime filter. For example, pFiltroRegime 4 adds AND R.cdRegime = 4 on top of
        ' whatever pWhere restricts.
        If pFiltroRegime <> 0 Then
            stbSQL.AppendLine(String.Format(" AND R.cdRegime = {0} ", pFiltroRegime))
        End If

        If pConsultaOrdenada Then
            stbSQL.AppendLine(" ORDER BY R.DsRegime")
        End If

        Return stbSQL.ToString
    End Function

    ''' <summary>
    ''' Monta o where base do SQL sem limitações
    ''' </summary>
    ''' <returns>Retorna o where base do SQL sem limitações</returns>
    Public Shared Function RetornaSqlWhereServiceBase() As String
        Return " WHERE R.cdRegime > 0 "

    End Function

    Public Shared Function RetornaSqlWhereServiceRS(ByVal parcdFinalidade As Short,
                                                    ByVal parcdTipoProcesso As Short,
                                                    ByVal parcdTipoModalidade As Short,
                                                    ByVal parTpCredenciamento As Short, ByVal parIsPregaoEletronico As Short,
                                                    ByVal parInEletronica As Short,
                                                    ByVal parIdLeiLicitacao As Integer) As String
        Dim sqlWhere As New StringBuilder

        sqlWhere.AppendLine(" WHERE R.cdRegimeTCE IN (SELECT RTCE.cdRegimeTCE ")
        sqlWhere.AppendLine(StrDup(6, vbTab) & "    FROM REGIMECONTRATACAOTCE RTCE ")
        sqlWhere.AppendLine(String.Format(StrDup(6, vbTab) & "    WHERE RTCE.cdPais = {0} ", glbPrefeitura.cdPais))
        sqlWhere.AppendLine(String.Format(StrDup(6, vbTab) & "      AND RTCE.cdUf = {0} ", glbPrefeitura.cdUF))
        sqlWhere.AppendLine(StrDup(5, vbTab) & "          AND RTCE.ID IN (SELECT RXM.ID_REGIMECONTRATACAO_TCE ")
        sqlWhere.AppendLine(StrDup(10, vbTab) & "      FROM REGIMECONTRATACAOTCE_X_MODALIDADE_TCE RXM ")
        sqlWhere.AppendLine(StrDup(11, vbTab) & "  WHERE RXM.ID_MODALIDADE_TCE IN (SELECT PKID   ")
        sqlWhere.AppendLine("                                                                           FROM MODALIDADE_TCE ")
        sqlWhere.AppendLine(String.Format("                                                                           WHERE CD_PAIS = {0} ", glbPrefeitura.cdPais))
        sqlWhere.AppendLine(String.Format("                                                                             AND CD_UF = {0} ", glbPrefeitura.cdUF))
        sqlWhere.AppendLine("                                                                              AND PKID IN (SELECT FK_MODALIDADE_TCE ")
        sqlWhere.AppendLine("                                                                                          FROM MODALIDADE  ")
        sqlWhere.AppendLine(String.Format("                                                                                          WHERE CD_TIPO_PROCESSO = {0} ", parcdTipoProcesso))
        sqlWhere.AppendLine(String.Format(StrDup(20, vbTab) & "               AND CD_TIPO_MODALIDADE = {0}", parcdTipoModalidade))

        ' The law filter is added to the innermost MODALIDADE subquery only for a positive ID. An
        ' ID of 0 or below leaves modalities of every law eligible.
        If parIdLeiLicitacao > 0 Then
            sqlWhere.AppendLine(String.Format(StrDup(20, vbTab) & "           AND ID_LEI_LICITACAO = {0}", parIdLeiLicitacao))
        End If

        ' The condition is true unless the process type is 3 with modality 1. Type 3 with modality
        ' 2 adds the credenciamento, pregão eletrônico and eletrônica checks, while type 3 with
        ' modality 1 matches on process type and modality alone.
        If Not (parcdTipoProcesso = 3) Or (parcdTipoProcesso = 3 And Not (parcdTipoModalidade = 1)) Then
            If Not IsNull(CType(parTpCredenciamento, Object)) Then
                sqlWhere.AppendLine(String.Format("                                                                                     AND FL_CREDENCIAMENTO = {0} ", parTpCredenciamento))
            End If

            If Not IsNull(CType(parIsPregaoEletronico, Object)) Then
                sqlWhere.AppendLine(String.Format("                                                                                     AND FL_PREGAO_ELETRONICO = {0} ", parIsPregaoEletronico))
            End If

            sqlWhere.AppendLine(String.Format("                                                                                         AND FL_ELETRONICA = {0} ", parInEletronica))
        End If

        ' Closes the four IN subqueries opened above. This comes after the optional filters so
        ' that those filters stay inside the innermost MODALIDADE subquery.
        sqlWhere.AppendLine(" ))))")

        Return sqlWhere.ToString
    End Function
End Class
