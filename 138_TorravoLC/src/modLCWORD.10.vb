' Builds the SQL SELECT text for the data that fills generated documents: expenses of a bidding
' process, expenses and items of a price survey, price tables, items of a price registration
' minute, and commission members. Each function only returns the SQL string and never runs it,
' except funSnapshot_ItemPesquisaDespesa, which first runs a COUNT query to decide which of two
' query shapes to build. Several functions assign a glbSQL that is not declared locally, so they
' share that variable and overwrite it on each call. On an exception, most functions show a
' translated message and return Nothing. funSnapshot_ItemDespesaPesquisa logs the error and
' returns an empty string instead.
Imports LC.Resources
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Newtonsoft.Json
Imports Torravo.SUControls
Imports System.Text.RegularExpressions
Imports VBLibrary
Imports [AS].Comum
Imports [AS].GridPaginada
Imports LC.Resources.ModelsBase.API
Imports LC.Resources.ModelsBase.WORD
Imports LC.Resources.ModelsBase
Imports Newtonsoft.Json.Linq
Imports System.Drawing.Imaging
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System
Imports System.Drawing
Imports System.Math

Partial Public Module modLCWORD

#Region "Methods"

#Region "Snapshot"

    ''' <summary>
    ''' Filters on process year, type and number. The process year is also required as the expense
    ''' year (D.dtAno), so expenses from other fiscal years are never returned.
    ''' </summary>
    Function funSnapshot_INSCONItemDespesa(pdtAnoProcesso As Short,
                                           pNrProcesso As Integer,
                                           pcdTipoProcesso As Short) As String
        Try
            ' This local glbSQL hides the shared variable of the same name, so this function
            ' leaves the shared one untouched.
            Dim glbSQL As String

            ' Execution code 1 is priced by quantity: 4 units at an unit value of 2.50 give
            ' vlEstimado 10.00. Any other code reports qtdeItem 1 and takes IDO.Valor as the
            ' estimate. The two subqueries restrict occurrences to the latest Data per item and
            ' per item-expense. The WHERE keeps code 1 rows with quantity above zero and code 2
            ' rows with a value above zero (a null value counts as 0). Rows with any other code
            ' are dropped.
            glbSQL = " SELECT IO.Numero_Lote As Lote, " &
                       "IO.Numero_Item As nrItem, " &
                       "D.cdDespesa, " &
                       "D.cdFonteRecurso, " &
                       "TE.DESCRICAO AS TP_EXECUCAO, " &
                       "        CASE TE.CODIGO WHEN " & 1 & " THEN IDO.Quantidade ELSE 1 END AS qtdeItem," &
                       "        CASE TE.CODIGO WHEN " & 1 & " THEN IDO.Quantidade * IOO.Valor_Unitario ELSE IDO.Valor END AS vlEstimado" &
                       "   FROM INSCON_DESPESA ID " &
                       "  INNER JOIN DESPESA D ON D.Id = ID.Id_Despesa" &
                       "  INNER JOIN ProcessoLicitatorio PL ON PL.PkId = ID.Id_ProcessoLicitatorio " &
                       "  INNER JOIN INSCON_Item_Despesa IID ON IID.Id_INSCON_Despesa = ID.Id " &
                       "  INNER JOIN INSCON_Item_Despesa_Ocorrencia IDO ON IDO.Id_INSCON_Item_Despesa = IID.Id " &
                       "     AND IDO.Data = ( " &
                       "                     SELECT TOP 1 Data " &
                       "                       FROM INSCON_Item_Despesa_Ocorrencia IDX " &
                       "                      WHERE IDX.Id_INSCON_Item_Despesa = IDO.Id_INSCON_Item_Despesa " &
                       "                      ORDER BY Data DESC, Id DESC " &
                       "                    ) " &
                       "  INNER JOIN INSCON_Item IO ON IO.Id = IID.ID_INSCON_ITEM " &
                       "  INNER JOIN INSCON_Item_Ocorrencia IOO ON IOO.Id_INSCON_Item = IO.Id " &
                       "     AND IOO.Data = ( " &
                       "                     SELECT TOP 1 Data " &
                       "                       FROM INSCON_Item_Ocorrencia IOX " &
                       "                      WHERE IOX.Id_INSCON_Item = IO.Id " &
                       "                      ORDER BY Data DESC, Id DESC " &
                       "                    ) " &
                       "  INNER JOIN TIPO_EXECUCAO TE ON TE.ID = IO.ID_TIPO_EXECUCAO" &
                       "  WHERE PL.dtAnoProcesso = " & pdtAnoProcesso &
                       "    AND PL.cdTipoProcesso = " & pcdTipoProcesso &
                       "    AND PL.nrProcesso = " & pNrProcesso &
                       "    AND ((TE.CODIGO = " & 1 & " AND IDO.Quantidade > 0) " &
                       "         Or (TE.CODIGO = " & 2 & " And COALESCE(IDO.Valor, 0) > 0))" &
                       "    And D.dtAno = " & pdtAnoProcesso

            funSnapshot_INSCONItemDespesa = glbSQL

        Catch ex As Exception
            ' No return value is assigned on this path, so the caller receives Nothing after the
            ' message box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Lists the expenses allocated to the items of one price survey for the given fiscal year,
    ''' together with the lot and the execution type.
    ''' </summary>
    Function funSnapshot_ItemDespesaPesquisa(pdtAnoPesquisa As Short, pnrPesquisa As Integer, pdtAnoExercicio As Short) As String
        Try
            Dim strSql = String.Empty
            ' Buscar as despesas da pesquisa com seu respectivo item
            strSql &= " SELECT ID.nrItem, "
            strSql &= " 	   ID.cdDespesa,"
            strSql &= " 	   CASE TE.CODIGO WHEN 1 THEN  ID.qtdeItem ELSE 1 END AS qtdeItem,"
            strSql &= " 	   D.cdFonteRecurso,"
            strSql &= " 	   D.CODIGO_DESPESA_PRINCIPAL AS cdDespesaPrincipal,"
            strSql &= " 	   I.Lote,"
            strSql &= " 	   TE.DESCRICAO AS TP_EXECUCAO,"
            ' For code 1, the estimate is quantity times the item quote, rounded to 2 decimals: 3
            ' × 12.50 gives 37.50. Other codes use VALOR_ESTIMADO directly and report a quantity
            ' of 1.
            strSql &= " 	   CASE TE.CODIGO WHEN 1 THEN  ROUND(ID.qtdeItem * I.vlCotacaoItem,2) ELSE ID.VALOR_ESTIMADO END AS vlEstimado"
            strSql &= "   FROM ITEMPESQUISA I "
            ' Joining on year, number, item and lot ties each expense row to its own item. The
            ' same item number in another lot therefore does not match.
            strSql &= "  INNER JOIN ITEMDESPESAPESQUISA ID "
            strSql &= "     ON I.dtAnoPesquisa = ID.dtAnoPesquisa"
            strSql &= "    And I.nrPesquisa = ID.nrPesquisa"
            strSql &= "    And I.nrItem = ID.nrItem"
            strSql &= "    And I.Lote = ID.Lote"
            strSql &= "  INNER JOIN DESPESA D"
            ' The expense is looked up in the exercise year stored on the allocation row, not in
            ' the survey year.
            strSql &= "     ON D.dtAno = ID.dtAnoExercicio"
            strSql &= "    And D.cdDespesa = ID.cdDespesa"
            strSql &= "  INNER JOIN TIPO_EXECUCAO TE"
            strSql &= "     ON TE.ID = I.ID_TIPO_EXECUCAO"
            strSql &= " WHERE ID.dtAnoPesquisa = " & pdtAnoPesquisa
            strSql &= "   And ID.nrPesquisa = " & pnrPesquisa
            ' Same positive-quantity or positive-value rule as the process query above, with a
            ' null estimated value treated as 0.
            strSql &= "   And ((TE.CODIGO = " & 1 & " And ID.qtdeItem > 0) Or (TE.CODIGO = " & 2 & " And COALESCE(ID.VALOR_ESTIMADO,0) > 0))"
            strSql &= "   And ID.dtAnoExercicio = " & pdtAnoExercicio
            funSnapshot_ItemDespesaPesquisa = strSql

        Catch ex As Exception
            ' Unlike its siblings, this function returns an empty string on failure rather than
            ' Nothing. Callers can test for String.Empty.
            supTrataErro(Err, Nothing)
            funSnapshot_ItemDespesaPesquisa = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns the price tables linked to a survey with their lot, percentage and estimate, plus
    ''' the code, description and validity dates of the base table.
    ''' </summary>
    Public Function funSnapshot_TabelaPrecoPesquisa(ByVal pardtAnoPesquisa As Short, ByVal parNrPesquisa As Integer) As String

        Try

            ' Writes the shared glbSQL, so any earlier SQL text held there is replaced.
            glbSQL = "          SELECT"
            glbSQL &= "    TPP.DT_ANO_PESQUISA, "
            glbSQL &= "    TPP.NR_PESQUISA, "
            glbSQL &= "    TP.CD_TABELA, "
            glbSQL &= "    TP.DS_TABELA, "
            glbSQL &= "    TPP.NR_LOTE, "
            glbSQL &= "    TPP.NM_LOTE, "
            glbSQL &= "    TPP.VL_PERCENTUAL, "
            glbSQL &= "    TPP.VL_ESTIMADO, "
            glbSQL &= "    TP.DT_INICIO_VIGENCIA, "
            glbSQL &= "    TP.DT_FINAL_VIGENCIA "
            glbSQL &= "  FROM TABELA_PRECO_PESQUISA TPP "
            glbSQL &= " INNER JOIN TABELA_PRECO TP "
            glbSQL &= "    ON TPP.FK_TABELA_PRECO = TP.PKID "
            glbSQL &= " WHERE TPP.DT_ANO_PESQUISA = " & pardtAnoPesquisa
            glbSQL &= "   And TPP.NR_PESQUISA = " & parNrPesquisa
            funSnapshot_TabelaPrecoPesquisa = glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' The parameters have no declared type and are concatenated by their string form straight into
    ''' the WHERE clause.
    ''' </summary>
    Function funSnapshot_ItemPesquisa(ByVal pdtAnoPesquisa, ByVal pnrPesquisa) As String

        Try


            ' Resetting to Nothing before appending works because Nothing concatenated with a
            ' string yields that string.
            glbSQL = Nothing
            ' Adds the quantity times quote total rounded to 2 decimals on top of every
            ' ITEMPESQUISA column. The unit abbreviation is repeated as DAUNIDADEITEM, so readers
            ' of either column name get it.
            glbSQL &= " SELECT ROUND(QTITEMPESQUISA * VLCOTACAOITEM,2) AS VLCOTACAOTOTALITEM,"
            glbSQL &= "    PRODUTO.DSMATERIAL,"
            glbSQL &= "    PRODUTO.DAMATERIAL,"
            glbSQL &= "    PRODUTO.DSCARACTERISTICA,"
            glbSQL &= "    ITEMPESQUISA.*,"
            glbSQL &= "    UNIDADEMEDIDA.SGUNIDADEMEDIDA,"
            glbSQL &= "    UNIDADEMEDIDA.SGUNIDADEMEDIDA AS DAUNIDADEITEM"
            glbSQL &= " FROM ITEMPESQUISA"
            glbSQL &= " INNER JOIN PRODUTO ON ITEMPESQUISA.CDMATERIAL = PRODUTO.CDMATERIAL"
            glbSQL &= " INNER JOIN UNIDADEMEDIDA ON PRODUTO.CDUNIDADEMEDIDA = UNIDADEMEDIDA.CDUNIDADEMEDIDA"
            glbSQL &= " WHERE DTANOPESQUISA = " & pdtAnoPesquisa
            glbSQL &= "    And NRPESQUISA = " & pnrPesquisa
            ' Ordering by lot and then item number gives a stable reading order for document
            ' tables.
            glbSQL &= " ORDER BY LOTE, NRITEM"

            funSnapshot_ItemPesquisa = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Método criado para pegar os itens da pesquisa conforme a despesa inserida.
    ''' </summary>
    Function funSnapshot_ItemPesquisaDespesa(ByVal pdtAnoPesquisa As Short, ByVal pnrPesquisa As Integer) As String

        Dim rsItem As DAORecordset

        Try

            Dim glbSQL As String = String.Empty
            Dim existeDespesaNaPesquisa As Boolean = False

            glbSQL = Nothing
            ' Counts the expense allocations of the survey. Any count above zero switches every
            ' conditional part below to the expense-based shape.
            glbSQL &= "SELECT COUNT(*) AS QTDEREGISTROS FROM ITEMDESPESAPESQUISA WHERE "
            glbSQL &= "   ITEMDESPESAPESQUISA.DTANOPESQUISA = " & pdtAnoPesquisa & " And "
            glbSQL &= "   ITEMDESPESAPESQUISA.NRPESQUISA = " & pnrPesquisa

            ' If the count query fails, the jump to sai skips the assignment, and the function
            ' returns Nothing without showing a message.
            If Not supConsultaSQL(glbSQL, 0, glbDataBaseODBC, rsItem) Then GoTo sai

            If rsItem("QTDEREGISTROS").Value > 0 Then existeDespesaNaPesquisa = True

            ' The recordset is only needed for the count, so it is closed before the main query is
            ' built.
            rsItem.Close()

            glbSQL = Nothing
            glbSQL &= " SELECT "
            ' With expenses, code 1 totals are allocated quantity times quote, and other codes use
            ' the allocated estimate. Without expenses, the total is the original survey quantity
            ' times the quote.
            If existeDespesaNaPesquisa Then
                'Busco do componente de despesa
                glbSQL &= "	CASE WHEN TE.CODIGO = " & 1 & " THEN ROUND(IDP.QTDEITEM * VLCOTACAOITEM, 2) "
                glbSQL &= "		 ELSE IDP.VALOR_ESTIMADO END "
            Else
                'Nao tem despesa na pesquisa, busco o valor estimado inicial
                glbSQL &= "  ROUND(IP.QTITEMPESQUISA * VLCOTACAOITEM,2) "
            End If
            glbSQL &= "    AS VLCOTACAOTOTALITEM, "
            glbSQL &= "    PRODUTO.DSMATERIAL, "
            glbSQL &= "    PRODUTO.DAMATERIAL, "
            glbSQL &= "    PRODUTO.DSCARACTERISTICA, "
            glbSQL &= "    IP.DTANOPESQUISA, "
            glbSQL &= "    IP.NRPESQUISA, "
            glbSQL &= "    IP.LOTE, "
            glbSQL &= "    IP.NRITEM, "
            glbSQL &= "    IP.CDMATERIAL, "
            glbSQL &= "    IP.NMLOTE, "
            glbSQL &= "    IP.DAITEMPESQUISA, "
            glbSQL &= "    IP.DSITEMPESQUISA "
            ' Both branches emit QTITEMPESQUISA and VLCOTACAOITEM, so readers see the same columns
            ' either way. With expenses, a fixed-value item of 500 reports quantity 1 and unit
            ' value 500, so quantity times unit still equals its total.
            If existeDespesaNaPesquisa Then
                'Trago as quantidades e valor unitário (qtdeItem, VLCOTACAOITEM do componente despesa)
                glbSQL &= "	,CASE WHEN TE.CODIGO = " & 1 & " THEN IDP.QTDEITEM "
                glbSQL &= "		  ELSE 1 END AS QTITEMPESQUISA"
                glbSQL &= "	,CASE WHEN TE.CODIGO = " & 1 & " THEN IP.VLCOTACAOITEM"
                glbSQL &= "		  ELSE IDP.VALOR_ESTIMADO END AS VLCOTACAOITEM"
            Else
                'Nao tem componente despesa, trago o valor estimado inicial
                glbSQL &= " ,IP.QTITEMPESQUISA "
                glbSQL &= " ,IP.VLCOTACAOITEM  "
            End If
            glbSQL &= "    ,IP.DSPRAZOEXECUCAOITEM, "
            glbSQL &= "    IP.DT_REFERENCIA_VALOR_ESTIMADO, "
            glbSQL &= "    IP.PC_BDI_ESTIMADO, "
            glbSQL &= "    IP.PC_ENCARGO_SOCIAL_ESTIMADO, "
            glbSQL &= "    IP.DSPRAZOEXECUCAOITEM AS DSPRAZOEXECUCAO, "
            glbSQL &= "    UNIDADEMEDIDA.SGUNIDADEMEDIDA, "
            glbSQL &= "    UNIDADEMEDIDA.DSUNIDADEMEDIDA As DAUNIDADEITEM, "
            ' Derives the label from the code: 1 gives 'Quantidade', and any other code gives
            ' 'Valor Fixo'.
            glbSQL &= "	   CASE WHEN TE.CODIGO = " & 1 & " THEN 'Quantidade' ELSE 'Valor Fixo' END as TP_EXECUCAO,"
            ' When there are no expenses, CDDESPESA is filled with 0, so the column list matches
            ' the expense-based shape.
            If existeDespesaNaPesquisa Then
                glbSQL &= "    IDP.CDDESPESA "
            Else
                glbSQL &= "    0 AS CDDESPESA "
            End If
            glbSQL &= " FROM ITEMPESQUISA IP "
            glbSQL &= " INNER JOIN PRODUTO ON IP.CDMATERIAL = PRODUTO.CDMATERIAL"
            glbSQL &= " INNER JOIN UNIDADEMEDIDA ON PRODUTO.CDUNIDADEMEDIDA = UNIDADEMEDIDA.CDUNIDADEMEDIDA"
            ' Being an inner join, it repeats an item once per expense row and drops items that
            ' have no allocation.
            If existeDespesaNaPesquisa Then
                'Se tem componente despesa, uso na juncao pois varia a numeracao de lote e itens em relacao ao processo
                'Ja se nao tem despesa na pesquisa, utilizo os dados originais, do valor estimado inicial
                glbSQL &= " INNER JOIN ITEMDESPESAPESQUISA IDP On "
                glbSQL &= "   IDP.DTANOPESQUISA = IP.DTANOPESQUISA And "
                glbSQL &= "   IDP.NRPESQUISA = IP.NRPESQUISA And "
                glbSQL &= "   IDP.LOTE = IP.LOTE And "
                glbSQL &= "   IDP.NRITEM = IP.NRITEM "
            End If
            glbSQL &= " INNER JOIN TIPO_EXECUCAO TE ON TE.ID = IP.ID_TIPO_EXECUCAO"
            glbSQL &= " WHERE "
            glbSQL &= "   IP.DTANOPESQUISA = " & pdtAnoPesquisa & " And "
            glbSQL &= "   IP.NRPESQUISA = " & pnrPesquisa
            ' Only in the expense-based shape, rows whose allocated QTDEITEM is not above zero are
            ' excluded.
            If existeDespesaNaPesquisa Then
                glbSQL &= "   AND IDP.QTDEITEM > 0 "
            End If
            glbSQL &= " ORDER BY "
            glbSQL &= " IP.LOTE, "
            glbSQL &= " IP.NRITEM "

            funSnapshot_ItemPesquisaDespesa = glbSQL

' Target of the failed-count jump. Execution falls through to the end of the function with the
' return value unset.
sai:

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' No parameter or return type is declared, so the result is returned as Object. Lists the
    ''' items of one registration minute, identified by number and year, with the price, supplier
    ''' and quantity of the winning proposal.
    ''' </summary>
    Function funSnapshot_ItensAtaRegistroPreco(ByVal pNrAta, ByVal prnAnoAta)

        Try

            glbSQL = "         Select Ata.Lote, "
            glbSQL &= "       Ata.nrItem, "
            glbSQL &= "       Ata.cdMaterial, "
            ' Takes the lot name from the process price table when present, otherwise from the
            ' item object, and otherwise uses an empty string.
            glbSQL &= "       Case When T.NM_LOTE Is NULL Then ISNULL(ItemObjeto.nmLote, '') ELSE T.NM_LOTE END AS nmLote,"
            glbSQL &= "       ISNULL(Produto.dsMaterial, '') AS dsMaterial,"
            glbSQL &= "       ISNULL(Produto.dsCaracteristica, '') AS dsCaracteristica,"
            glbSQL &= "       ClassificacaoProposta.vlCotacaoProposta,"
            glbSQL &= "       ClassificacaoProposta.cdFornecedor,"
            glbSQL &= "       Proposta.qtItemProposta,"
            glbSQL &= "       ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,"
            glbSQL &= "       ISNULL(TP.DS_TABELA, '') AS DS_TABELA,"
            glbSQL &= "       ClassificacaoProposta.VL_PERCENTUAL_PROPOSTA"
            glbSQL &= "  FROM Ata"
            ' Left joins keep minute rows that have no item object, product or price table. ISNULL
            ' then supplies '' or 0 for the missing columns.
            glbSQL &= "  LEFT JOIN ItemObjeto"
            glbSQL &= "    ON Ata.cdTipoProcesso = ItemObjeto.cdTipoProcesso"
            glbSQL &= "   AND Ata.dtAnoProcesso = ItemObjeto.dtANoProcesso"
            glbSQL &= "   AND Ata.nrProcesso = ItemObjeto.nrProcesso"
            glbSQL &= "   AND Ata.Lote = ItemObjeto.Lote AND Ata.nrItem = ItemObjeto.nrItem"
            glbSQL &= "  LEFT JOIN Produto"
            glbSQL &= "    ON Ata.cdMaterial = Produto.cdMaterial"
            glbSQL &= "  LEFT JOIN TABELA_PRECO_PROCESSO T"
            glbSQL &= "    ON Ata.FK_TABELA_PRECO_PROCESSO = T.PKID"
            glbSQL &= "  LEFT JOIN TABELA_PRECO TP"
            glbSQL &= "    ON T.FK_TABELA_PRECO = TP.PKID"
            ' Only classifications dated on or before the minute date match, and the WHERE keeps
            ' only first place (nrClassificacao = 1).
            glbSQL &= " INNER JOIN ClassificacaoProposta"
            glbSQL &= "    ON Ata.dtANoProcesso = ClassificacaoProposta.dtAnoProcesso"
            glbSQL &= "   AND Ata.nrProcesso = ClassificacaoProposta.nrProcesso"
            glbSQL &= "   AND Ata.cdTipoProcesso = ClassificacaoProposta.cdTipoProcesso"
            glbSQL &= "   AND Ata.Lote = ClassificacaoProposta.Lote"
            glbSQL &= "   AND Ata.nrItem = ClassificacaoProposta.nrItem"
            glbSQL &= "   AND Ata.cdMaterial = ClassificacaoProposta.cdMaterial"
            glbSQL &= "   AND Ata.dtAta >= ClassificacaoProposta.dtClassificacao"
            ' The proposal is matched on the same process, lot and item and on the classified
            ' supplier, which yields that supplier's proposed quantity.
            glbSQL &= " INNER JOIN Proposta"
            glbSQL &= "    ON Proposta.dtAnoProcesso = ClassificacaoProposta.dtAnoProcesso"
            glbSQL &= "   AND Proposta.nrProcesso = ClassificacaoProposta.nrProcesso"
            glbSQL &= "   AND Proposta.cdTipoProcesso = ClassificacaoProposta.cdTipoProcesso"
            glbSQL &= "   AND Proposta.cdFornecedor = ClassificacaoProposta.cdFornecedor"
            glbSQL &= "   AND Proposta.Lote = ClassificacaoProposta.Lote"
            glbSQL &= "   AND Proposta.nrItemProposta = ClassificacaoProposta.nrItem"
            glbSQL &= " WHERE ClassificacaoProposta.nrClassificacao = 1"
            glbSQL &= "   AND Ata.nrAta = " & pNrAta
            glbSQL &= "   AND Ata.dtAnoAta = " & prnAnoAta
            glbSQL &= " ORDER BY Ata.Lote, Ata.nrItem"

            funSnapshot_ItensAtaRegistroPreco = glbSQL
        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Lists the members of the commission named by the portaria number, with their function and a
    ''' formatted CPF. When both the process number and the year are positive, only members recorded
    ''' as present for that process are kept.
    ''' </summary>
    Function funSnapshot_MembroComissao(pnrPortariaComissao As String, pNrProcesso As Integer, pnrAnoProcesso As Short)
        Try
            glbSQL = "SELECT MembroComissao.nrPortariaComissao, MembroComissao.cdIntegrante,"
            glbSQL &= " MembroComissao.cdFuncaoIntegrante, Integrante.nmIntegrante,"
            glbSQL &= " FuncaoIntegrante.dsFuncaoIntegrante, MembroComissao.dtExoneracao "
            ' Left-pads the stored number to 11 digits and inserts the separators: 1234567890
            ' becomes 01234567890 and then 012.345.678-90. A null or zero value yields an empty
            ' string.
            glbSQL &= "    ,CASE WHEN COALESCE(INTEGRANTE.NRCPF, 0) <> 0 THEN "
            glbSQL &= "       SUBSTRING(REPLICATE('0', 11 - LEN(CAST(INTEGRANTE.NRCPF AS BIGINT))) + "
            glbSQL &= "             CAST(ABS(CAST(INTEGRANTE.NRCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + "
            glbSQL &= "             SUBSTRING(REPLICATE('0', 11 - LEN(CAST(INTEGRANTE.NRCPF AS BIGINT))) + "
            glbSQL &= "             CAST(ABS(CAST(INTEGRANTE.NRCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + "
            glbSQL &= "             SUBSTRING(REPLICATE('0', 11 - LEN(CAST(INTEGRANTE.NRCPF AS BIGINT))) + "
            glbSQL &= "             CAST(ABS(CAST(INTEGRANTE.NRCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + "
            glbSQL &= "             SUBSTRING(REPLICATE('0', 11 - LEN(CAST(INTEGRANTE.NRCPF AS BIGINT))) + "
            glbSQL &= "             CAST(ABS(CAST(INTEGRANTE.NRCPF AS BIGINT)) AS VARCHAR(14)), 10, 2) "
            glbSQL &= "     ELSE "
            glbSQL &= "       '' "
            glbSQL &= "     END AS nrCPF "

            glbSQL &= " FROM (MembroComissao INNER JOIN Integrante"
            glbSQL &= " ON MembroComissao.cdIntegrante = Integrante.cdIntegrante)"
            glbSQL &= " INNER JOIN FuncaoIntegrante"
            glbSQL &= " ON MembroComissao.cdFuncaoIntegrante = FuncaoIntegrante.cdFuncaoIntegrante"
            ' Plain And evaluates both comparisons. A zero or negative value in either parameter
            ' skips the presence filter and lists the whole commission.
            If pNrProcesso > 0 And pnrAnoProcesso > 0 Then
                glbSQL &= " WHERE  MembroComissao.cdIntegrante IN (SELECT cdintegrante"
                glbSQL &= " FROM   ProcessoComissaoAusente"
                ' Doubling single quotes keeps a portaria text that contains an apostrophe inside
                ' the SQL literal.
                glbSQL &= " WHERE  nrPortariaComissao = '" & Replace(pnrPortariaComissao, "'", "''") & "'"
                glbSQL &= " AND nrprocesso = " & pNrProcesso & ""
                glbSQL &= " AND dtanoprocesso = " & pnrAnoProcesso & ""
                ' The member must appear in the presence list with the same function, and
                ' inintegranteausente must be 0 there.
                glbSQL &= " AND ProcessoComissaoAusente.cdIntegrante = MEMBROCOMISSAO.cdIntegrante"
                glbSQL &= " AND ProcessoComissaoAusente.cdFuncaoIntegrante = MEMBROCOMISSAO.cdFuncaoIntegrante"
                glbSQL &= " AND inintegranteausente = 0)"
            End If
            glbSQL &= " GROUP BY MembroComissao.nrPortariaComissao, MembroComissao.cdIntegrante,"
            glbSQL &= " MembroComissao.cdFuncaoIntegrante, Integrante.nmIntegrante,"
            glbSQL &= " FuncaoIntegrante.dsFuncaoIntegrante, MembroComissao.dtExoneracao "

            ' nrCPF is added to the grouping because the formatted CPF column is computed from it.
            glbSQL &= " ,Integrante.nrCPF "

            ' The portaria filter sits in HAVING on a grouped column, so it applies after grouping
            ' has collapsed repeated member rows.
            glbSQL &= " HAVING ((MembroComissao.nrPortariaComissao='" & Replace(pnrPortariaComissao, "'", "''") & "'))"

            funSnapshot_MembroComissao = glbSQL
        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

#End Region

#End Region

End Module
