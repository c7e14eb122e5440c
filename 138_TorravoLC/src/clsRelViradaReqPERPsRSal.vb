' Builds the SQL for report 13, which lists pedido de empenho requisitions of pedido type CODIGO 3
' whose expense lines carry no reserve number, summing the expense values per requisition. The
' three overridden properties identify the report, and MontaSQL appends optional filters from
' Filtros to a fixed query before grouping.
Imports [AS].Comum

Public Class clsRelViradaReqPERPsRSal
    Inherits clsRelViradaGrupoProc

    Dim _NOME_CONTAINER As String = "REQ_PE_RP_SEM_RES"
    Dim _ID_RELATORIO As Int16 = 13
    Dim _DS_RELATORIO As String = "Requisições de pedido de empenho RP sem Reserva de orçamento"

    Protected Overrides ReadOnly Property NOME_CONTAINER As String
        Get
            NOME_CONTAINER = _NOME_CONTAINER
        End Get
    End Property

    Public Overrides ReadOnly Property ID_RELATORIO As Int16
        Get
            ID_RELATORIO = _ID_RELATORIO
        End Get
    End Property

    Public Overrides ReadOnly Property DS_RELATORIO As String
        Get
            DS_RELATORIO = _DS_RELATORIO
        End Get
    End Property

    Protected Overrides Function MontaSQL() As String
        Dim sql As String = ""


        sql &= "  SELECT "
        sql &= "     P.NrProcesso "
        sql &= "     ,TP.DsTpProcesso AS TP_PROCESSO "
        ' Yields text such as "123/2020" from process number 123 and year 2020; the same
        ' expression is repeated in GROUP BY, which SQL requires for every non-aggregated column.
        sql &= "     ,Cast(P.NrProcesso AS VARCHAR(7)) + '/' + Cast(P.DtAnoProcesso AS VARCHAR(4)) AS NR_ANO_PROCESSO "
        sql &= "     ,Cast(P.DaObjeto as Varchar(1000)) AS DS_OBJETO "
        sql &= "     ,Cast(P.NrModalidade AS VARCHAR(7)) AS NR_MODALIDADE "
        sql &= "     ,Fornecedor.NmFornecedor AS NM_FORNECEDOR "
        sql &= "     ,Cast(PE.NUMERO AS VARCHAR(7)) + '/' + Cast(PE.ANO AS VARCHAR(4)) AS NR_REQUISICAO "
        sql &= "     ,SUM(PED.Valor) AS VL_REQUISICAO "
        sql &= " FROM PEDIDO_EMPENHO AS PE "
        sql &= " INNER JOIN PEDIDO_EMPENHO_DESPESA PED "
        sql &= "   ON PED.ID_PEDIDO_EMPENHO = PE.ID "
        ' These LEFT JOINs keep expense lines that have no reserve at all; R.NUMERO_RESERVA_CP is
        ' then NULL, and the COALESCE in WHERE treats that the same as a stored 0.
        sql &= "  LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA RD ON RD.ID_PEDIDO_EMPENHO_DESPESA = PED.ID"
        sql &= "  LEFT JOIN INSCON_RESERVA R ON R.ID = RD.ID_INSCON_RESERVA"
        sql &= " INNER JOIN ProcessoLicitatorio AS P "
        sql &= "   ON P.PKID = PE.ID_PROCESSOLICITATORIO "
        sql &= " INNER JOIN PEDIDO_EMPENHO_TIPO PET "
        sql &= "   ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO "
        sql &= " INNER JOIN TipoProcesso TP "
        sql &= "   ON TP.CdTpProcesso = P.CdTipoProcesso "
        sql &= "  AND TP.CdTpModalidade = P.CdTipoModalidade "
        sql &= " INNER JOIN Fornecedor "
        sql &= "   ON Fornecedor.CdFornecedor = PE.Cd_Fornecedor "

        ' This join must be appended before WHERE; its text has no leading space and relies on the
        ' previous line ending in one. It limits rows to expenses of the chosen reduced organ
        ' code.
        If Filtros.CdOrgaoReduzido IsNot Nothing Then
            sql &= String.Format("INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA AND D.cdOrgaoReduzido = {0}", Filtros.CdOrgaoReduzido)
        End If

        sql &= " WHERE PET.CODIGO = 3 "
        sql &= " AND COALESCE(R.NUMERO_RESERVA_CP, 0) = 0"
        sql &= "   AND P.dtAnoProcesso = " & Filtros.AnoProcesso
        If Filtros.CdUG IsNot Nothing Then
            sql &= " AND P.cdUnidadeGestora = " & Filtros.CdUG
        End If

        ' When a specific process type is chosen, both the process and modality codes are
        ' filtered, matching the two-column join to TipoProcesso.
        If Filtros.tipoProcesso.IsTodos = False Then
            sql &= " and P.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
            sql &= " and P.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
        End If

        sql &= " GROUP BY "
        sql &= "    P.nrProcesso "
        sql &= "   ,TP.DsTpProcesso "
        sql &= "   ,Cast(P.NrProcesso AS VARCHAR(7)) + '/' + Cast(P.DtAnoProcesso AS VARCHAR(4)) "
        sql &= "   ,CAST(P.DaObjeto AS VARCHAR(1000)) "
        sql &= "   ,Cast(P.NrModalidade AS VARCHAR(7)) "
        sql &= "   ,Fornecedor.NmFornecedor "
        sql &= "   ,Cast(PE.NUMERO AS VARCHAR(7)) + '/' + Cast(PE.ANO AS VARCHAR(4)) "

        ' ORDER BY is added only after GROUP BY; without Filtros.Ordena the row order is left to
        ' the database.
        If Filtros.Ordena Then
            sql &= " ORDER BY P.NrProcesso"
        End If

        Return sql
    End Function

End Class
