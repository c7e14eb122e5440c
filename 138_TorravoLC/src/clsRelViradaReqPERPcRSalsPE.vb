''' <summary>
''' Requisições de Pedido de Empenho RP Com Saldo Reservado Sem Pedido de Empenho
''' </summary>
Public Class clsRelViradaReqPERPcRSalsPE
    Inherits clsRelViradaGrupoProc

#Region "Implementação da classe de relatório"

#Region "Propriedades"

    ''' <summary>
    ''' Container name returned by NOME_CONTAINER for the inherited report logic.
    ''' </summary>
    Private _NOME_CONTAINER As String = "REQ_PE_RP_COM_RES_SEM_PE"
    Private _ID_RELATORIO As Short = 14
    Private _DS_RELATORIO As String = "Requisições de pedido de empenho RP com reserva, mas sem pedido empenho"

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
    ''' Totals the value of each empenho request of type code 3 whose expense lines have a
    ''' reservation and whose latest RP reservation occurrence is not 18 or 14. Results are grouped
    ''' per process, supplier, request and reservation, and restricted to the filtered process year,
    ''' unit and type.
    ''' </summary>
    Protected Overrides Function MontaSQL() As String
        Dim sql As String = ""

        sql &= "  SELECT "
        sql &= "     P.NrProcesso "
        sql &= "     ,TP.DsTpProcesso AS TP_PROCESSO "
        sql &= "     ,Cast(P.NrProcesso AS VARCHAR(7)) + '/' + Cast(P.DtAnoProcesso AS VARCHAR(4)) AS NR_ANO_PROCESSO "
        sql &= "     ,Cast(P.DaObjeto as Varchar(1000)) AS DS_OBJETO "
        sql &= "     ,Cast(P.NrModalidade AS VARCHAR(7)) AS NR_MODALIDADE "
        sql &= "     ,Fornecedor.NmFornecedor AS NM_FORNECEDOR "
        sql &= "     ,Cast(ERP.NUMERO AS VARCHAR(7)) + '/' + Cast(ERP.ANO AS VARCHAR(4)) AS NR_REQUISICAO "
        sql &= "     ,R.NUMERO_RESERVA_CP AS NR_RESERVA_SALDO_CP"
        ' Sums the expense-line values within each group. For example, lines of 100 and 50 under
        ' the same reservation give 150; lines under two different reservations produce two rows.
        sql &= "     ,SUM(PED.VALOR) AS VL_REQUISICAO "
        sql &= " FROM PEDIDO_EMPENHO AS ERP "
        sql &= " INNER JOIN PEDIDO_EMPENHO_DESPESA PED "
        sql &= "    ON PED.ID_PEDIDO_EMPENHO = ERP.ID "
        sql &= "  LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA RD ON RD.ID_PEDIDO_EMPENHO_DESPESA = PED.ID"
        ' Because this INNER JOIN needs RD.ID_INSCON_RESERVA, expense lines without a reservation
        ' link from the previous LEFT JOIN are dropped here.
        sql &= String.Format(" INNER JOIN VW_INSCON_RESERVA_ULTOCORRE_RP R ON R.ID_INSCON_RESERVA = RD.ID_INSCON_RESERVA AND R.CODIGO_TIPO_OCORRENCIA NOT IN ({0} ,{1})", 18, 14)
        sql &= " INNER JOIN ProcessoLicitatorio AS P "
        sql &= "   ON P.PKID = ERP.ID_PROCESSOLICITATORIO "
        sql &= " INNER JOIN PEDIDO_EMPENHO_TIPO PET "
        sql &= "   ON PET.ID = ERP.ID_PEDIDO_EMPENHO_TIPO "
        sql &= " INNER JOIN TipoProcesso TP "
        sql &= "   ON TP.CdTpProcesso = P.CdTipoProcesso "
        sql &= "  AND TP.CdTpModalidade = P.CdTipoModalidade "
        sql &= " INNER JOIN Fornecedor "
        sql &= "   ON Fornecedor.CdFornecedor = ERP.Cd_Fornecedor "

        If Filtros.CdOrgaoReduzido IsNot Nothing Then
            ' Added only when an organ filter is set, so lines are limited to expenses whose
            ' Despesa row belongs to that organ.
            sql &= String.Format("INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA AND D.cdOrgaoReduzido = {0}", Filtros.CdOrgaoReduzido)
        End If

        sql &= " WHERE  "
        sql &= " PET.CODIGO = 3 AND "
        ' Counts Pedido_Empenho rows whose ID_Pedido_Empenho equals this request's ID and whose
        ' type code is not 3. A request is kept only when that count is zero.
        sql &= "    (Select Coalesce(Count(*),0) as QtdeRegistros "
        sql &= "       from "
        sql &= "       Pedido_Empenho as PE "
        sql &= "       Inner Join Pedido_Empenho_Tipo PET "
        sql &= "       On PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO "
        sql &= "       Where "
        sql &= "       PE.ID_Pedido_Empenho = ERP.ID AND "
        sql &= "       PET.CODIGO <> 3 "
        sql &= "    ) = 0 "
        sql &= "   AND P.dtAnoProcesso = " & Filtros.AnoProcesso

        'Unidade gestora
        If Filtros.CdUG IsNot Nothing Then
            sql &= " AND P.cdUnidadeGestora = " & Filtros.CdUG
        End If

        If Not Filtros.tipoProcesso.IsTodos Then
            sql &= " and P.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
            sql &= " and P.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
        End If
        ' Each non-aggregated select expression is repeated exactly here; adding a column to the
        ' select list requires adding it to this list too.
        sql &= " GROUP BY "
        sql &= "   P.nrProcesso "
        sql &= "   ,TP.DsTpProcesso "
        sql &= "   ,Cast(P.NrProcesso AS VARCHAR(7)) + '/' + Cast(P.DtAnoProcesso AS VARCHAR(4)) "
        sql &= "   ,CAST(P.DaObjeto AS VARCHAR(1000)) "
        sql &= "   ,Cast(P.NrModalidade AS VARCHAR(7)) "
        sql &= "   ,Fornecedor.NmFornecedor "
        sql &= "   ,Cast(ERP.NUMERO AS VARCHAR(7)) + '/' + Cast(ERP.ANO AS VARCHAR(4)) "
        sql &= "   ,R.NUMERO_RESERVA_CP "

        'Ordena
        If Filtros.Ordena Then sql &= " ORDER BY P.NrProcesso"

        Return sql
    End Function

#End Region

#End Region

End Class
