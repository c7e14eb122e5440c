''' <summary>
''' Sem Reserva de Orçamento
''' </summary>
Public Class clsRelViradaProcSemReserva
    Inherits clsRelViradaGrupoProc

#Region "Implementação da classe de relatório"

#Region "Propriedades"

    ''' <summary>
    ''' Container name that the inherited report logic receives through NOME_CONTAINER.
    ''' </summary>
    Private _NOME_CONTAINER As String = "PRO_SEM_RESERVA"
    Private _ID_RELATORIO As Short = 3
    Private _DS_RELATORIO As String = "Processos sem reserva de orçamento"

    Protected Overrides ReadOnly Property NOME_CONTAINER As String
        Get
            Return _NOME_CONTAINER
        End Get
    End Property

    Public Overrides ReadOnly Property ID_RELATORIO As Short
        Get
            Return _ID_RELATORIO
        End Get
    End Property

    Public Overrides ReadOnly Property DS_RELATORIO As String
        Get
            Return _DS_RELATORIO
        End Get
    End Property

#End Region

#End Region

#Region "Métodos"

#Region "SQL's"

    ''' <summary>
    ''' Lists processes of the filtered year that have no balance reservation, with their type,
    ''' "number/year", object and modality number. Each of the two phase dates comes from a scalar
    ''' subquery on FaseProcesso, formatted with CONVERT style 101 (mm/dd/yyyy). Each subquery must
    ''' find at most one row per process, or the query fails.
    ''' </summary>
    Protected Overrides Function MontaSQL() As String
        Dim sql As String = Nothing

        sql &= " SELECT TP.dsTpProcesso AS TP_PROCESSO "
        sql &= "  ,CAST(P.NRPROCESSO AS VARCHAR(7)) + '/' + CAST(P.DTANOPROCESSO AS VARCHAR(4)) AS NR_ANO_PROCESSO "
        sql &= "  ,P.DAOBJETO AS DS_OBJETO "
        sql &= "  ,CAST(P.NrModalidade AS VARCHAR(7)) AS NR_MODALIDADE "
        sql &= "  ,( SELECT CONVERT(VARCHAR, dtFaseProcesso,101) "
        sql &= "     FROM FaseProcesso "
        sql &= "     WHERE dtAnoProcesso = P.DtAnoProcesso "
        sql &= "        AND nrProcesso = P.nrProcesso "
        sql &= "        AND cdTipoProcesso = P.cdTipoProcesso "
        sql &= "        AND cdFaseProcesso = 45  "
        sql &= "   ) as DT_ADJUDICACAO "
        sql &= "  , ( SELECT CONVERT(VARCHAR, dtFaseProcesso,101) "
        sql &= "        FROM FaseProcesso "
        sql &= "       WHERE dtAnoProcesso = P.DtAnoProcesso "
        sql &= "         AND nrProcesso = P.nrProcesso "
        sql &= "         AND cdTipoProcesso = P.cdTipoProcesso "
        sql &= "         AND cdFaseProcesso = 14 "
        sql &= "    ) as DT_DELIBERACAO "
        sql &= " FROM PROCESSOLICITATORIO AS P "
        sql &= " INNER JOIN TipoProcesso TP ON TP.cdTpProcesso = P.cdTipoProcesso "
        sql &= "  AND TP.CDTPMODALIDADE = P.cdTipoModalidade "

        'Processo 
        sql &= " LEFT JOIN ( SELECT DISTINCT ID_PROCESSOLICITATORIO FROM SOLICITACAO WHERE inStatus = 1) AS SOL ON SOL.ID_PROCESSOLICITATORIO = P.PKID"
        ' SOL marks processes with at least one solicitation whose inStatus = 1. IC_RES marks
        ' processes with an expense whose latest reservation occurrence has type 13 or 15.
        ' DISTINCT keeps one row per process so these LEFT JOINs do not multiply results, and the
        ' IS NULL tests below turn them into "has none" checks.
        sql &= " LEFT JOIN ( SELECT DISTINCT ID.ID_PROCESSOLICITATORIO "
        sql &= " 			  FROM INSCON_DESPESA ID "
        sql &= " 			 INNER JOIN VW_INSCON_RESERVA_ULTOCORRE IR ON IR.ID_INSCON_DESPESA = ID.ID"
        sql &= String.Format(" 			 WHERE IR.CODIGO_TIPO_OCORRENCIA IN({0},{1})", 13, 15)
        sql &= "           ) AS IC_RES ON IC_RES.ID_PROCESSOLICITATORIO = P.PKID"

        'Joins situações / orgão
        sql &= clsRelViradaGrupoProc.MontaSqlJoinsSituacoes
        ' The organ join is added only when an organ filter exists; the matching WHERE fragment is
        ' appended near the end under the same condition.
        If Filtros.CdOrgaoReduzido IsNot Nothing Then sql &= clsRelViradaGrupoProc.MontaSqlJoinsOrgao(Filtros.CdOrgaoReduzido.Value)

        sql &= " WHERE P.dtAnoProcesso = " & Filtros.AnoProcesso

        'Unidade gestora
        If Filtros.CdUG IsNot Nothing Then
            sql &= " AND P.cdUnidadeGestora = " & Filtros.CdUG
        End If

        'Processos genéricos
        If Not Filtros.tipoProcesso.IsTodos Then
            sql &= " and P.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
            sql &= " and P.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
        End If

        'Processo sem reserva de saldo
        sql &= String.Format(" 	AND ((P.stProcesso = {0} AND SOL.ID_PROCESSOLICITATORIO IS NULL) OR ", TipoStatusProcessoId.AguardandoFinalizar)
        sql &= String.Format(" 	     (P.stProcesso IN ({0},{1}) And IC_RES.ID_PROCESSOLICITATORIO Is NULL ))", TipoStatusProcessoId.Cancelado, TipoStatusProcessoId.Anulado)

        'Não seja registro de preço
        sql &= " AND P.INREGISTROPRECO = 0"

        'Situações dos lotes
        sql &= clsRelViradaGrupoProc.MontaSqlWhereSituacoes()

        ' Excludes any process whose number already appears on an empenho request of the same type
        ' and year. The comparison uses number, type and year rather than PKID.
        sql &= " AND P.NRPROCESSO NOT IN (SELECT PL.NRPROCESSO From PEDIDO_EMPENHO PE "
        sql &= "                            INNER JOIN PROCESSOLICITATORIO PL ON "
        sql &= "                            PL.PKID = PE.ID_PROCESSOLICITATORIO "
        sql &= "                            Where PL.cdTipoProcesso = P.cdTipoProcesso AND "
        sql &= "                                  PL.DTANOPROCESSO = P.DTANOPROCESSO "
        sql &= "                            GROUP BY PL.NRPROCESSO) "
        'Órgão
        If Filtros.CdOrgaoReduzido IsNot Nothing Then sql &= clsRelViradaGrupoProc.MontaSqlWhereOrgao

        'Ordena
        If Filtros.Ordena Then sql &= " ORDER BY P.NRPROCESSO"

        Return sql
    End Function

#End Region

#End Region

End Class
