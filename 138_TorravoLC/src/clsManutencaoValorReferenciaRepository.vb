' Builds the SQL text for reference-value maintenance records and for the documents linked to
' them, and loads those records into view-model lists. The class has no fields, so every member is
' a shared function whose output depends only on its arguments and, in the grid query, on the
' global user code. Process numbers, IDs and aliases are written straight into the SQL text, while
' every date goes through clsSQL.DataToSQL first. Each loader assigns its SQL to a raw clsQuery,
' opens it and builds one view model per row inside Iterate. The lookups by date all keep one
' rule: the record that applies is the latest one dated on or before the given date.
Imports System.Text
Imports [AS].Comum
Imports SULibrary

Public Class clsManutencaoValorReferenciaRepository
    ''' <summary>
    ''' Lists the reference dates saved for a process, one row per date. GROUP BY is needed because
    ''' the table holds one row per lot and item for each date.
    ''' </summary>
    Public Shared Function MontaSQLConsultaF2_DataReferencia(ByVal pProcesso As clsProcessoLicitatorio) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.Append(" SELECT DT_ANO_PROCESSO, NR_PROCESSO, DT_REFERENCIA ")
        sql.AppendLine(" FROM MANUTENCAO_VALOR_REFERENCIA")
        ' AppendFormat adds no line break, so the leading spaces in these fragments are what keep
        ' WHERE, AND and GROUP BY apart.
        sql.AppendFormat("WHERE DT_ANO_PROCESSO = {0}", pProcesso.DtAnoProcesso)
        sql.AppendFormat("  and NR_PROCESSO = {0}", pProcesso.nrProcesso)
        sql.AppendLine(" GROUP BY DT_ANO_PROCESSO, NR_PROCESSO, DT_REFERENCIA ")

        Return sql.ToString()
    End Function
    ''' <summary>
    ''' Builds the grid query: one row per item of the process, carrying the reference value in
    ''' effect at the chosen date. A process that is not homologated reads its items from ITEMOBJETO
    ''' by year, type and number. A homologated one reads them from VW_INSCON_ITEM_ULTOCORRENCIA
    ''' through the process PKID.
    ''' </summary>
    Private Shared Function MontaSQL_CarregaManutencaoValorReferencia(pDtReferencia As SUControls.SUMask, pProcesso As clsProcessoLicitatorio) As String
        Dim sql As String

        If Not pProcesso.IsProcessoHomologado Then
            ' Subquery U returns at most one date, the latest saved date on or before the chosen
            ' one. The ON NOT NULL condition attaches that date to every item. M then brings that
            ' date's row for each lot and item, and the item's quote price is used when there is
            ' none. ID is kept only when M's date equals the chosen date. Example: dates 01/03 and
            ' 01/06 are saved and 15/07 is chosen. Values come from 01/06, but ID is 0, so the row
            ' has no record for 15/07 yet.
            sql = "SELECT CASE WHEN M.DT_REFERENCIA = " & clsSQL.DataToSQL(pDtReferencia.FormattedText) &
                          "            THEN M.ID" &
                          "       ELSE 0" &
                          "       END AS ID," &
                          "       I.dtAnoProcesso AS DT_ANO_PROCESSO," &
                          "       I.nrProcesso AS NR_PROCESSO," &
                          "       I.Lote AS NR_LOTE," &
                          "       I.nrItem AS NR_ITEM," &
                          $"       {clsSQL.DataToSQL(pDtReferencia.FormattedText)} AS DT_REFERENCIA, " &
                          "       CASE WHEN M.VL_REFERENCIA IS NULL THEN" &
                          "            I.vlCotacaoItem" &
                          "       ELSE M.VL_REFERENCIA" &
                          "       END AS VL_REFERENCIA," &
                                  glbCdUsuario & " AS CD_USUARIO," &
                          "       P.dsMaterial AS DESCRICAO," &
                          "       I.qtItemObjeto AS QUANTIDADE," &
                          "       I.ID_PROCESSOLICITATORIO AS ID_PROCESSO_LICITATORIO" &
                          "  FROM ITEMOBJETO I" &
                          " INNER JOIN PRODUTO P" &
                          "    ON I.cdMaterial = P.cdMaterial" &
                          "  LEFT JOIN (SELECT TOP 1 DT_REFERENCIA" &
                          "               FROM MANUTENCAO_VALOR_REFERENCIA" &
                          "              WHERE DT_ANO_PROCESSO = " & pProcesso.DtAnoProcesso &
                          "                AND NR_PROCESSO = " & pProcesso.NrProcesso &
                          "                AND DT_REFERENCIA <= " & clsSQL.DataToSQL(pDtReferencia.FormattedText) &
                          "              ORDER BY DT_REFERENCIA DESC) AS U" &
                          "    ON NOT U.DT_REFERENCIA IS NULL" &
                          "  LEFT JOIN MANUTENCAO_VALOR_REFERENCIA M" &
                          "    ON I.dtAnoProcesso = M.DT_ANO_PROCESSO" &
                          "   AND I.nrProcesso = M.NR_PROCESSO" &
                          "   AND I.Lote = M.NR_LOTE" &
                          "   AND I.nrItem = M.NR_ITEM" &
                          "   AND U.DT_REFERENCIA = M.DT_REFERENCIA" &
                          " WHERE I.dtAnoProcesso = " & pProcesso.DtAnoProcesso &
                          "   AND I.cdTipoProcesso = " & pProcesso.cdTipoProcesso &
                          "   AND I.nrProcesso = " & pProcesso.nrProcesso
        Else
            ' Same logic as the other branch, with the unit price as the fallback value. The outer
            ' filter uses PKID, but subquery U still matches on process year and number.
            sql = "SELECT CASE WHEN M.DT_REFERENCIA = " & clsSQL.DataToSQL(pDtReferencia.FormattedText) &
                          "            THEN M.ID" &
                          "       ELSE 0" &
                          "       END AS ID," &
                          "       PL.dtAnoProcesso AS DT_ANO_PROCESSO," &
                          "       PL.nrProcesso AS NR_PROCESSO," &
                          "       I.Numero_Lote AS NR_LOTE," &
                          "       I.Numero_Item AS NR_ITEM," &
                          $"       {clsSQL.DataToSQL(pDtReferencia.FormattedText)} AS DT_REFERENCIA, " &
                          "       CASE WHEN M.VL_REFERENCIA IS NULL THEN" &
                          "            I.Valor_Unitario" &
                          "       ELSE M.VL_REFERENCIA" &
                          "       END AS VL_REFERENCIA," &
                                  glbCdUsuario & " AS CD_USUARIO," &
                          "       P.dsMaterial AS DESCRICAO," &
                          "       I.Quantidade," &
                          "       PL.PKID AS ID_PROCESSO_LICITATORIO" &
                          "  FROM VW_INSCON_ITEM_ULTOCORRENCIA I" &
                          " INNER JOIN PROCESSOLICITATORIO PL ON PL.PkId = I.Id_ProcessoLicitatorio" &
                          " INNER JOIN PRODUTO P ON P.cdMaterial = I.Codigo_Material" &
                          "  LEFT JOIN (SELECT TOP 1 DT_REFERENCIA" &
                          "               FROM MANUTENCAO_VALOR_REFERENCIA" &
                          "              WHERE DT_ANO_PROCESSO = " & pProcesso.DtAnoProcesso &
                          "                AND NR_PROCESSO = " & pProcesso.NrProcesso &
                          "                AND DT_REFERENCIA <= " & clsSQL.DataToSQL(pDtReferencia.FormattedText) &
                          "              ORDER BY DT_REFERENCIA DESC) AS U" &
                          "    ON NOT U.DT_REFERENCIA IS NULL" &
                          "  LEFT JOIN MANUTENCAO_VALOR_REFERENCIA M ON PL.dtAnoProcesso = M.DT_ANO_PROCESSO" &
                          "   AND PL.nrProcesso = M.NR_PROCESSO" &
                          "   AND I.Numero_Lote = M.NR_LOTE" &
                          "   AND I.Numero_Item = M.NR_ITEM" &
                          "   AND U.DT_REFERENCIA = M.DT_REFERENCIA" &
                          " WHERE PL.PkId = " & pProcesso.PKID
        End If

        Return sql

    End Function
    ''' <summary>
    ''' Lists the commitment orders of the process dated on or after the given date, with supplier
    ''' name. The comparison is inclusive, so an order dated on the reference date itself is
    ''' included. DISTINCT collapses view rows that repeat the same order.
    ''' </summary>
    Public Shared Function RetornaSQLEmpenhosDataPosterior(ByVal dtReferencia As Date, ByVal idProcesso As Integer) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.AppendLine(" SELECT DISTINCT PE.ANO, PE.NUMERO, PE.DATA, PE.CD_FORNECEDOR, F.nmFornecedor FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM PE  ")
        sql.AppendLine(" INNER JOIN FORNECEDOR F ON F.cdFornecedor = PE.CD_FORNECEDOR")
        sql.AppendLine($" WHERE pe.ID_PROCESSOLICITATORIO = {idProcesso} ")
        sql.AppendLine($" and PE.DATA >= {clsSQL.DataToSQL(dtReferencia)} ")


        Return sql.ToString
    End Function

    ''' <summary>
    ''' Runs the grid query and maps each row to a view model that includes description and
    ''' quantity. The arguments are positional, so their order must match the constructor's
    ''' parameter order. If the process has no items, an empty list is returned.
    ''' </summary>
    Public Shared Function RetornaListaManutencaoValorRef(pDtReferencia As SUControls.SUMask, pProcesso As clsProcessoLicitatorio) As List(Of clsManutencaoValorReferenciaViewModel)
        Dim lista As List(Of clsManutencaoValorReferenciaViewModel) = New List(Of clsManutencaoValorReferenciaViewModel)

        ' The query starts empty and receives its SQL on the next line. Using disposes it once
        ' iteration ends.
        Using qry As clsQuery = clsQuery.NewRaw("")
            qry.SQL = MontaSQL_CarregaManutencaoValorReferencia(pDtReferencia, pProcesso)
            qry.Open()

            ' Iterate calls the lambda once per result row, and qry.Field reads from the current
            ' row.
            qry.Iterate(
                Sub()

                    Dim objViewModel As clsManutencaoValorReferenciaViewModel = New clsManutencaoValorReferenciaViewModel(qry.Field("ID").AsInteger,
                                                                                                                           qry.Field("DT_ANO_PROCESSO").AsShort,
                                                                                                                           qry.Field("NR_PROCESSO").AsInteger,
                                                                                                                           qry.Field("NR_LOTE").AsShort,
                                                                                                                           qry.Field("NR_ITEM").AsInteger,
                                                                                                                           qry.Field("DT_REFERENCIA").AsDate,
                                                                                                                           qry.Field("VL_REFERENCIA").AsDecimal,
                                                                                                                           qry.Field("CD_USUARIO").AsInteger,
                                                                                                                           qry.Field("ID_PROCESSO_LICITATORIO").AsInteger,
                                                                                                                           qry.Field("DESCRICAO").AsString,
                                                                                                                           qry.Field("QUANTIDADE").AsDecimal)
                    lista.Add(objViewModel)
                End Sub
            )
        End Using

        Return lista
    End Function

    ''' <summary>
    ''' Selects every saved row of the process, sorted by reference date with ID as the tie-break.
    ''' retornaLista relies on this query to load the records in chronological order.
    ''' </summary>
    Public Shared Function retornaSqlExclusao(ByVal idProcesso As Integer) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.AppendLine(" SELECT ID, DT_ANO_PROCESSO, NR_PROCESSO, NR_LOTE, NR_ITEM, DT_REFERENCIA, VL_REFERENCIA, CD_USUARIO, ID_PROCESSOLICITATORIO ")
        sql.AppendLine(" FROM MANUTENCAO_VALOR_REFERENCIA")
        sql.AppendLine($" WHERE ID_PROCESSOLICITATORIO = {idProcesso} ")
        sql.AppendLine($" ORDER BY DT_REFERENCIA, ID ")

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Lists the distinct commitment orders tied to one maintenance record through
    ''' PEDIDO_EMPENHO_MANUTEN_VL_REF, keyed by the record's ID.
    ''' </summary>
    Public Shared Function RetornaSqlEmpenhoVinculado(item As clsManutencaoValorReferenciaViewModel) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.AppendLine(" SELECT DISTINCT PE.ANO, PE.NUMERO, PE.CD_FORNECEDOR, F.nmFornecedor FROM PEDIDO_EMPENHO_MANUTEN_VL_REF M")
        sql.AppendLine("  INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM PE ON PE.ID_PEDIDO_EMPENHO_ITEM = M.ID_PEDIDO_EMPENHO_ITEM")
        sql.AppendLine("  INNER JOIN FORNECEDOR F ON F.cdFornecedor = PE.CD_FORNECEDOR")
        sql.AppendLine("  WHERE M.ID_MANUTENCAO_VALOR_REFERENCIA = {0}", item.CamposDAO.ID)

        Return sql.ToString
    End Function
    ''' <summary>
    ''' Lists the contractual instruments tied to one maintenance record. The instrument is matched
    ''' on year, type, number and managing unit. The CASE labels types 3 and 4 and returns NULL for
    ''' any other type.
    ''' </summary>
    Public Shared Function RetornaSqlAcOsVinculado(item As clsManutencaoValorReferenciaViewModel) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.AppendLine(" SELECT DISTINCT II.dtAnoInstrumentoContratual as ANO")
        sql.AppendLine(" 	,II.nrInstrumentoContratual as NUMERO")
        sql.AppendLine(" 	,i.cdFornecedor")
        sql.AppendLine(" 	,f.nmFornecedor")
        sql.AppendLine(" 	,CASE ")
        sql.AppendLine(" 		WHEN Ii.TPINSTRUMENTOCONTRATUAL = 3")
        sql.AppendLine(" 			THEN 'Autorização de compra'")
        sql.AppendLine(" 		WHEN Ii.TPINSTRUMENTOCONTRATUAL = 4")
        sql.AppendLine(" 			THEN 'Ordem de serviço'")
        sql.AppendLine(" 		END AS TPINSTRUMENTOCONTRATUAL")
        sql.AppendLine(" FROM ITEM_ACOS_MANUTEN_VL_REF IA")
        sql.AppendLine(" INNER JOIN ITEMINSTRUMENTOCONTRATUAL II ON II.ID = IA.ID_ITEMINSTRUMENTOCONTRATUAL")
        sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL I ON I.dtAnoInstrumentoContratual = II.dtAnoInstrumentoContratual")
        sql.AppendLine(" 	AND I.tpInstrumentoContratual = ii.tpInstrumentoContratual")
        sql.AppendLine(" 	AND i.nrInstrumentoContratual = ii.nrInstrumentoContratual")
        sql.AppendLine(" 	AND i.cdUnidadeGestora = ii.cdUnidadeGestora")
        sql.AppendLine(" INNER JOIN FORNECEDOR F ON f.cdFornecedor = i.cdFornecedor")
        ' Both filters apply: the instrument must belong to the record's process and be linked to
        ' the record's ID.
        sql.AppendLine($" WHERE i.ID_PROCESSOLICITATORIO = {item.CamposDAO.ID_PROCESSOLICITATORIO}")
        sql.AppendLine($" 	AND ia.ID_MANUTENCAO_VALOR_REFERENCIA = {item.CamposDAO.ID}")

        Return sql.ToString
    End Function
    ''' <summary>
    ''' Lists the additive-term items tied to one maintenance record. The joins run from link row to
    ''' term item, contract item, contract and instrument, with the instrument used for the process
    ''' filter. TERMOADITIVO, matched by contract and term number, supplies the date. There is no
    ''' DISTINCT, so each linked term item gives its own row.
    ''' </summary>
    Public Shared Function RetornaSqlTermoAditivoVinculado(item As clsManutencaoValorReferenciaViewModel) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.AppendLine(" SELECT CI.DT_ANO_INSTRUMENTO_CONTRATUAL AS ANO,")
        sql.AppendLine("	   CI.NR_INSTRUMENTO_CONTRATUAL AS NUMERO,")
        sql.AppendLine("	   TI.NR_TERMO_ADITIVO AS TERMO_ADITIVO,")
        sql.AppendLine("	   CI.CD_FORNECEDOR,")
        sql.AppendLine("	   C.cdUnidadeGestora,	  ")
        sql.AppendLine("	   F.NMFORNECEDOR,	  ")
        sql.AppendLine("	   T.dtTermoAditivo AS DATA  ")
        sql.AppendLine(" FROM TERMO_ADI_ITEM_MANUTEN_VL_REF TM")
        sql.AppendLine(" INNER JOIN TERMO_ADITIVO_ITEM TI ON TI.PKID = TM.ID_TERMO_ADITIVO_ITEM")
        sql.AppendLine(" INNER JOIN CONTRATO_ITEM CI ON CI.PKID = TI.FK_CONTRATO_ITEM")
        sql.AppendLine(" INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = CI.CD_FORNECEDOR")
        sql.AppendLine(" INNER JOIN CONTRATO C ON C.PKID = CI.ID_CONTRATO")
        sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL I ON I.ID = C.ID_INSTRUMENTOCONTRATUAL")
        sql.AppendLine(" INNER JOIN TERMOADITIVO T ON T.ID_CONTRATO = C.PKID")
        sql.AppendLine("                          AND T.nrTermoAditivo = TI.NR_TERMO_ADITIVO")
        sql.AppendLine($" WHERE I.ID_PROCESSOLICITATORIO = {item.CamposDAO.ID_PROCESSOLICITATORIO}")
        sql.AppendLine($"  AND TM.ID_MANUTENCAO_VALOR_REFERENCIA = {item.CamposDAO.ID}")

        Return sql.ToString
    End Function
    ''' <summary>
    ''' Finds the ID of the maintenance record in effect on a commitment-order date. The lot and
    ''' item are resolved from the order item's INSCON_ITEM ID. Example: rows dated 01/03 and 01/06
    ''' and an order dated 10/05 give the 01/03 row, because TOP 1 with descending date picks the
    ''' latest date not after the order.
    ''' </summary>
    Public Shared Function RetornaIdManutencao(pedidoEmpenhoDAOitem As clsPedidoEmpenhoDAOItem,
                                dataPedidoEmpenho As Date,
                                idProcesso As Integer) As Integer
        Return clsSQL.LerValorAsInteger($"select top 1 M.ID
                                            from MANUTENCAO_VALOR_REFERENCIA M
                                            INNER JOIN INSCON_ITEM II ON II.ID_PROCESSOLICITATORIO = M.ID_PROCESSOLICITATORIO
						                                             AND II.NUMERO_LOTE = M.NR_LOTE
						                                             AND II.NUMERO_ITEM = M.NR_ITEM				 
                                           where M.ID_PROCESSOLICITATORIO = {idProcesso}
	                                         and II.ID = {pedidoEmpenhoDAOitem.ID_INSCON_ITEM}
	                                         and M.DT_REFERENCIA <= {clsSQL.DataToSQL(dataPedidoEmpenho)}
                                           ORDER BY M.DT_REFERENCIA DESC")
    End Function
    ''' <summary>
    ''' Same lookup as the other overload, but the caller supplies lot and item numbers directly
    ''' instead of an INSCON_ITEM ID.
    ''' </summary>
    Public Shared Function RetornaIdManutencao(lote As Integer,
                                                   nrItem As Integer,
                                                   dtReferencia As Date,
                                                   iD_ProcessoLicitatorio As Integer) As Integer

        Dim sql As String = $"SELECT TOP 1 M.ID
                                            FROM MANUTENCAO_VALOR_REFERENCIA M
                                            WHERE M.ID_PROCESSOLICITATORIO = {iD_ProcessoLicitatorio}
	                                            AND M.NR_LOTE = {lote}
	                                            AND M.NR_ITEM = {nrItem}
	                                            AND M.DT_REFERENCIA <= {clsSQL.DataToSQL(dtReferencia)}
                                            ORDER BY M.DT_REFERENCIA DESC"
        Return clsSQL.LerValorAsInteger(sql)
    End Function
    ''' <summary>
    ''' Loads every saved record of the process in the order set by retornaSqlExclusao. Description
    ''' and quantity are not read, so they keep their constructor defaults of empty text and 0.
    ''' </summary>
    Public Shared Function retornaLista(idProcesso As Integer) As List(Of clsManutencaoValorReferenciaViewModel)
        Dim lista As List(Of clsManutencaoValorReferenciaViewModel) = New List(Of clsManutencaoValorReferenciaViewModel)

        Using qry As clsQuery = clsQuery.NewRaw("")
            qry.SQL = retornaSqlExclusao(idProcesso)
            qry.Open()

            qry.Iterate(
                Sub()

                    ' This query names the process column ID_PROCESSOLICITATORIO, unlike the grid
                    ' query's ID_PROCESSO_LICITATORIO alias.
                    Dim item As clsManutencaoValorReferenciaViewModel = New clsManutencaoValorReferenciaViewModel(qry.Field("ID").AsInteger,
                                                                                                                           qry.Field("DT_ANO_PROCESSO").AsShort,
                                                                                                                           qry.Field("NR_PROCESSO").AsInteger,
                                                                                                                           qry.Field("NR_LOTE").AsShort,
                                                                                                                           qry.Field("NR_ITEM").AsInteger,
                                                                                                                           qry.Field("DT_REFERENCIA").AsDate,
                                                                                                                           qry.Field("VL_REFERENCIA").AsDecimal,
                                                                                                                           qry.Field("CD_USUARIO").AsInteger,
                                                                                                                           qry.Field("ID_PROCESSOLICITATORIO").AsInteger)
                    lista.Add(item)
                End Sub
            )
        End Using
        Return lista
    End Function

    ''' <summary>
    ''' Returns an OUTER APPLY fragment to be placed in a caller's FROM clause, exposing
    ''' VR.VALOR_REFERENCIA. The row source named by aliasTabelaMaster must have
    ''' ID_PROCESSOLICITATORIO, NUMERO_LOTE and NUMERO_ITEM columns. Because this is OUTER APPLY,
    ''' master rows with no value dated on or before the given date are kept, with a NULL value.
    ''' </summary>
    Public Shared Function RetornaSqlUltimoValorReferenciaPorData(dataReferencia As Date, aliasTabelaMaster As String) As String
        Dim sql As StringBuilder = New StringBuilder

        sql.AppendLine("   OUTER APPLY ( SELECT TOP 1 VR.VALOR_REFERENCIA")
        sql.AppendLine("                FROM VW_VALOR_REFERENCIA VR")
        sql.AppendLine($"			   WHERE VR.ID_PROCESSOLICITATORIO = {aliasTabelaMaster}.ID_PROCESSOLICITATORIO")
        sql.AppendLine($"			     AND VR.NUMERO_LOTE = {aliasTabelaMaster}.NUMERO_LOTE")
        sql.AppendLine($"			     AND VR.NUMERO_ITEM = {aliasTabelaMaster}.NUMERO_ITEM")
        sql.AppendLine($"			     AND VR.DATA_REFERENCIA <= {clsSQL.DataToSQL(dataReferencia)}")
        sql.AppendLine("			   ORDER BY DATA_REFERENCIA DESC) AS VR")

        Return sql.ToString()
    End Function


End Class
