' Gathers pre-publication edital events for the TCE subject PRE_PUBLICACAO_EDITAL into one list.
' RetornaListaEvento runs two SQL texts, one after the other, and converts each row with the
' shared RetornaEvento. The first SQL text, from RetornaSQLPrePublicacaoEdital, finds the regular
' events. The second, from RetornaSQLPrePublicacaoEditalCancelamentos, finds the cancellations.
' Both SQL texts are assembled from fragments in clsFENRETEC_ConsultasComunsRepository, plus query
' text specific to this subject.
Imports [AS].Comum

Public Class clsFENRETEC_ConsultaPrePublicacaoEditalRepository

    Public Shared Function RetornaListaEvento(ByVal filtros As clsFiltroEsfinge) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto

        Dim lstEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = clsFENRETEC_ListaAssuntoFactory.CreateInstance

        ' Regular events are added first and cancellations after them, so the returned list keeps
        ' that order.
        Using query As New clsQuery
            query.SQL = RetornaSQLPrePublicacaoEdital(filtros)

            query.Open()
            query.Iterate(Sub()
                              lstEvento.Add(clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, filtros.UG))
                          End Sub)
        End Using

        Using query As New clsQuery(RetornaSQLPrePublicacaoEditalCancelamentos(filtros))
            query.Open()
            query.Iterate(Sub()
                              ' The fourth argument is skipped and True goes in the fifth
                              ' position, which sets cancellation rows apart from the regular rows
                              ' built above.
                              lstEvento.Add(clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, filtros.UG,
                                                                                            , True))
                          End Sub)
        End Using


        Return lstEvento
    End Function

    Private Shared Function RetornaSQLPrePublicacaoEditalCancelamentos(ByVal filtros As clsFiltroEsfinge) As String
        Dim sb As New System.Text.StringBuilder

        ' The shared cancellation SELECT reads from PROCESSOLICITATORIO_EXC, and the WHERE built
        ' on the next line filters it under the alias "EXC".
        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComunEventosCancela("PROCESSOLICITATORIO_EXC", clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL))

        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, "EXC"))

        Return sb.ToString
    End Function

    Private Shared Function RetornaSQLPrePublicacaoEdital(ByVal filtros As clsFiltroEsfinge) As String
        Dim sb As New System.Text.StringBuilder

        ' For Concurso, Leilão and TomadaPreco, the event date is the homologation date, falling
        ' back to the expedition date while there is none. Every other process type always uses
        ' the expedition date.
        sb.AppendLine($"SELECT CASE WHEN PL.cdTipoProcesso IN ({CShort(enuTipoProcesso.Concurso)},{CShort(enuTipoProcesso.Leilão)},{CShort(enuTipoProcesso.TomadaPreco)}) THEN")
        sb.AppendLine("          COALESCE(PL.dtHomologacao,PL.dtExpedicao)")
        sb.AppendLine("        ELSE PL.dtExpedicao")
        sb.AppendLine("        END AS DATA_EVENTO,")
        ' For the same three types, the limit is the homologation date. Otherwise it is the day
        ' before the first organ publication of the latest edital, or dtInicioRecebimento when
        ' there is no such publication. For example, an edital first published on the 10th gives a
        ' limit of the 9th.
        sb.AppendLine($"   CASE WHEN PL.cdTipoProcesso IN ({CShort(enuTipoProcesso.Concurso)},{CShort(enuTipoProcesso.Leilão)},{CShort(enuTipoProcesso.TomadaPreco)}) THEN")
        sb.AppendLine("     PL.dtHomologacao")
        sb.AppendLine("   ELSE COALESCE(P.DATA_PUBLICACAO,PL.dtInicioRecebimento)")
        sb.AppendLine("   END AS DATA_LIMITE,	")
        ' The line above ends with a comma, so this shared fragment must supply the rest of the
        ' select list and the FROM that defines the PL alias.
        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos)
        ' OUTER APPLY keeps processes that have no edital publication; for those,
        ' P.DATA_PUBLICACAO is NULL and the COALESCE above falls back. TOP 1 with SEQUENCIA DESC
        ' picks only the latest edital, and the inner MIN takes its earliest organ publication
        ' date.
        sb.AppendLine("  OUTER APPLY (SELECT TOP 1 P.SEQUENCIA, DATEADD(dd, -1,PO.DATA_PUBLICACAO) AS DATA_PUBLICACAO")
        sb.AppendLine(" 				FROM PUBLICACAO P ")
        sb.AppendLine(" 			   INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
        sb.AppendLine(" 			   OUTER APPLY (SELECT MIN(PO.DATA_PUBLICACAO) AS DATA_PUBLICACAO ")
        sb.AppendLine(" 							 FROM PUBLICACAO_ORGAO PO ")
        sb.AppendLine(" 							 WHERE PO.ID_PUBLICACAO = P.ID) AS PO")
        sb.AppendLine(" 			   WHERE P.ID_PROCESSO_LICITATORIO = PL.PKID")
        sb.AppendLine($" 			     AND TP.CODIGO = {CShort(enuTipoPublicacao.Editais)}")
        sb.AppendLine(" 			   ORDER BY P.SEQUENCIA DESC) AS P")
        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(enuAssuntoTCE.PRE_PUBLICACAO_EDITAL))
        sb.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, "PL.dtExpedicao"))

        ' Drops Concurso processes that are not yet homologated, since for them both computed
        ' dates would depend on a missing homologation date.
        sb.AppendLine($" 	AND (PL.dtHomologacao IS NOT NULL OR PL.cdTipoProcesso <> {CShort(enuTipoProcesso.Concurso)})")
        Return sb.ToString
    End Function
End Class
