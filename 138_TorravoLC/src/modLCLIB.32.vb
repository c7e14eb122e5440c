' Keeps the stored procedure SP_MAPA_PREGAO installed at the version held in i. The function reads
' the stored text back from SYSCOMMENTS. If the version matches it returns at once; if not, it
' drops the old procedure, rebuilds the CREATE PROCEDURE text as one T-SQL batch and runs it. The
' generated procedure fills the caller's MAPACOMPARATIVO rows with a map comparing supplier prices
' for one procurement process, taken from proposals or from bids. It then zeroes disqualified
' prices, computes each supplier's global price and adds placeholder rows for items nobody quoted.
' Any exception goes to modTrataErrosCompat and becomes a False result.
Imports System.Text
Imports [AS].Comum

Partial Public Module modLCLIB
    ''' <summary>
    ''' Returns True when the installed procedure already carries version i or has just been
    ''' created, and False after any exception. It can be called repeatedly: once the current
    ''' version exists, a call only runs the version query.
    ''' </summary>
    Public Function funCria_SP_MAPA_PREGAO() As Boolean
        Dim r As StringBuilder
        Dim i As Short
        Dim blnCriar As Short

        r = New StringBuilder()
        Try
            ' The version number written into the procedure text as "--VERSAO:15". It must be
            ' raised whenever the generated SQL changes. If it is not, databases that already hold
            ' version 15 keep the old body, because the comparison below finds a match and returns
            ' before rebuilding.
            i = 15
            ' Becomes True only when the stored text carries the same version number. In that case
            ' the function returns without dropping or creating anything.
            blnCriar = False

            ' The CAST keeps only the first 350 characters of the stored source, so the version
            ' marker after the parameter list must stay inside that prefix. No row means the
            ' procedure does not exist yet, and it is simply created. A NULL text comes back as
            ' '0', which has no colon, parses to 0 and therefore triggers the drop and rebuild.
            Using sql = New clsQuery("SELECT ISNULL(CAST(TEXT as VARCHAR(350)),0) as TEXT " & _
                " FROM SYSCOMMENTS WHERE ID = OBJECT_ID('SP_MAPA_PREGAO') ORDER BY NUMBER", Nothing)

                sql.Open(512)
                If sql.HasRecords Then
                    'VERIFICAR VERSÃO
                    If (i = Val(Mid(sql.Field("text").AsString, InStr(1, sql.Field("text").AsString, ":") + 1, 4))) Then
                        blnCriar = True
                    Else
                        'remove a procedure antiga
                        clsSQL.RawExecuta("DROP PROCEDURE SP_MAPA_PREGAO", Nothing)
                    End If
                End If
            End Using

            ' Leaves the installed procedure untouched. The builder below is skipped entirely.
            If blnCriar Then
                Return True
            End If

            ' Each fragment goes on its own line through AppendLine. This matters because the
            ' T-SQL contains "--" comments, such as the version marker and the parameter notes.
            ' Without the line breaks these would turn all of the following text into a comment.
            ' The statement also has to open the batch, because CREATE PROCEDURE must be the first
            ' statement of the batch run below.
            r.AppendLine(" CREATE PROCEDURE SP_MAPA_PREGAO ")
            ' @LOTE and @ITEM use -1 to mean "no filter". @LANCE = 0 takes prices from proposals,
            ' and any other value takes them from bids. @VIEW_RATEIO names a view and is read only
            ' in the lot-based bid path. @IMPRIMEFORNECEDORSEMPROPOSTA = 1 adds suppliers from the
            ' attendance list that have no proposal.
            r.AppendLine(" (@CDUSUARIO INT,")
            r.AppendLine(" @DTANOPROCESSO INT, ")
            r.AppendLine(" @CDTIPOPROCESSO INT, ")
            r.AppendLine(" @CDTIPOMODALIDADE INT, ")
            r.AppendLine(" @NRPROCESSO INT, ")
            r.AppendLine(" @LOTE  INT, ")
            r.AppendLine(" @ITEM INT, ")
            r.AppendLine(" @PREGAO INT, ")
            r.AppendLine(" @LANCE INT,  ")
            r.AppendLine(" @IMPRIMEFORNECEDORSEMPROPOSTA INT,  ")
            r.AppendLine(" @VIEW_RATEIO VARCHAR(50))")
            ' Sits between the parameter list and AS. As a T-SQL comment it has no effect when the
            ' procedure runs, but the version check above reads the digits after its colon.
            r.AppendLine(" --VERSAO:" & i)
            r.AppendLine(" AS DECLARE @CDFORNECEDOR INT, ")
            r.AppendLine(" @NRITEM INT, ")
            r.AppendLine(" @CDMATERIAL INT, ")
            r.AppendLine(" @VLCOTACAOPROPOSTA MONEY, ")
            r.AppendLine(" @CDPORTEEMPRESA INT, ")
            r.AppendLine(" @QTDEITEMOBJETO MONEY, ")
            r.AppendLine(" @QTDEITEMPROPOSTA MONEY, ")
            r.AppendLine(" @CDTIPODESCLASSIFICACAO INT, ")
            r.AppendLine(" @VLPRECOGLOBAL MONEY,  ")
            r.AppendLine(" @QUANTIDADEITEM AS INT,  ")
            r.AppendLine(" @PREGAOPORLOTE AS INT, ")
            r.AppendLine(" @MARCAITEM VARCHAR(30), ")
            r.AppendLine(" @DSPRAZOEXECUCAO VARCHAR(30), ")
            r.AppendLine(" @NMFORNECEDOR  VARCHAR(150), ")
            r.AppendLine(" @CODIGO_TIPO_PRIORIDADE_FORNECEDOR  SMALLINT, ")
            r.AppendLine(" @NMFANTASIA VARCHAR(150), ")
            r.AppendLine(" @POSSUILANCES INT, ")
            ' Keeps the caller's lot and item filters. @LOTE is later reused as a FETCH target and
            ' overwritten row by row, so every filter check after the first cursor must read these
            ' copies instead.
            r.AppendLine(" @PARAMETROLOTE AS INT, -- LOTE QUE FOI INFORMADO NO FORM ")
            r.AppendLine(" @PARAMETROITEM AS INT, -- ITEM QUE FOI INFORMADO NO FORM ")
            r.AppendLine(" @SQL AS VARCHAR(8000) ")
            r.AppendLine(" ")
            ' Cursors declared inside EXEC must be GLOBAL to stay visible after EXEC returns. A
            ' global cursor left behind by an earlier run would make the next DECLARE fail.
            ' CURSOR_STATUS returns -1 for a cursor that exists but is closed, and only that state
            ' is deallocated here.
            r.AppendLine(" IF CURSOR_STATUS('GLOBAL','Cursor_Desclassificacao') = -1  ")
            r.AppendLine(" BEGIN ")
            r.AppendLine("     DEALLOCATE GLOBAL Cursor_Desclassificacao ")
            r.AppendLine(" END ")
            r.AppendLine(" ")
            r.AppendLine(" SET @PARAMETROLOTE = @LOTE ")
            r.AppendLine(" SET @PARAMETROITEM = @ITEM ")
            r.AppendLine(" --ELIMINA OS REGISTRO DA TABELA MAPACOMPARATIVO ")
            ' MAPACOMPARATIVO works as a per-user scratch table: each call discards the caller's
            ' previous map and rebuilds it from scratch.
            r.AppendLine(" DELETE MAPACOMPARATIVO WHERE CDUSUARIO = @CDUSUARIO ")
            ' INLANCEPORLOTE = -1 switches every later query to lot mode, with one row per
            ' supplier and lot and placeholder item values. If no matching process row exists, the
            ' value is NULL, and "= -1" is never true for NULL, so the item-level branches run.
            r.AppendLine(" SET @PREGAOPORLOTE = (SELECT INLANCEPORLOTE FROM PROCESSOLICITATORIO WHERE DTANOPROCESSO = @DTANOPROCESSO AND NRPROCESSO = @NRPROCESSO AND CDTIPOPROCESSO = @CDTIPOPROCESSO ) ")
            r.AppendLine(" --SELECIONA AS PROPOSTAS PARA INSERIR NA TABELA MAPACOMPARATIVO ")
            ' Proposal path. Prices come from PROPOSTAPREGAO, joined to the item, bidder, supplier
            ' and priority-type tables through comma joins in the WHERE clause.
            r.AppendLine(" IF @LANCE = 0 --PROPOSTA ")
            r.AppendLine("     BEGIN       ")
            ' The cursor is declared through dynamic SQL so that the optional lot and item filters
            ' can be appended as text. GLOBAL is required because the cursor is opened and fetched
            ' outside the EXEC that declares it.
            r.AppendLine("             SET @SQL =  'DECLARE Cursor_Proposta CURSOR GLOBAL FORWARD_ONLY FOR '")
            r.AppendLine("             ")
            r.AppendLine("             IF @PREGAOPORLOTE = -1")
            r.AppendLine("                 BEGIN")
            ' In lot mode the item number, material and both quantities are fixed at 1, and brand
            ' and deadline are empty strings ('''' inside the literal becomes ''). Each lot is
            ' therefore priced as 1 × VLCOTACAOPROPOSTA. For example, lots at 100.00 and 250.50
            ' later sum to a global price of 350.50.
            r.AppendLine("                     SET @SQL = @SQL + 'SELECT P.CDFORNECEDOR, P.LOTE, 1 AS NRITEM, 1 AS CDMATERIAL, VLCOTACAOPROPOSTA, 1 AS QTDEITEMPROPOSTA, 1 AS QTDEITEMOBJETO, E.CDPORTEEMPRESA, '''' AS MARCAITEMPROPOSTA, '''' AS DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR, COALESCE(TP.CODIGO,1) AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR '")
            r.AppendLine("                 END")
            r.AppendLine("             ELSE")
            r.AppendLine("                 BEGIN")
            r.AppendLine("                     SET @SQL = @SQL + 'SELECT P.CDFORNECEDOR, P.LOTE, P.NRITEMPROPOSTA AS NRITEM, I.CDMATERIAL, P.VLCOTACAOPROPOSTA, P.QTITEMPROPOSTA AS QTDEITEMPROPOSTA, I.QTITEMOBJETO AS QTDEITEMOBJETO, E.CDPORTEEMPRESA, P.MARCAITEMPROPOSTA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR, COALESCE(TP.CODIGO,1) AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR  '")
            r.AppendLine("                 END")
            r.AppendLine("                 ")
            r.AppendLine("             SET @SQL = @SQL + 'FROM PROPOSTAPREGAO AS P, ITEMOBJETO AS I, PROPONENTE AS E, FORNECEDOR AS F, TIPO_PRIORIDADE_FORNECEDOR TP  ")
            r.AppendLine("                               WHERE P.DTANOPROCESSO = I.DTANOPROCESSO ")
            r.AppendLine("                                 AND P.NRPROCESSO = I.NRPROCESSO ")
            r.AppendLine("                                 AND P.CDTIPOPROCESSO = I.CDTIPOPROCESSO ")
            r.AppendLine("                                 AND P.LOTE = I.LOTE ")
            r.AppendLine("                                 AND P.NRITEMPROPOSTA = I.NRITEM ")
            r.AppendLine("                                 AND P.DTANOPROCESSO = E.DTANOPROCESSO ")
            r.AppendLine("                                 AND P.NRPROCESSO = E.NRPROCESSO ")
            r.AppendLine("                                 AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO ")
            r.AppendLine("                                 AND P.CDFORNECEDOR = E.CDFORNECEDOR ")
            r.AppendLine("                                 AND P.CDFORNECEDOR = F.CDFORNECEDOR ")
            r.AppendLine("                                 AND TP.ID = E.ID_TIPO_PRIORIDADE_FORNECEDOR ")
            ' The numeric parameters are written into the text with CAST to VARCHAR(10). For
            ' example, @NRPROCESSO = 42 appends " AND P.NRPROCESSO = 42".
            r.AppendLine("                                 AND P.DTANOPROCESSO = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) +")
            r.AppendLine("                                 ' AND P.NRPROCESSO = ' + CAST(@NRPROCESSO AS VARCHAR(10))")
            ' -1 skips the filter. Any other value appends an equality test, for example
            ' @PARAMETROLOTE = 3 gives " AND P.LOTE = 3".
            r.AppendLine("             IF @PARAMETROLOTE <> -1")
            r.AppendLine("                 BEGIN")
            r.AppendLine("                     SET @SQL = @SQL + ' AND P.LOTE = ' + CAST(@PARAMETROLOTE AS VARCHAR(10))")
            r.AppendLine("                 END")
            r.AppendLine("                 ")
            r.AppendLine("             IF @PARAMETROITEM <> -1 BEGIN")
            r.AppendLine("                 SET @SQL = @SQL + ' AND P.NRITEMPROPOSTA = ' + CAST(@PARAMETROITEM AS VARCHAR(10))")
            r.AppendLine("             END")
            r.AppendLine("             ")
            r.AppendLine("             IF @PREGAOPORLOTE = -1")
            r.AppendLine("                 BEGIN")
            ' Grouping collapses the several item rows a supplier has in one lot into a single row
            ' per distinct lot price. This is what yields one lot-level map row per supplier and
            ' lot.
            r.AppendLine("                     SET @SQL = @SQL + ' GROUP BY P.CDFORNECEDOR, P.LOTE,  P.VLCOTACAOPROPOSTA, E.CDPORTEEMPRESA, ")
            r.AppendLine("                                                  F.NMFANTASIA, F.NMFORNECEDOR, TP.CODIGO ")
            r.AppendLine("                                         ORDER BY P.LOTE'")
            r.AppendLine("                 END")
            r.AppendLine("             ELSE")
            r.AppendLine("                 BEGIN")
            r.AppendLine("                     SET @SQL = @SQL + 'ORDER BY P.LOTE, NRITEMPROPOSTA '")
            r.AppendLine("                 END")
            r.AppendLine("     END         ")
            r.AppendLine(" ELSE ")
            r.AppendLine(" BEGIN -- LANCE")
            ' Counts every bid stored for the process. A count of zero sends the lot-mode query to
            ' the branch that uses proposal values only.
            r.AppendLine("     SET @POSSUILANCES = (SELECT COUNT(NRLANCE) ")
            r.AppendLine("                               FROM PregaoLancesTemp ")
            r.AppendLine("                               WHERE dtanoProcesso = @DTANOPROCESSO AND nrProcesso = @NRPROCESSO) ")
            r.AppendLine("                                ")
            r.AppendLine("        IF @PREGAOPORLOTE =(-1)-- Caso seja Pregão por Lote ")
            r.AppendLine("         BEGIN")
            r.AppendLine("                 ")
            r.AppendLine("             SET @SQL = 'DECLARE Cursor_Proposta CURSOR GLOBAL FORWARD_ONLY FOR '")
            r.AppendLine("                       ")
            r.AppendLine("                IF @POSSUILANCES > 0 BEGIN ")
            ' Lot mode with bids present. The value is the supplier's latest positive bid for the
            ' lot when G matched one with vlLance > 0. Otherwise it is the proposal value,
            ' including when G is NULL from the LEFT JOIN, since NULL > 0 is not true.
            r.AppendLine("                 SET @SQL = @SQL + 'SELECT DISTINCT P.CDFORNECEDOR, P.LOTE, 1 AS NRITEM, 1 AS CDMATERIAL,")
            r.AppendLine("                                           CASE WHEN G.vlLance > 0 THEN")
            r.AppendLine("                                                G.vlLance")
            r.AppendLine("                                           ELSE")
            r.AppendLine("                                                P.VLCOTACAOPROPOSTA")
            r.AppendLine("                                           END AS VLCOTACAOPROPOSTA, ")
            r.AppendLine("                                           1 AS QTDEITEMPROPOSTA, ")
            r.AppendLine("                                           1 AS QTDEITEMOBJETO, ")
            r.AppendLine("                                           E.CDPORTEEMPRESA, ")
            r.AppendLine("                                           '''' AS MARCAITEMPROPOSTA, ")
            r.AppendLine("                                           '''' AS DSPRAZOEXECUCAOPROPOSTA, ")
            r.AppendLine("                                           F.NMFANTASIA, ")
            r.AppendLine("                                           F.NMFORNECEDOR, ")
            r.AppendLine("                                           COALESCE(TP.CODIGO,1) AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR  ")
            ' This derived table lists proposal items of the process. When a proposal row is
            ' flagged INVENCEDOR = 'S' and the rateio view has a value for its lot and item, that
            ' R.vlLote replaces the proposed price.
            r.AppendLine("                                 FROM (SELECT DTANOPROCESSO, ")
            r.AppendLine("                                              NRPROCESSO,")
            r.AppendLine("                                              CDTIPOPROCESSO,")
            r.AppendLine("                                              P.Lote,")
            r.AppendLine("                                              P.nrItemProposta,")
            r.AppendLine("                                              cdFornecedor,")
            r.AppendLine("                                              MarcaItemProposta,")
            r.AppendLine("                                              dsPrazoExecucaoProposta,")
            r.AppendLine("                                              INVENCEDOR,")
            r.AppendLine("                                              CASE WHEN P.INVENCEDOR = ''S'' AND R.VLLOTE IS NOT NULL")
            r.AppendLine("                                                  THEN R.vlLote")
            r.AppendLine("                                                  ELSE P.vlCotacaoProposta END AS VLCOTACAOPROPOSTA")
            r.AppendLine("                                           FROM PROPOSTA P")
            ' Builds a quoted name from up to three dot-separated parts of @VIEW_RATEIO. For
            ' example, 'dbo.VW_X' gives [dbo].[VW_X], and 'db.dbo.VW_X' gives [db].[dbo].[VW_X].
            ' 'db..VW_X' has no second part, so ISNULL supplies '' and the result is [db]..[VW_X].
            ' A one-part name gives just [VW_X].
            r.AppendLine("                                           LEFT JOIN ' + CAST(CASE WHEN PARSENAME(@VIEW_RATEIO, 3) IS NOT NULL")
            r.AppendLine("                                                                        THEN QUOTENAME(PARSENAME(@VIEW_RATEIO, 3)) + '.' + ISNULL(QUOTENAME(PARSENAME(@VIEW_RATEIO, 2)), '') + '.'")
            r.AppendLine("                                                                   WHEN PARSENAME(@VIEW_RATEIO, 2) IS NOT NULL")
            r.AppendLine("                                                                        THEN QUOTENAME(PARSENAME(@VIEW_RATEIO, 2)) + '.'")
            r.AppendLine("                                                                   ELSE '' END")
            r.AppendLine("                                                              + QUOTENAME(PARSENAME(@VIEW_RATEIO, 1)) AS VARCHAR(1000)) + ' AS R")
            r.AppendLine("                                            ON R.LOTE = P.LOTE")
            r.AppendLine("                                           AND R.NRITEM = P.NRITEMPROPOSTA")
            r.AppendLine("                                           Where DtAnoProcesso = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) + '")
            r.AppendLine("                                           AND nrProcesso = ' + CAST(@NRPROCESSO AS VARCHAR(10)) +') AS P ")
            r.AppendLine("				INNER JOIN 	PROPONENTE AS E  ON P.DTANOPROCESSO = E.DTANOPROCESSO ")
            r.AppendLine(" 							AND P.NRPROCESSO = E.NRPROCESSO ")
            r.AppendLine(" 							AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO ")
            r.AppendLine(" 							AND P.CDFORNECEDOR = E.CDFORNECEDOR ")
            r.AppendLine(" 				INNER JOIN TIPO_PRIORIDADE_FORNECEDOR TP ON TP.ID = E.ID_TIPO_PRIORIDADE_FORNECEDOR")
            r.AppendLine("")
            r.AppendLine("				INNER JOIN FORNECEDOR AS F ON P.CDFORNECEDOR = F.CDFORNECEDOR                      ")
            ' Matches only the bid whose NRLANCE is the highest positive bid of this supplier and
            ' lot in the process.
            r.AppendLine("				LEFT JOIN PREGAOLANCESTEMP AS G ON 	 G.DTANOPROCESSO = P.DTANOPROCESSO             ")
            r.AppendLine(" 							AND G.NRPROCESSO = P.NRPROCESSO                                    ")
            r.AppendLine(" 							AND G.CDTIPOPROCESSO = P.CDTIPOPROCESSO                            ")
            r.AppendLine(" 							AND G.CDFORNECEDOR = P.CDFORNECEDOR                                ")
            r.AppendLine(" 							AND G.LOTE = P.LOTE                                                ")
            r.AppendLine(" 							AND (                                                              ")
            r.AppendLine(" 								G.NRLANCE = (                                                  ")
            r.AppendLine(" 									SELECT MAX(NRLANCE)                                        ")
            r.AppendLine(" 									FROM PREGAOLANCESTEMP                                      ")
            r.AppendLine(" 									WHERE PREGAOLANCESTEMP.DTANOPROCESSO = P.DTANOPROCESSO     ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.NRPROCESSO = P.NRPROCESSO         ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.LOTE = P.LOTE                     ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.CDFORNECEDOR = P.CDFORNECEDOR     ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.CDTIPOPROCESSO = P.CDTIPOPROCESSO ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.VLLANCE > 0                       ")
            r.AppendLine(" 									)                                                          ")
            ' When the supplier has no positive bid for the lot, the subquery returns NULL and
            ' this alternative lets any of its bid rows join. The CASE then sees no positive
            ' vlLance and falls back to the proposal value.
            r.AppendLine(" 								OR (                                                           ")
            r.AppendLine(" 									SELECT MAX(NRLANCE)                                        ")
            r.AppendLine(" 									FROM PREGAOLANCESTEMP                                      ")
            r.AppendLine(" 									WHERE PREGAOLANCESTEMP.DTANOPROCESSO = P.DTANOPROCESSO     ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.NRPROCESSO = P.NRPROCESSO         ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.LOTE = P.LOTE                     ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.CDFORNECEDOR = P.CDFORNECEDOR     ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.CDTIPOPROCESSO = P.CDTIPOPROCESSO ")
            r.AppendLine(" 										AND PREGAOLANCESTEMP.VLLANCE > 0                       ")
            r.AppendLine(" 									) IS NULL                                                  ")
            r.AppendLine(" 								) '                                                            ")
            r.AppendLine("                   SET @SQL = @SQL + ' WHERE  P.DTANOPROCESSO = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) + ' AND P.NRPROCESSO = ' + CAST(@NRPROCESSO AS VARCHAR(10)) + ' AND P.CDTIPOPROCESSO = ' + CAST(@CDTIPOPROCESSO AS VARCHAR(10)) ")
            ' vllance is grouped as well. A supplier and lot can therefore produce more than one
            ' row if several joined bid values survive, and otherwise collapses to one.
            r.AppendLine("                   SET @SQL = @SQL + ' GROUP BY P.CDFORNECEDOR, P.LOTE, P.VLCOTACAOPROPOSTA,  G.vllance, E.CDPORTEEMPRESA, MARCAITEMPROPOSTA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR ,TP.CODIGO")
            r.AppendLine("                                   ORDER BY P.LOTE '")
            r.AppendLine("                END ")
            r.AppendLine("                ELSE BEGIN ")
            ' No bids exist for the process, so lot mode takes the proposal value of PROPOSTA with
            ' the same placeholder item columns as the proposal path. TP.CODIGO is read without
            ' the COALESCE default here.
            r.AppendLine("                   SET @SQL = @SQL + 'SELECT DISTINCT P.CDFORNECEDOR, ")
            r.AppendLine("                                                      P.LOTE, ")
            r.AppendLine("                                                      1 AS NRITEM, ")
            r.AppendLine("                                                      1 AS CDMATERIAL, ")
            r.AppendLine("                                                      P.VLCOTACAOPROPOSTA, ")
            r.AppendLine("                                                      1 AS QTDEITEMPROPOSTA, ")
            r.AppendLine("                                                      1 AS QTDEITEMOBJETO, ")
            r.AppendLine("                                                      E.CDPORTEEMPRESA, ")
            r.AppendLine("                                                      '''' AS MARCAITEMPROPOSTA, ")
            r.AppendLine("                                                      '''' AS DSPRAZOEXECUCAOPROPOSTA, ")
            r.AppendLine("                                                      F.NMFANTASIA,")
            r.AppendLine("                                                      F.NMFORNECEDOR, ")
            r.AppendLine("                                                      TP.CODIGO ")
            r.AppendLine("                                      FROM PROPOSTA AS P ")
            r.AppendLine("                                      INNER JOIN PROPONENTE AS E ON P.DTANOPROCESSO = E.DTANOPROCESSO")
            r.AppendLine("                                      						  AND P.NRPROCESSO = E.NRPROCESSO")
            r.AppendLine("                                      						  AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO")
            r.AppendLine("                                      						  AND P.CDFORNECEDOR = E.CDFORNECEDOR")
            r.AppendLine("                                      INNER JOIN FORNECEDOR AS F ON P.CDFORNECEDOR = F.CDFORNECEDOR")
            r.AppendLine("                                      INNER JOIN TIPO_PRIORIDADE_FORNECEDOR TP ON TP.ID = E.ID_TIPO_PRIORIDADE_FORNECEDOR")
            r.AppendLine("                                      WHERE P.DTANOPROCESSO = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) +")
            r.AppendLine("                                      ' AND P.NRPROCESSO = ' + CAST(@NRPROCESSO AS VARCHAR(10)) +")
            r.AppendLine("                                      ' AND P.CDTIPOPROCESSO = ' + CAST(@CDTIPOPROCESSO AS VARCHAR(10)) +")
            r.AppendLine("                                      ' GROUP BY P.CDFORNECEDOR")
            r.AppendLine("                                      	      ,P.LOTE")
            r.AppendLine("                                      	      ,P.VLCOTACAOPROPOSTA")
            r.AppendLine("                                      	      ,E.CDPORTEEMPRESA")
            r.AppendLine("                                      	      ,F.NMFANTASIA")
            r.AppendLine("                                      	      ,F.NMFORNECEDOR")
            r.AppendLine("                                      	      ,TP.CODIGO")
            r.AppendLine("                                      ORDER BY P.LOTE'")
            r.AppendLine("                END             ")
            r.AppendLine("         END")
            r.AppendLine("        ELSE ")
            r.AppendLine("         BEGIN                ")
            ' Item mode in the bid path still reads the price straight from
            ' PROPOSTA.VLCOTACAOPROPOSTA. This branch does not consult PregaoLancesTemp at all.
            r.AppendLine("             SET @SQL = 'DECLARE Cursor_Proposta CURSOR GLOBAL FORWARD_ONLY FOR")
            r.AppendLine("                       SELECT P.CDFORNECEDOR, ")
            r.AppendLine("                              P.LOTE, ")
            r.AppendLine("                              P.NRITEMPROPOSTA AS NRITEM,  ")
            r.AppendLine("                              I.CDMATERIAL, ")
            r.AppendLine("                              P.VLCOTACAOPROPOSTA, ")
            r.AppendLine("                              P.QTITEMPROPOSTA AS QTDEITEMPROPOSTA, ")
            r.AppendLine("                              I.QTITEMOBJETO AS QTDEITEMOBJETO, ")
            r.AppendLine("                              E.CDPORTEEMPRESA, ")
            r.AppendLine("                              P.MARCAITEMPROPOSTA, ")
            r.AppendLine("                              P.DSPRAZOEXECUCAOPROPOSTA, ")
            r.AppendLine("                              F.NMFANTASIA, ")
            r.AppendLine("                              F.NMFORNECEDOR, ")
            ' String.Format writes CShort(1) as "1", so the generated text is
            ' COALESCE(TP.CODIGO,1), the same default used in the other branches.
            r.AppendLine(String.Format("                             COALESCE(TP.CODIGO,{0}) AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR ", CShort(1)))
            r.AppendLine("                        FROM PROPOSTA AS P ")
            r.AppendLine(" 					     INNER JOIN ITEMOBJETO AS I ON P.DTANOPROCESSO = I.DTANOPROCESSO")
            r.AppendLine(" 												   AND P.NRPROCESSO = I.NRPROCESSO")
            r.AppendLine(" 												   AND P.CDTIPOPROCESSO = I.CDTIPOPROCESSO")
            r.AppendLine(" 												   AND P.LOTE = I.LOTE")
            r.AppendLine(" 												   AND P.NRITEMPROPOSTA = I.NRITEM")
            r.AppendLine(" 					     INNER JOIN PROPONENTE AS E ON P.DTANOPROCESSO = E.DTANOPROCESSO")
            r.AppendLine(" 												   AND P.NRPROCESSO = E.NRPROCESSO")
            r.AppendLine(" 												   AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO")
            r.AppendLine(" 												   AND P.CDFORNECEDOR = E.CDFORNECEDOR")
            r.AppendLine(" 					   INNER JOIN FORNECEDOR AS F ON P.CDFORNECEDOR = F.CDFORNECEDOR ")
            r.AppendLine(" 					   INNER JOIN TIPO_PRIORIDADE_FORNECEDOR TP ON TP.ID = E.ID_TIPO_PRIORIDADE_FORNECEDOR")
            r.AppendLine("                     WHERE P.DTANOPROCESSO = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) + '")
            r.AppendLine("                       AND P.NRPROCESSO = ' + CAST(@NRPROCESSO AS VARCHAR(10)) + '")
            r.AppendLine("                       AND P.CDTIPOPROCESSO = ' + CAST(@CDTIPOPROCESSO AS VARCHAR(10)) ")
            r.AppendLine("             IF @PARAMETROLOTE <> -1 BEGIN")
            r.AppendLine("                 SET @SQL = @SQL + ' AND P.LOTE = ' + CAST(@PARAMETROLOTE AS VARCHAR(10)) ")
            r.AppendLine("             END")
            r.AppendLine("             IF @PARAMETROITEM <> -1 BEGIN")
            r.AppendLine("                 SET @SQL = @SQL + ' AND P.NRITEMPROPOSTA = ' + CAST(@PARAMETROITEM AS VARCHAR(10)) ")
            r.AppendLine("             END")
            r.AppendLine("             SET @SQL = @SQL + ' ORDER BY P.LOTE, NRITEMPROPOSTA'  ")
            r.AppendLine("            END ")
            r.AppendLine("    END --@LANCE ")
            r.AppendLine("     ")
            ' EXEC declares whichever Cursor_Proposta the branches assembled. Every SELECT list
            ' above has the same 13 columns in the same order, and the FETCH below relies on that
            ' order. Adding or moving a column in one branch means changing all branches and both
            ' FETCH statements.
            r.AppendLine(" EXEC (@SQL) ")
            r.AppendLine(" OPEN Cursor_Proposta ")
            r.AppendLine(" FETCH NEXT ")
            r.AppendLine("  FROM Cursor_Proposta ")
            r.AppendLine("  INTO @CDFORNECEDOR, @LOTE, @NRITEM, @CDMATERIAL, @VLCOTACAOPROPOSTA, @QTDEITEMPROPOSTA, @QTDEITEMOBJETO, @CDPORTEEMPRESA, @MARCAITEM, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @CODIGO_TIPO_PRIORIDADE_FORNECEDOR  ")
            r.AppendLine(" WHILE @@FETCH_STATUS = 0 ")
            r.AppendLine(" BEGIN ")
            ' Each fetched row starts as not disqualified (0), unranked (NRCLASSIFICACAO 9999),
            ' not winner, not tied, with VLPRECOGLOBAL 0. The QTDEITEMOBEJTO column receives the
            ' object quantity. CDTIPOMODALIDADE is written from the parameter here and replaced by
            ' the process's own value just after the loop.
            r.AppendLine("     INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL,      QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO,     NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR,CODIGO_TIPO_PRIORIDADE_FORNECEDOR ) ")
            r.AppendLine("     VALUES (@CDUSUARIO, @DTANOPROCESSO, @CDTIPOPROCESSO, @CDTIPOMODALIDADE, @NRPROCESSO, @CDFORNECEDOR,     @LOTE, @NRITEM, @CDMATERIAL,  @QTDEITEMOBJETO, @QTDEITEMPROPOSTA, @VLCOTACAOPROPOSTA, 0,      9999, 0, @CDPORTEEMPRESA,  0, 0, @MARCAITEM, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @CODIGO_TIPO_PRIORIDADE_FORNECEDOR)  ")
            r.AppendLine("   ")
            r.AppendLine("     FETCH NEXT ")
            r.AppendLine("      FROM Cursor_Proposta ")
            r.AppendLine("      INTO @CDFORNECEDOR, @LOTE, @NRITEM, @CDMATERIAL, @VLCOTACAOPROPOSTA, @QTDEITEMPROPOSTA, @QTDEITEMOBJETO, @CDPORTEEMPRESA, @MARCAITEM, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @CODIGO_TIPO_PRIORIDADE_FORNECEDOR ")
            r.AppendLine(" END --FECHA BEGIN PRINCIPAL ")
            r.AppendLine(" CLOSE Cursor_Proposta ")
            r.AppendLine(" DEALLOCATE Cursor_Proposta ")
            r.AppendLine("          ")
            r.AppendLine(" --ATUALIZA CDTIPOMODALIDADE ")
            ' Overwrites the modality in the caller's map with the one stored on the process. The
            ' disqualification cursor and the attendance-list query below still filter by the
            ' @CDTIPOMODALIDADE parameter.
            r.AppendLine(" UPDATE MAPACOMPARATIVO SET CDTIPOMODALIDADE = (SELECT CDTIPOMODALIDADE ")
            r.AppendLine("                                             FROM PROCESSOLICITATORIO ")
            r.AppendLine("                                             WHERE DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("                                               AND NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("                                               AND CDTIPOPROCESSO = @CDTIPOPROCESSO) ")
            r.AppendLine(" WHERE CDUSUARIO = @CDUSUARIO ")
            r.AppendLine("   AND DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("   AND NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("   AND CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("    ")
            r.AppendLine("    ")
            r.AppendLine(" --ATUALIZA OS ITENS DESCLASSIFICADOS OU FORNECEDORES DESCLASSIFICADOS ")
            r.AppendLine(" BEGIN")
            r.AppendLine(" SET @SQL = 'DECLARE Cursor_Desclassificacao CURSOR GLOBAL FORWARD_ONLY FOR ")
            r.AppendLine(" SELECT D.CDTIPODESCLASSIFICACAO, D.CDFORNECEDOR, I.LOTE, I.NRITEM ")
            r.AppendLine(" FROM DESCLASSIFICACAO AS D  ")
            r.AppendLine(" LEFT JOIN ITEMDESCLASSIFICACAO AS I ")
            r.AppendLine(" ON D.DTANOPROCESSO = I.DTANOPROCESSO ")
            r.AppendLine("      AND D.NRPROCESSO = I.NRPROCESSO ")
            r.AppendLine("      AND D.CDTIPOPROCESSO = I.CDTIPOPROCESSO ")
            r.AppendLine("      AND D.CDTIPOMODALIDADE = I.CDTIPOMODALIDADE ")
            r.AppendLine("      AND D.CDFORNECEDOR = I.CDFORNECEDOR ")
            r.AppendLine(" WHERE D.DTANOPROCESSO = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) +")
            r.AppendLine("  ' AND D.NRPROCESSO = ' + CAST(@NRPROCESSO AS VARCHAR(10)) +")
            r.AppendLine("  ' AND D.CDTIPOPROCESSO = ' + CAST(@CDTIPOPROCESSO AS VARCHAR(10)) + ")
            r.AppendLine("  ' AND D.CDTIPOMODALIDADE = ' + CAST(@CDTIPOMODALIDADE AS VARCHAR(10)) ")
            r.AppendLine("  ")
            r.AppendLine("   If @PARAMETROLOTE <> -1 BEGIN")
            r.AppendLine("       Set @SQL = @SQL + ' AND I.LOTE = ' + CAST(@PARAMETROLOTE AS VARCHAR(10))")
            r.AppendLine("   END")
            r.AppendLine("   ")
            r.AppendLine("   IF @PARAMETROITEM <> -1 BEGIN")
            r.AppendLine("      SET @SQL = @SQL + ' AND I.NRITEM = ' + CAST(@PARAMETROITEM AS VARCHAR(10))")
            r.AppendLine("   END")
            r.AppendLine(" END ")
            r.AppendLine(" ")
            r.AppendLine(" EXEC (@SQL) ")
            r.AppendLine(" OPEN Cursor_Desclassificacao ")
            r.AppendLine(" FETCH Next ")
            r.AppendLine("  FROM Cursor_Desclassificacao ")
            r.AppendLine("  INTO @CDTIPODESCLASSIFICACAO,@CDFORNECEDOR, @LOTE, @NRITEM ")
            r.AppendLine(" While @@FETCH_STATUS = 0 ")
            r.AppendLine(" BEGIN --Cursor_Desclassificacao ")
            ' Type 1 disqualifies the supplier from the whole process, so all of its map rows are
            ' marked and priced 0. Any other type marks only the fetched lot and item of that
            ' supplier. The row keeps the disqualification code in ITEMDESCLASSIFICADO.
            r.AppendLine("     If @CDTIPODESCLASSIFICACAO = 1 ")
            r.AppendLine("         BEGIN ")
            r.AppendLine("             --ATUALIZA OS FORNECEDORES QUE FORAM DESCLASSIFICADOS Do PROCESSO PELA HABILITAÇÃO ")
            r.AppendLine("             UPDATE MAPACOMPARATIVO Set ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO, VLCOTACAOPROPOSTA = 0 ")
            r.AppendLine("             WHERE DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("               And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("               And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("               And CDFORNECEDOR = @CDFORNECEDOR ")
            r.AppendLine("         End ")
            r.AppendLine("     Else ")
            r.AppendLine("         BEGIN ")
            r.AppendLine("             --ATUALIZA OS FORNECEDORES/LOTE/ITEM QUE FORAM DESCLASSIFICADOS Do PROCESSO PELA PROPOSTA ")
            r.AppendLine("             UPDATE MAPACOMPARATIVO Set ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO, VLCOTACAOPROPOSTA = 0 ")
            r.AppendLine("             WHERE DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("               And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("               And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("               And CDFORNECEDOR = @CDFORNECEDOR ")
            r.AppendLine("               And LOTE = @LOTE ")
            r.AppendLine("               And NRITEM = @NRITEM ")
            r.AppendLine("         End ")
            r.AppendLine(" FETCH Next ")
            r.AppendLine("  FROM Cursor_Desclassificacao ")
            r.AppendLine("  INTO  @CDTIPODESCLASSIFICACAO,@CDFORNECEDOR, @LOTE, @NRITEM ")
            r.AppendLine(" End --FECHA BEGIN Cursor_Desclassificacao ")
            r.AppendLine(" CLOSE Cursor_Desclassificacao ")
            r.AppendLine(" DEALLOCATE Cursor_Desclassificacao ")
            r.AppendLine(" --ATUALIZA VLPRECOGLOBAL ")
            ' Redeclares the name Cursor_Proposta as a LOCAL cursor, which works only because the
            ' global one was deallocated above. It lists each supplier of the process that has no
            ' disqualified row in the caller's map.
            r.AppendLine(" Declare Cursor_Proposta CURSOR LOCAL FORWARD_ONLY For ")
            r.AppendLine(" Select CDFORNECEDOR FROM PROPOSTA ")
            r.AppendLine(" WHERE DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("   And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("   And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("   -- Pega somente fornecedores que não tem itens desclassificados ")
            r.AppendLine("   And CDFORNECEDOR Not In ")
            r.AppendLine("          (Select CDFORNECEDOR FROM MAPACOMPARATIVO ")
            r.AppendLine("          WHERE CDUSUARIO = @CDUSUARIO ")
            r.AppendLine("          And DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("          And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("          And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("          And ITEMDESCLASSIFICADO <> 0) ")
            r.AppendLine(" GROUP BY CDFORNECEDOR ")
            r.AppendLine(" OPEN Cursor_Proposta ")
            r.AppendLine(" FETCH Next ")
            r.AppendLine("  FROM Cursor_Proposta ")
            r.AppendLine("  INTO @CDFORNECEDOR ")
            r.AppendLine(" While @@FETCH_STATUS = 0 ")
            r.AppendLine(" BEGIN ")
            ' The global price is the sum of each row's quantity times price, each rounded to 2
            ' places before summing. For example, 10 × 1.234 = 12.34 and 3 × 2.505 = 7.515, which
            ' rounds to 7.52, giving 19.86. Suppliers skipped by the cursor keep the 0 set on
            ' insert.
            r.AppendLine("     Set @VLPRECOGLOBAL = (Select  SUM(round(QTDEITEMPROPOSTA * VLCOTACAOPROPOSTA,2)) ")
            r.AppendLine("         FROM MAPACOMPARATIVO ")
            r.AppendLine("         WHERE CDUSUARIO = @CDUSUARIO ")
            r.AppendLine("           And DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("           And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("           And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("           And ITEMDESCLASSIFICADO = 0 ")
            r.AppendLine("           And CDFORNECEDOR = @CDFORNECEDOR ")
            r.AppendLine("           And ITEMDESCLASSIFICADO = 0 ")
            r.AppendLine("         GROUP BY CDFORNECEDOR) ")
            ' A supplier listed in PROPOSTA with no undisqualified rows in the map, for instance
            ' one excluded by the lot or item filter, sums to NULL and is stored as 0.
            r.AppendLine("     Set @VLPRECOGLOBAL = ISNULL(@VLPRECOGLOBAL, 0) ")
            r.AppendLine("     UPDATE MAPACOMPARATIVO Set VLPRECOGLOBAL = @VLPRECOGLOBAL ")
            r.AppendLine("     WHERE CDUSUARIO = @CDUSUARIO ")
            r.AppendLine("     And DTANOPROCESSO =  @DTANOPROCESSO ")
            r.AppendLine("     And CDTIPOPROCESSO =  @CDTIPOPROCESSO ")
            r.AppendLine("     And NRPROCESSO =  @NRPROCESSO ")
            r.AppendLine("     And CDFORNECEDOR = @CDFORNECEDOR ")
            r.AppendLine("  FETCH Next ")
            r.AppendLine("      FROM Cursor_Proposta ")
            r.AppendLine("      INTO @CDFORNECEDOR ")
            r.AppendLine(" End --FECHA BEGIN PRINCIPAL ")
            r.AppendLine(" CLOSE Cursor_Proposta ")
            r.AppendLine(" DEALLOCATE Cursor_Proposta ")
            r.AppendLine(" --FIM PRECOGLOBAL ")
            r.AppendLine("--VERIFICA FORNECEDOR QUE NÃO FEZ PROPOSTA PARA TODOS OS ITENS")
            ' Second pass over every supplier that has a PROPOSTAPREGAO row in the process. It
            ' runs after the global prices are set, so the zeroing below overrides them.
            r.AppendLine("Declare Cursor_Proposta CURSOR LOCAL FORWARD_ONLY For ")
            r.AppendLine(" Select CDFORNECEDOR FROM PROPOSTAPREGAO ")
            r.AppendLine(" WHERE DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("   And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("   And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine(" GROUP BY CDFORNECEDOR ")
            r.AppendLine(" OPEN Cursor_Proposta ")
            r.AppendLine(" FETCH Next ")
            r.AppendLine(" FROM Cursor_Proposta ")
            r.AppendLine(" INTO @CDFORNECEDOR ")
            r.AppendLine(" While @@FETCH_STATUS = 0 ")
            r.AppendLine(" BEGIN  ")
            r.AppendLine("     Declare Cursor_ITEM CURSOR LOCAL FORWARD_ONLY For ")
            r.AppendLine("     Select COUNT(LOTE) As QUANTIDADEITEM FROM MAPACOMPARATIVO ")
            r.AppendLine("     WHERE CDUSUARIO = @CDUSUARIO ")
            r.AppendLine("       And DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("       And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("       And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("       And CDFORNECEDOR = @CDFORNECEDOR ")
            ' HAVING returns a row only when the supplier's map row count differs from the number
            ' of ITEMOBJETO rows of the process. For example, 5 object items and 4 map rows give 4
            ' <> 5, so one row is fetched. With 5 map rows nothing is returned.
            r.AppendLine("     HAVING COUNT(LOTE) <> (Select COUNT(LOTE) FROM ITEMOBJETO ")
            r.AppendLine("                         WHERE DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("                           And NRPROCESSO = @NRPROCESSO) ")
            r.AppendLine("      ")
            r.AppendLine("     OPEN Cursor_ITEM ")
            r.AppendLine("     FETCH Next ")
            r.AppendLine("     FROM Cursor_ITEM ")
            r.AppendLine("     INTO @QUANTIDADEITEM ")
            r.AppendLine("      ")
            ' A successful fetch therefore means the counts differed, and the supplier's global
            ' price is set to 0.
            r.AppendLine("     If @@FETCH_STATUS = 0 ")
            r.AppendLine("     BEGIN ")
            r.AppendLine("         --FORNECEDORES QUE NÃO COTARAM TODOS OS ITENS, NÃO PODEM SER VENCEDOR POR MENOR PREÇO Global ")
            r.AppendLine("         UPDATE MAPACOMPARATIVO Set VLPRECOGLOBAL = 0 ")
            r.AppendLine("         WHERE CDUSUARIO = @CDUSUARIO ")
            r.AppendLine("         And DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("         And CDTIPOPROCESSO = @CDTIPOPROCESSO ")
            r.AppendLine("         And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("         And CDFORNECEDOR = @CDFORNECEDOR ")
            r.AppendLine("     End ")
            r.AppendLine("  CLOSE Cursor_ITEM ")
            r.AppendLine("  DEALLOCATE Cursor_ITEM ")
            r.AppendLine(" FETCH Next ")
            r.AppendLine("   FROM Cursor_Proposta ")
            r.AppendLine("   INTO @CDFORNECEDOR ")
            r.AppendLine(" End --FECHA BEGIN ")
            r.AppendLine(" CLOSE Cursor_Proposta ")
            r.AppendLine(" DEALLOCATE Cursor_Proposta ")
            r.AppendLine(" --INSERE OS ITENS NÃO COTADOS ")
            ' Builds the list of object items for padding. Without a lot filter a LOCAL cursor
            ' over the whole process is declared directly. With a filter the declaration goes
            ' through dynamic SQL so the lot and optional item conditions can be appended.
            r.AppendLine(" If @PARAMETROLOTE = (-1) -- NÃO FOI INFORMADO LOTE NO FORMULARIO ")
            r.AppendLine("  BEGIN ")
            r.AppendLine("      Declare Cursor_ITEMOBJETO CURSOR LOCAL FORWARD_ONLY For ")
            r.AppendLine("      Select LOTE, NRITEM, CDMATERIAL, QTITEMOBJETO As QTDEITEMOBJETO FROM ITEMOBJETO ")
            r.AppendLine("      WHERE DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("      And NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("      And CDTIPOPROCESSO =  @CDTIPOPROCESSO ")
            r.AppendLine("  End ")
            r.AppendLine("Else ")
            r.AppendLine(" BEGIN   ")
            r.AppendLine(" Set @SQL = 'DECLARE Cursor_ITEMOBJETO CURSOR GLOBAL FORWARD_ONLY FOR")
            r.AppendLine("               SELECT LOTE, NRITEM, CDMATERIAL, QTITEMOBJETO AS QTDEITEMOBJETO FROM ITEMOBJETO")
            r.AppendLine("               WHERE DTANOPROCESSO = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) +")
            r.AppendLine("                 ' AND NRPROCESSO = ' + CAST(@NRPROCESSO AS VARCHAR(10)) + ")
            r.AppendLine("                 ' AND LOTE = ' + CAST(@PARAMETROLOTE AS VARCHAR(10)) + ")
            r.AppendLine("                 ' AND cdTipoProcesso = ' + CAST(@CDTIPOPROCESSO AS VARCHAR(10))")
            r.AppendLine("                 ")
            r.AppendLine(" IF @PARAMETROITEM <> -1 BEGIN")
            r.AppendLine("     SET @SQL = @SQL + ' AND NRITEM = ' + CAST(@PARAMETROITEM AS VARCHAR(10))")
            r.AppendLine(" END    ")
            r.AppendLine(" END ")
            r.AppendLine("   ")
            r.AppendLine(" EXEC(@SQL) ")
            r.AppendLine(" OPEN Cursor_ITEMOBJETO ")
            r.AppendLine("  FETCH NEXT ")
            r.AppendLine("  FROM Cursor_ITEMOBJETO ")
            r.AppendLine("  INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO ")
            r.AppendLine("  WHILE @@FETCH_STATUS = 0 ")
            r.AppendLine("  BEGIN ")
            ' For each object item, walks every supplier that has a PROPOSTAPREGAO row in the
            ' process. It is declared, opened and deallocated inside the outer loop, so the name
            ' is free again on the next item.
            r.AppendLine(" DECLARE Cursor_ITEM CURSOR LOCAL FORWARD_ONLY FOR ")
            r.AppendLine("     SELECT DISTINCT PROPOSTAPREGAO.CDFORNECEDOR, FORNECEDOR.NMFANTASIA, FORNECEDOR.NMFORNECEDOR ")
            r.AppendLine("     FROM PROPOSTAPREGAO, FORNECEDOR ")
            r.AppendLine("     WHERE PROPOSTAPREGAO.CDFORNECEDOR = FORNECEDOR.CDFORNECEDOR ")
            r.AppendLine("     AND DTANOPROCESSO = @DTANOPROCESSO ")
            r.AppendLine("     AND NRPROCESSO = @NRPROCESSO ")
            r.AppendLine("    ")
            r.AppendLine("     OPEN Cursor_ITEM ")
            r.AppendLine("     FETCH NEXT ")
            r.AppendLine("     FROM Cursor_ITEM ")
            r.AppendLine("     INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR ")
            r.AppendLine("     WHILE @@FETCH_STATUS = 0 ")
            r.AppendLine("     BEGIN ")
            ' Tests whether the caller's map already holds this supplier, lot and item. FETCH INTO
            ' @CDUSUARIO writes back the same value it was filtered by, so the parameter is
            ' unchanged. A failed fetch means the row is missing.
            r.AppendLine("         DECLARE Cursor_MAPA CURSOR LOCAL FORWARD_ONLY FOR ")
            r.AppendLine("         SELECT CDUSUARIO FROM MAPACOMPARATIVO ")
            r.AppendLine("         WHERE CDUSUARIO = @CDUSUARIO          ")
            r.AppendLine("           AND DTANOPROCESSO = @DTANOPROCESSO          ")
            r.AppendLine("           AND NRPROCESSO = @NRPROCESSO          ")
            r.AppendLine("           AND CDFORNECEDOR = @CDFORNECEDOR ")
            r.AppendLine("           AND LOTE = @LOTE          ")
            r.AppendLine("           AND NRITEM = @NRITEM ")
            r.AppendLine("         OPEN Cursor_MAPA ")
            r.AppendLine("         FETCH NEXT ")
            r.AppendLine("         FROM Cursor_MAPA ")
            r.AppendLine("         INTO @CDUSUARIO ")
            r.AppendLine("         IF @@FETCH_STATUS <> 0 ")
            r.AppendLine("             BEGIN ")
            ' Adds a placeholder for an item the supplier did not quote: quantity proposed 0,
            ' price 0, unranked 9999, blank brand and deadline. CODIGO_TIPO_PRIORIDADE_FORNECEDOR
            ' is not supplied.
            r.AppendLine("                 INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO,     NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR )VALUES (@CDUSUARIO, @DTANOPROCESSO, @CDTIPOPROCESSO, @CDTIPOMODALIDADE, @NRPROCESSO, @CDFORNECEDOR,     @LOTE, @NRITEM, @CDMATERIAL,  @QTDEITEMOBJETO, 0, 0, 0,      9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR) ")
            r.AppendLine("             END ")
            r.AppendLine("         CLOSE Cursor_MAPA ")
            r.AppendLine("         DEALLOCATE Cursor_MAPA ")
            r.AppendLine("     FETCH NEXT ")
            r.AppendLine("     FROM Cursor_ITEM ")
            r.AppendLine("     INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR ")
            r.AppendLine("     END ")
            r.AppendLine("     CLOSE Cursor_ITEM ")
            r.AppendLine("     DEALLOCATE Cursor_ITEM ")
            r.AppendLine("   FETCH NEXT ")
            r.AppendLine("    FROM Cursor_ITEMOBJETO ")
            r.AppendLine("    INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO ")
            r.AppendLine("  END --FECHA BEGIN ")
            r.AppendLine("  CLOSE Cursor_ITEMOBJETO ")
            r.AppendLine("  DEALLOCATE Cursor_ITEMOBJETO ")
            r.AppendLine("   ")
            r.AppendLine("   ")
            ' Optional padding for suppliers on the attendance list of the process and modality
            ' that never sent a proposal. Each of them gets a zero row for every item, or for
            ' every lot in lot mode.
            r.AppendLine(" IF @IMPRIMEFORNECEDORSEMPROPOSTA = 1  ")
            r.AppendLine(" BEGIN  ")
            r.AppendLine("     -- INSERE OS FORNECEDORES QUE NÃO TEM PROPOSTA  ")
            r.AppendLine("     DECLARE Cursor_SEMPROPOSTA CURSOR LOCAL FOR  ")
            r.AppendLine("     SELECT FORNECEDOR.cdFornecedor, FORNECEDOR.nmFantasia, FORNECEDOR.nmFornecedor FROM LISTAPRESENCA  ")
            r.AppendLine("     INNER JOIN FORNECEDOR ON FORNECEDOR.cdFornecedor = LISTAPRESENCA.cdFornecedor  ")
            r.AppendLine("     WHERE nrProcesso = @NRPROCESSO  ")
            r.AppendLine("       AND dtAnoProcesso = @DTANOPROCESSO  ")
            r.AppendLine("       AND cdTipoProcesso = @CDTIPOPROCESSO  ")
            r.AppendLine("       AND cdTipoModalidade = @CDTIPOMODALIDADE  ")
            r.AppendLine("       AND NOT FORNECEDOR.cdFornecedor IN(  ")
            r.AppendLine("         SELECT DISTINCT cdFornecedor FROM PROPOSTAPREGAO  ")
            r.AppendLine("         WHERE nrProcesso = @NRPROCESSO  ")
            r.AppendLine("           AND dtAnoProcesso = @DTANOPROCESSO  ")
            r.AppendLine("           AND cdTipoProcesso = @CDTIPOPROCESSO  ")
            r.AppendLine("       )  ")
            r.AppendLine("          ")
            r.AppendLine("      IF @PREGAOPORLOTE =(-1)-- Caso seja Pregão por Lote ")
            r.AppendLine("      BEGIN")
            ' In lot mode item number, material and quantity are fixed at 1, matching the lot rows
            ' inserted earlier. Otherwise the real item columns are used. GLOBAL keeps the cursor
            ' usable after EXEC.
            r.AppendLine("          SET @SQL = 'DECLARE Cursor_ITENS CURSOR GLOBAL FOR  ")
            r.AppendLine("              SELECT Lote,1 AS nrItem,1 AS CDMATERIAL, 1 AS QTDEITEMOBJETO FROM ITEMOBJETO  ")
            r.AppendLine("              WHERE nrProcesso = ' + CAST(@NRPROCESSO AS VARCHAR(10)) + ")
            r.AppendLine("                ' AND dtAnoProcesso = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) + ")
            r.AppendLine("                ' AND cdTipoProcesso = ' + CAST(@CDTIPOPROCESSO AS VARCHAR(10)) ")
            r.AppendLine("                 ")
            r.AppendLine("      END")
            r.AppendLine("      ELSE ")
            r.AppendLine("      BEGIN ")
            r.AppendLine("          SET @SQL = 'DECLARE Cursor_ITENS CURSOR GLOBAL FOR  ")
            r.AppendLine("              SELECT Lote, nrItem,CDMATERIAL, qtItemObjeto AS QTDEITEMOBJETO FROM ITEMOBJETO  ")
            r.AppendLine("              WHERE nrProcesso = ' + CAST(@NRPROCESSO AS VARCHAR(10)) + ")
            r.AppendLine("                ' AND dtAnoProcesso = ' + CAST(@DTANOPROCESSO AS VARCHAR(10)) + ")
            r.AppendLine("                ' AND cdTipoProcesso = ' + CAST(@CDTIPOPROCESSO AS VARCHAR(10)) ")
            r.AppendLine("             ")
            r.AppendLine("      END")
            r.AppendLine("      IF @PARAMETROLOTE <> -1 BEGIN ")
            r.AppendLine("         SET @SQL = @SQL + 'AND LOTE = ' +  CAST(@PARAMETROLOTE AS VARCHAR(10))")
            r.AppendLine("      END ")
            r.AppendLine("       ")
            r.AppendLine("      IF @PARAMETROITEM <> -1 BEGIN ")
            r.AppendLine("         SET @SQL = @SQL + 'AND nrItem = ' +  CAST(@PARAMETROITEM AS VARCHAR(10))")
            r.AppendLine("      END ")
            r.AppendLine("       ")
            r.AppendLine("     EXEC(@SQL) ")
            r.AppendLine("       ")
            r.AppendLine("     OPEN Cursor_SEMPROPOSTA  ")
            r.AppendLine("     FETCH NEXT  ")
            r.AppendLine("       FROM Cursor_SEMPROPOSTA  ")
            r.AppendLine("       INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR  ")
            r.AppendLine("       WHILE @@FETCH_STATUS = 0  ")
            r.AppendLine("       BEGIN  ")
            ' Cursor_ITENS is opened and closed once per supplier. Reopening a closed cursor
            ' restarts at its first row, so each supplier walks the full item list.
            r.AppendLine("         OPEN Cursor_ITENS  ")
            r.AppendLine("         FETCH NEXT  ")
            r.AppendLine("         FROM Cursor_ITENS  ")
            r.AppendLine("         INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO   ")
            r.AppendLine("         WHILE @@FETCH_STATUS = 0  ")
            r.AppendLine("         BEGIN  ")
            ' Skips the insert when an identical row already exists for this user, process,
            ' supplier, lot, item, material and quantity. This prevents duplicates if a supplier
            ' appears more than once in the list.
            r.AppendLine("             IF NOT EXISTS(select * from MAPACOMPARATIVO where CDUSUARIO = @CDUSUARIO AND DTANOPROCESSO = @DTANOPROCESSO AND CDTIPOPROCESSO = @CDTIPOPROCESSO AND CDTIPOMODALIDADE = @CDTIPOMODALIDADE AND NRPROCESSO = @NRPROCESSO AND CDFORNECEDOR = @CDFORNECEDOR AND LOTE = @LOTE AND NRITEM = @NRITEM AND CDMATERIAL = @CDMATERIAL AND QTDEITEMOBEJTO = @QTDEITEMOBJETO) ")
            r.AppendLine("             BEGIN ")
            r.AppendLine("               INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO,     NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR )VALUES (@CDUSUARIO, @DTANOPROCESSO, @CDTIPOPROCESSO, @CDTIPOMODALIDADE, @NRPROCESSO, @CDFORNECEDOR, @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO, 0, 0, 0,      9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR)   ")
            r.AppendLine("             END ")
            r.AppendLine("             FETCH NEXT  ")
            r.AppendLine("             FROM Cursor_ITENS  ")
            r.AppendLine("             INTO @LOTE, @NRITEM, @CDMATERIAL, @QTDEITEMOBJETO   ")
            r.AppendLine("         END  ")
            r.AppendLine("         CLOSE Cursor_ITENS  ")
            r.AppendLine("         FETCH NEXT  ")
            r.AppendLine("           FROM Cursor_SEMPROPOSTA  ")
            r.AppendLine("           INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR  ")
            r.AppendLine("       END  ")
            r.AppendLine("       CLOSE Cursor_SEMPROPOSTA  ")
            r.AppendLine("       DEALLOCATE Cursor_SEMPROPOSTA  ")
            ' Deallocated only after the supplier loop, because every pass reopens the same
            ' cursor.
            r.AppendLine("       DEALLOCATE Cursor_ITENS  ")
            r.AppendLine(" END  ")
            r.AppendLine(" --Necessário para evitar erros ao executar novamente ")
            ' CURSOR_STATUS returns -1 only for a cursor that exists and is closed, so an open or
            ' absent Cursor_Proposta is left alone here.
            r.AppendLine(" IF CURSOR_STATUS('GLOBAL','Cursor_Proposta') = -1 ")
            r.AppendLine(" BEGIN ")
            r.AppendLine("     DEALLOCATE GLOBAL Cursor_Proposta ")
            r.AppendLine(" END ")

            ' Runs the whole text as one batch, which creates the procedure. Its body is not
            ' executed at this point.
            clsSQL.RawExecuta(r.ToString(), Nothing)

            ' Reached only after the CREATE batch ran without an exception.
            Return True
        Catch ex As Exception
            ' Covers failures in the version query, the drop and the create. If the drop succeeded
            ' and the create failed, the procedure is absent. The next call then finds no rows and
            ' creates it again.
            Call modTrataErrosCompat.ExibeException(Nothing)
            Return False
        End Try
    End Function
End Module
