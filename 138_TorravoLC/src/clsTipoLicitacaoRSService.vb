' Narrows the type-of-licitação list so that, from a cutoff expedition date onward or when no date
' is given, only types whose TCE code is linked to the process's modality are offered. The link
' runs through nested subqueries. They pass from TIPOLICITACAOTCE for the prefecture's country and
' UF, through the MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE mapping and MODALIDADE_TCE for the same
' country and UF, to the local MODALIDADE rows that match modality, process type and law id. The
' inherited Consulta and Valida both use this WHERE.
Imports System.Text
Imports System.Windows.Forms
Imports [AS].Comum

Friend Class clsTipoLicitacaoRSService
    Inherits clsTipoLicitacaoBaseService

    Protected Overrides Function MontaWhereConsulta(ByVal pCodigoTipoProcesso As Short,
                                                    ByVal pCodigoTipoModalidade As Short,
                                                    ByVal pCodigoFinalidadeProcesso As Short,
                                                    ByVal pDataExpedicao As Date,
                                                    ByVal pCredenciamento As Short,
                                                    ByVal pPregaoEletronico As Short,
                                                    ByVal pInEletronica As Short,
                                                    ByVal pConcessao As Boolean,
                                                    ByVal pMaiorDescontoTabelaPreco As Boolean,
                                                    ByVal parIdLeiLicitacao As Integer) As String

        Dim lfsSQL As New StringBuilder

        ' CDate(Nothing) is the default Date value, so a missing date also gets the filtered list.
        ' A date before the cutoff returns an empty string, and the list is then not filtered at
        ' all.
        If pDataExpedicao >= DateValue("01/04/2016") OrElse
           pDataExpedicao = CDate(Nothing) Then

            lfsSQL.AppendLine(" WHERE TL.cdtipolicitacaoTCE IN (SELECT cdTipoLicitacaoTCE ")
            lfsSQL.AppendLine("                                 FROM TIPOLICITACAOTCE ")
            lfsSQL.AppendLine("                                 WHERE CDPAIS = " & glbPrefeitura.cdPais)
            lfsSQL.AppendLine("                                   AND CDUF = " & glbPrefeitura.cdUF)
            lfsSQL.AppendLine("                                   AND PKID IN (SELECT FK_TIPOLICITACAO_TCE ")
            lfsSQL.AppendLine("                                                FROM MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE ")
            lfsSQL.AppendLine("                                                WHERE FK_MODALIDADE_TCE IN (SELECT PKID  ")
            lfsSQL.AppendLine("                                                                            FROM MODALIDADE_TCE  ")
            lfsSQL.AppendLine("                                                                            WHERE CD_PAIS = " & glbPrefeitura.cdPais)
            lfsSQL.AppendLine("                                                                              AND CD_UF =" & glbPrefeitura.cdUF)
            lfsSQL.AppendLine("                                                                              AND PKID IN (SELECT FK_MODALIDADE_TCE  ")
            lfsSQL.AppendLine("                                                                                           FROM MODALIDADE ")
            ' Values are concatenated directly into the SQL text; only the law id goes through
            ' String.Format.
            lfsSQL.AppendLine("                                                                                           WHERE CD_TIPO_MODALIDADE = " & pCodigoTipoModalidade)
            lfsSQL.AppendLine("                                                                                             AND CD_TIPO_PROCESSO = " & pCodigoTipoProcesso)
            lfsSQL.AppendLine(String.Format("                                                                                             AND ID_LEI_LICITACAO = {0}",
                                                                                                                              parIdLeiLicitacao))
            ' And binds tighter than Or, so the flags are skipped only for process type 3 with
            ' modality 1. For example, type 3 with modality 2, or type 5 with any modality, adds
            ' them.
            If pCodigoTipoProcesso <> 3 Or pCodigoTipoProcesso = 3 And
               pCodigoTipoModalidade <> 1 Then

                If Not IsNull(pCredenciamento) Then
                    lfsSQL.AppendLine("                                                                                     AND FL_CREDENCIAMENTO = " & pCredenciamento)
                End If

                If Not IsNull(pPregaoEletronico) Then
                    lfsSQL.AppendLine("                                                                                     AND FL_PREGAO_ELETRONICO = " & pPregaoEletronico)
                End If

                ' Like the flags above, this condition filters the innermost MODALIDADE subquery,
                ' because it is appended before that subquery's closing parenthesis.
                lfsSQL.AppendLine("                                                                                         AND FL_ELETRONICA = " & pInEletronica)
            End If
            ' Closes the four subqueries opened above, innermost first.
            lfsSQL.AppendLine("                                                                                             ))))")
        End If

        Return lfsSQL.ToString
    End Function

End Class
