' Builds the SQL text for one report: for each process it lists every item under its budget
' reservations, together with the winning supplier, lot, item number and a computed value. A
' reservation subquery is joined to item rows, to classified proposals and to the supplier.
' MontaSQL then reads the inherited Filtros to add a year condition that is always present,
' optional unit, type and organ conditions, and an optional ORDER BY.
Imports System.Text

Public Class clsRelViradaProcComResSemPE
    Inherits clsRelViradaGrupoProc

    Protected Overrides ReadOnly Property NOME_CONTAINER As String = "PRO_COMRES_SEMPED"
    Public Overrides ReadOnly Property ID_RELATORIO As Short = 4
    Public Overrides ReadOnly Property DS_RELATORIO As String = "Processos homologados com reserva de orçamento e sem Pedido de Empenho"

    Protected Overrides Function MontaSQL() As String
        Dim SQL As New StringBuilder()

        SQL.AppendLine("SELECT TP.dsTpProcesso AS TP_PROCESSO ")
        ' Joins number and year as text, so process 57 gives "57/" followed by its four-digit
        ' year. Numbers longer than seven digits would not fit VARCHAR(7).
        SQL.AppendLine("  ,CAST(P.NRPROCESSO AS VARCHAR(7)) + '/' + CAST(P.DTANOPROCESSO AS VARCHAR(4)) AS NR_ANO_PROCESSO ")
        SQL.AppendLine("  ,P.nrProcesso AS NR_PROCESSO ")
        SQL.AppendLine("  ,P.DAOBJETO AS DS_OBJETO ")
        SQL.AppendLine("  ,CAST(P.NrModalidade AS VARCHAR(7)) AS NR_MODALIDADE ")
        SQL.AppendLine("    ,S.NR_SOLICITACAO")
        SQL.AppendLine("    ,S.CD_DESPESA")
        SQL.AppendLine("    ,S.VL_RESERVA")
        SQL.AppendLine("    ,F.nmFornecedor AS NM_FORNECEDOR")
        SQL.AppendLine("    ,class.Lote AS LOTE")
        SQL.AppendLine("    ,class.nrItem AS NR_ITEM")
        ' The value depends on the execution type code. With code 1 it is the classified price
        ' times the item quantity, rounded to two places, so 3.333 × 3 = 9.999 becomes 10.00. With
        ' code 2 it is the item's own VALOR. Any other code gives NULL, because the CASE has no
        ' ELSE.
        SQL.AppendLine("    ,case TE.Codigo")
        SQL.AppendLine("       when 1 then round(class.Valor * ID.QUANTIDADE,2)")
        SQL.AppendLine("       when 2 then ID.VALOR")
        SQL.AppendLine("    end as VL_UNITARIO ")
        SQL.AppendLine("    ,S.NR_RESERVA ")

        SQL.AppendLine("  FROM PROCESSOLICITATORIO AS P ")
        ' S holds one row per reservation whose occurrence type is 13 or 15. A process with
        ' several such reservations therefore appears once for each of them.
        SQL.AppendLine("   INNER JOIN (SELECT R.ID_PROCESSOLICITATORIO,")
        SQL.AppendLine("           				   D.cdDespesa AS CD_DESPESA,")
        SQL.AppendLine("           				   D.dtAno AS DT_ANO,")
        SQL.AppendLine("           				   R.VALOR AS VL_RESERVA,")
        SQL.AppendLine("           				   R.NUMERO_RESERVA_CP AS NR_RESERVA,")
        SQL.AppendLine(" 						   R.NUMERO_SOLICITACAO AS NR_SOLICITACAO,")
        SQL.AppendLine(" 						   R.ID_INSCON_DESPESA,")
        SQL.AppendLine("           				   D.cdUnidadeGestora AS CD_UNIDADE_GESTORA")
        SQL.AppendLine("           			 FROM VW_INSCON_RESERVA_ULTOCORRE R")
        SQL.AppendLine("           			INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = R.ID_PROCESSOLICITATORIO ")
        SQL.AppendLine("           			INNER JOIN DESPESA D ON D.ID = R.ID_DESPESA")
        SQL.AppendLine("           			WHERE R.CODIGO_TIPO_OCORRENCIA IN (13,15)")
        SQL.AppendLine("              ) AS S ON S.ID_PROCESSOLICITATORIO = P.PKID")
        ' Each reservation expands to one row per item of its despesa, matched through
        ' ID_INSCON_DESPESA.
        SQL.AppendLine("   INNER JOIN VW_INSCON_ITEMDESP_ULTOCORRE ID ON ID.ID_INSCON_DESPESA = S.ID_INSCON_DESPESA")
        SQL.AppendLine("   INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA")

        ' A process type is identified by the pair of type code and modality code, so both must
        ' match.
        SQL.AppendLine("  INNER JOIN TipoProcesso TP ON TP.cdTpProcesso = P.cdTipoProcesso ")
        SQL.AppendLine("    AND TP.CDTPMODALIDADE = P.cdTipoModalidade ")

        ' The first branch covers every process except type 3 with modality 1. It keeps proposals
        ' ranked 1, and for a repeated process, supplier, lot and item it keeps the Ordem of the
        ' latest dtClassificacao, with the higher Ordem breaking ties. The second branch covers
        ' only type 3 with modality 1 and reads credential quotes. Because the conditions are
        ' complementary, each process draws from exactly one branch.
        SQL.AppendLine(" inner join (

            select CP.FK_Processo_Licitatorio as idProcesso, CP.cdFornecedor, CP.Lote, CP.nrItem, CP.vlCotacaoProposta as Valor
            from ClassificacaoProposta CP
            inner join ProcessoLicitatorio PL on PL.PKID = CP.FK_Processo_Licitatorio
            where not (PL.cdTipoProcesso = 3 and PL.cdTipoModalidade = 1)
              and CP.nrClassificacao = 1
              and CP.Ordem = (select TOP 1 Ordem  
                             from ClassificacaoProposta cOrdem
                             where cOrdem.FK_Processo_Licitatorio = CP.FK_Processo_Licitatorio
      	                       and cOrdem.cdFornecedor = CP.cdFornecedor 
      	                       and cOrdem.Lote = CP.Lote 
      	                       and cOrdem.nrItem = CP.nrItem 
                             order by cOrdem.dtClassificacao DESC, cOrdem.Ordem DESC)

            UNION ALL

            select cham.ID_ProcessoLicitatorio as idProcesso, cham.cdFornecedor, cham.Lote, cham.nrItem, cham.vlCotacaoItem as Valor
            from VW_Credenciamento_Item_Prop cham
            inner join ProcessoLicitatorio PL on PL.PKID = cham.ID_ProcessoLicitatorio
            where (PL.cdTipoProcesso = 3 and PL.cdTipoModalidade = 1)

            ) as Class on 
                  Class.idProcesso = P.PKID  
              and Class.Lote = ID.Numero_Lote
              and Class.nrItem = ID.Numero_Item
            ")
        ' The inner join drops item rows whose supplier code has no Fornecedor row.
        SQL.AppendLine("  INNER JOIN Fornecedor F on F.cdFornecedor = CLASS.cdFornecedor ")
        SQL.AppendLine("  inner join Tipo_Execucao TE on TE.ID = ID.ID_Tipo_Execucao")

        ' The year condition is always present, so later conditions can simply begin with "And".
        SQL.AppendLine(" WHERE P.dtAnoProcesso = " & Filtros.AnoProcesso)

        If Filtros.CdUG.HasValue Then SQL.AppendLine(" And P.cdUnidadeGestora = " & Filtros.CdUG)

        ' When a specific type is chosen, both codes are appended, matching the pair used by the
        ' TipoProcesso join.
        If Not Filtros.tipoProcesso.IsTodos Then
            SQL.AppendLine(" And P.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso)
            SQL.AppendLine(" And P.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade)
        End If

        SQL.AppendLine(" And P.dtHomologacao > 0 ")
        SQL.AppendLine(" And P.INREGISTROPRECO = 0")
        SQL.AppendLine(" And P.stProcesso <> 8 ")

        ' Any Pedido_Empenho row for the process excludes it entirely, whatever despesa the row
        ' refers to.
        SQL.AppendLine(" And Not EXISTS ( ")
        SQL.AppendLine("                  SELECT 1 FROM Pedido_Empenho PE ")
        SQL.AppendLine("                   WHERE PE.Id_ProcessoLicitatorio = P.PkId ")
        SQL.AppendLine("                ) ")
        ' EXISTS tests for the organ without joining, so several organ rows for one process do not
        ' duplicate output rows.
        If Filtros.CdOrgaoReduzido.HasValue Then
            SQL.AppendLine(" AND Exists (")
            SQL.AppendLine("             SELECT 1 FROM VW_INSCON_ORGAO_DETALHE OP ")
            SQL.AppendLine("              WHERE OP.Id_ProcessoLicitatorio = P.PKId ")
            SQL.AppendLine("                AND OP.cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido)
            SQL.AppendLine("            )")
        End If

        ' Without Ordena the query has no ORDER BY, so the database may return rows in any order.
        If Filtros.Ordena Then
            SQL.AppendLine(" ORDER BY P.NRPROCESSO")
            SQL.AppendLine("         ,CLASS.Lote")
            SQL.AppendLine("         ,CLASS.nrItem")
        End If
        Return SQL.ToString
    End Function

End Class
