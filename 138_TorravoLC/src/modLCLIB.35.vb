' Installs on the connected SQL Server database a stored procedure that rebuilds one user's rows
' of the comparison map table for a process priced by price tables. It recreates the procedure
' only when the version marker stored in it differs from the one in code. The function reads the
' installed procedure's text from SYSCOMMENTS and compares the number after the first colon with
' the local version. On a mismatch it drops the procedure, assembles the full CREATE PROCEDURE
' text in a StringBuilder and runs it as one batch. The generated procedure clears the user's map
' rows, loads proposals or latest bids through a dynamically built cursor, marks
' disqualifications, pads price tables a supplier did not quote, and can add present suppliers
' that sent no proposal.
Imports [AS].Comum


Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns True when the installed procedure already carries the current version or has just
    ''' been created. Returns False when any step throws, after the exception has been passed on for
    ''' display.
    ''' </summary>
    Public Function funCria_SP_MAPA_TABELA_PRECO_PROCESSO_PREGAO() As Boolean
        ' Holds the whole CREATE PROCEDURE text. Each AppendLine ends its piece with a line break,
        ' which keeps T-SQL line comments such as the version marker from swallowing the code that
        ' follows them.
        Dim sSQL As New Text.StringBuilder
        Try
            ' Starts as failure so that any path leaving through the Catch reports False. The
            ' local version number declared next is the only thing compared against the installed
            ' copy, so it has to rise whenever the generated text changes.
            funCria_SP_MAPA_TABELA_PRECO_PROCESSO_PREGAO = False

            '---------------------------------------------------------------------------------------
            '--------------------------------------- MUITO IMPORTANTE ------------------------------
            '------------------------- GRAVAR A VERSAO DA STORE PROCEDURE --------------------------
            '---------------------------------------------------------------------------------------
            Dim iVersao As Int16 = 3 'SOMENTE SE ATUALIZA QUANDO ALTERAR O CS DA PROCEDURE

            ' Despite its name, True here means the installed procedure already matches and
            ' nothing is created. It stays False when no procedure exists or when an older one was
            ' just dropped.
            Dim bCriarSP As Boolean = False
            ' SYSCOMMENTS keeps the procedure source in numbered rows, and ordering by NUMBER puts
            ' the first chunk first. The cast keeps only its first 350 characters, which is enough
            ' to reach the version marker written right after the parameter list. When the
            ' procedure does not exist, OBJECT_ID is NULL and no rows come back, so creation goes
            ' ahead.
            Using AQuery = New clsQuery("SELECT ISNULL(CAST(TEXT as VARCHAR(350)),0) as TEXT FROM SYSCOMMENTS WHERE ID = OBJECT_ID('SP_MAPA_TABELA_PRECO_PROCESSO_PREGAO') ORDER BY NUMBER", Nothing)
                AQuery.Open(512)
                If AQuery.HasRecords Then
                    ' Takes up to four characters after the first colon in the stored text and
                    ' converts them with Val. Worked case: the text holds "--VERSAO:3" followed by
                    ' the line break, so Val of that slice gives 3; with local version 3 the
                    ' procedure is kept. A stored "12" gives 12, a mismatch, so the old copy is
                    ' dropped. With no colon at all, InStr returns 0 and the slice starts at the
                    ' text's first character. Val then gives 0, so the procedure is dropped.
                    If iVersao = Val(Mid(AQuery.Field("text").AsString, InStr(1, AQuery.Field("text").AsString, ":") + 1, 4)) Then
                        bCriarSP = True
                    Else
                        Dim SSQL_DELETE As String = "DROP PROCEDURE SP_MAPA_TABELA_PRECO_PROCESSO_PREGAO"
                        ' The drop clears the name so the CREATE PROCEDURE below can succeed,
                        ' since creating a procedure whose name already exists fails. If the
                        ' creation then throws, the database is left without this procedure until
                        ' a later call succeeds.
                        clsSQL.Executa(SSQL_DELETE, 0)
                    End If
                End If
            End Using

            ' Returning here exits before any SQL is built, so an up-to-date procedure is not
            ' recreated on this path.
            If bCriarSP = True Then
                Return True
            End If

            ' CREATE PROCEDURE must open its batch, which is why the whole text is sent in one
            ' call at the end. A value of -1 in the lot or price-table parameter means no filter
            ' in every query below. @PARLANCE 0 selects proposals and any other value selects
            ' bids. @PARIMPRIMEFORNECEDORSEMPROPOSTA 1 turns on the final block for suppliers
            ' without a proposal.
            sSQL.AppendLine("CREATE PROCEDURE SP_MAPA_TABELA_PRECO_PROCESSO_PREGAO")
            sSQL.AppendLine("(@PARCDUSUARIO INT,")
            sSQL.AppendLine(" @PARDTANOPROCESSO INT,")
            sSQL.AppendLine(" @PARCDTIPOPROCESSO INT,")
            sSQL.AppendLine(" @PARCDTIPOMODALIDADE INT,")
            sSQL.AppendLine(" @PARNRPROCESSO INT,")
            sSQL.AppendLine(" @PARLOTE  INT,")
            sSQL.AppendLine(" @PARFK_TABELA_PRECO_PROCESSO INT,")
            sSQL.AppendLine(" @PARLANCE INT,")
            sSQL.AppendLine(" @PARIMPRIMEFORNECEDORSEMPROPOSTA INT)")

            '-----------------------------------------------------------------------------------
            '------------------------- GRAVAR A VERSAO DA STORE PROCEDURE ----------------------
            '-----------------------------------------------------------------------------------
            sSQL.AppendLine(" --VERSAO:" & iVersao)

            ' The version comment appended just before this line sits between the parameter list
            ' and AS, inside the first 350 characters, so the SYSCOMMENTS check can find it. The
            ' variables declared here are shared by every cursor loop, and each FETCH overwrites
            ' them in turn. @SQL holds the dynamic cursor declarations and is limited to 8000
            ' characters.
            sSQL.AppendLine(" AS DECLARE @CDFORNECEDOR INT,")
            sSQL.AppendLine(" @CDPORTEEMPRESA INT,")
            sSQL.AppendLine(" @CDTIPODESCLASSIFICACAO INT,")
            sSQL.AppendLine(" @DSPRAZOEXECUCAO VARCHAR(30),")
            sSQL.AppendLine(" @NMFORNECEDOR  VARCHAR(150),")
            sSQL.AppendLine(" @NMFANTASIA VARCHAR(150),")
            sSQL.AppendLine(" @POSSUILANCES INT,")
            sSQL.AppendLine(" @SQL AS VARCHAR(8000),")
            sSQL.AppendLine(" @NR_SEQUENCIA SMALLINT,")
            sSQL.AppendLine(" @FK_TABELA_PRECO_PROCESSO INT,")
            sSQL.AppendLine(" @VL_PERCENTUAL_PROPOSTA MONEY,")
            sSQL.AppendLine(" @CD_TABELA INT,")
            sSQL.AppendLine(" @DS_TABELA VARCHAR(500),")
            sSQL.AppendLine(" @LOTE AS INT,")
            sSQL.AppendLine(" @PREGAOPORLOTE AS INT,")
            sSQL.AppendLine(" @CODIGO_TIPO_PRIORIDADE_FORNECEDOR  SMALLINT")

            sSQL.AppendLine(" --ELIMINA OS REGISTRO DA TABELA MAPACOMPARATIVO")
            ' Clears every map row of the calling user, not only those of this process, so each
            ' run starts that user's map empty.
            sSQL.AppendLine(" DELETE MAPACOMPARATIVO WHERE CDUSUARIO = @PARCDUSUARIO")

            ' INLANCEPORLOTE decides how bids are matched later. When it is 0, a bid must also
            ' match the proposal's price table; otherwise one bid covers the whole lot. If no
            ' process row matches, the variable is NULL, the comparison with 0 is not true, and no
            ' price-table condition is added.
            sSQL.AppendLine("SET @PREGAOPORLOTE = (SELECT INLANCEPORLOTE FROM PROCESSOLICITATORIO WHERE DTANOPROCESSO = @PARDTANOPROCESSO AND NRPROCESSO = @PARNRPROCESSO AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO)")

            sSQL.AppendLine(" --SELECIONA AS PROPOSTAS PARA INSERIR NA TABELA MAPACOMPARATIVO")
            sSQL.AppendLine(" IF @PARLANCE = 0 --PROPOSTA")
            sSQL.AppendLine("    BEGIN")
            ' The cursor is declared inside dynamic SQL because its WHERE clause depends on the
            ' filter parameters. It must be GLOBAL: a cursor declared LOCAL inside EXEC disappears
            ' when that dynamic batch ends, so it could not be opened afterwards. Numeric
            ' parameters are spliced into the text with CAST.
            sSQL.AppendLine("      SET @SQL =  'DECLARE Cursor_Proposta CURSOR GLOBAL FORWARD_ONLY FOR ")
            sSQL.AppendLine("                      SELECT P.CDFORNECEDOR")
            sSQL.AppendLine("                            ,P.LOTE")
            sSQL.AppendLine("                            ,P.FK_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine("                            ,T.NR_SEQUENCIA")
            sSQL.AppendLine("                            ,P.VL_PERCENTUAL_PROPOSTA")
            sSQL.AppendLine("                            ,TP.CD_TABELA")
            sSQL.AppendLine("                            ,TP.DS_TABELA")
            sSQL.AppendLine("                            ,E.CDPORTEEMPRESA")
            sSQL.AppendLine("                            ,P.DSPRAZOEXECUCAOPROPOSTA")
            sSQL.AppendLine("                            ,F.NMFANTASIA")
            sSQL.AppendLine("                            ,F.NMFORNECEDOR")
            ' Suppliers whose proponent row has no priority type get priority code 1 through
            ' COALESCE.
            sSQL.AppendLine("                      	   ,COALESCE(TF.CODIGO,1) AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR ")
            sSQL.AppendLine("                       FROM PROPOSTAPREGAO AS P ")
            sSQL.AppendLine("                      INNER JOIN TABELA_PRECO_PROCESSO AS T ON P.FK_TABELA_PRECO_PROCESSO = T.PKID")
            sSQL.AppendLine("                      INNER JOIN TABELA_PRECO AS TP ON T.FK_TABELA_PRECO = TP.PKID")
            sSQL.AppendLine("                      INNER JOIN PROPONENTE AS E ON P.DTANOPROCESSO = E.DTANOPROCESSO")
            sSQL.AppendLine("                      					      AND P.NRPROCESSO = E.NRPROCESSO")
            sSQL.AppendLine("                      					      AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO")
            sSQL.AppendLine("                      					      AND P.CDFORNECEDOR = E.CDFORNECEDOR")
            sSQL.AppendLine("                      INNER JOIN FORNECEDOR AS F ON P.CDFORNECEDOR = F.CDFORNECEDOR")
            sSQL.AppendLine("                      LEFT JOIN TIPO_PRIORIDADE_FORNECEDOR AS TF ON TF.ID = E.ID_TIPO_PRIORIDADE_FORNECEDOR")
            sSQL.AppendLine("                       WHERE P.DTANOPROCESSO = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +")
            sSQL.AppendLine("                     ' AND P.NRPROCESSO = ' + CAST(@PARNRPROCESSO AS VARCHAR(10))")
            ' Worked example: with @PARLOTE 2 and @PARFK_TABELA_PRECO_PROCESSO -1, only " AND
            ' P.LOTE = 2" is appended, so every price table of lot 2 is read. With both at -1, the
            ' whole process is read. The ORDER BY has to be appended after all optional filters.
            sSQL.AppendLine("      IF @PARLOTE <> -1")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + ' AND P.LOTE = ' + CAST(@PARLOTE AS VARCHAR(10))")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      IF @PARFK_TABELA_PRECO_PROCESSO <> -1 ")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + ' AND P.FK_TABELA_PRECO_PROCESSO = ' + CAST(@PARFK_TABELA_PRECO_PROCESSO AS VARCHAR(10))")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      SET @SQL = @SQL + ' ORDER BY P.LOTE, P.FK_TABELA_PRECO_PROCESSO '")
            sSQL.AppendLine("    END")
            sSQL.AppendLine(" ELSE")
            sSQL.AppendLine("    BEGIN --LANCE")
            ' Counts the bids recorded for the process year and number. When there are none, the
            ' query skips the bid join altogether and uses plain proposal percentages.
            sSQL.AppendLine("      SET @POSSUILANCES = (SELECT COUNT(NRLANCE)")
            sSQL.AppendLine("                             FROM PregaoLancesTemp")
            sSQL.AppendLine("                            WHERE dtanoProcesso = @PARDTANOPROCESSO")
            sSQL.AppendLine("                              AND nrProcesso = @PARNRPROCESSO)")
            sSQL.AppendLine("      SET @SQL = 'DECLARE Cursor_Proposta CURSOR GLOBAL FORWARD_ONLY FOR '")
            sSQL.AppendLine("      IF @POSSUILANCES > 0")
            sSQL.AppendLine("         BEGIN")
            ' With bids present, the CASE keeps the proposal percentage only when no matching bid
            ' row was joined. Example: a proposal of 10.00 whose supplier's latest positive bid in
            ' the lot is 12.50 is loaded with 12.50, while a supplier with no bid keeps 10.00.
            sSQL.AppendLine("           SET @SQL = @SQL + 'SELECT DISTINCT P.CDFORNECEDOR, ")
            sSQL.AppendLine("                                              P.LOTE,")
            sSQL.AppendLine("                                              P.FK_TABELA_PRECO_PROCESSO AS FK_TABELA_PRECO_PROCESSO, ")
            sSQL.AppendLine("                                              T.NR_SEQUENCIA, ")
            sSQL.AppendLine("                                              CASE WHEN G.VL_PERCENTUAL_LANCE IS NULL THEN P.VL_PERCENTUAL_PROPOSTA ELSE G.VL_PERCENTUAL_LANCE END AS VL_PERCENTUAL_PROPOSTA, ")
            sSQL.AppendLine("                                              TP.CD_TABELA, ")
            sSQL.AppendLine("                                              TP.DS_TABELA, ")
            sSQL.AppendLine("                                              E.CDPORTEEMPRESA, ")
            sSQL.AppendLine("                                              P.DSPRAZOEXECUCAOPROPOSTA, ")
            sSQL.AppendLine("                                              F.NMFANTASIA, ")
            sSQL.AppendLine("                                              F.NMFORNECEDOR,")
            sSQL.AppendLine("                      	                     COALESCE(TF.CODIGO,1) AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR ")
            sSQL.AppendLine("                                FROM PROPOSTA AS P")
            ' The latest-bid condition sits in the LEFT JOIN's ON clause rather than in WHERE, so
            ' proposals without a qualifying bid are kept with NULL bid columns instead of being
            ' dropped. The string is left open after the lot condition so the optional price-table
            ' condition and the latest-bid subquery continue the same ON clause.
            sSQL.AppendLine("                                LEFT JOIN PregaoLancesTemp AS G")
            sSQL.AppendLine("                                  ON G.dtanoProcesso = P.dtAnoProcesso")
            sSQL.AppendLine("                                 AND G.nrProcesso = P.nrProcesso")
            sSQL.AppendLine("                                 AND G.cdtipoprocesso = P.cdTipoProcesso")
            sSQL.AppendLine("                                 AND G.cdfornecedor = P.cdFornecedor")
            sSQL.AppendLine("                                 AND G.lote = P.Lote'")

            sSQL.AppendLine("           IF @PREGAOPORLOTE = 0")
            sSQL.AppendLine("              BEGIN")
            sSQL.AppendLine("                SET @SQL = @SQL + ' AND G.FK_TABELA_PRECO_PROCESSO = P.FK_TABELA_PRECO_PROCESSO'")
            sSQL.AppendLine("              END")

            ' Matches only the bid with the highest number for the same process, lot, supplier and
            ' process type among bids above zero. When bidding is not by lot, the price table must
            ' match as well. The subquery is closed only in the last piece, after the optional
            ' condition.
            sSQL.AppendLine("           SET @SQL = @SQL + '   AND G.nrlance = (SELECT MAX(NRLANCE)")
            sSQL.AppendLine("                                                    FROM PregaoLancesTemp")
            sSQL.AppendLine("                                                   WHERE PregaoLancesTemp.dtAnoProcesso = P.dtAnoProcesso")
            sSQL.AppendLine("                                                     AND PregaoLancesTemp.nrProcesso = P.nrProcesso")
            sSQL.AppendLine("                                                     AND PregaoLancesTemp.lote = P.Lote'")
            sSQL.AppendLine("           IF @PREGAOPORLOTE = 0")
            sSQL.AppendLine("              BEGIN")
            sSQL.AppendLine("                SET @SQL = @SQL + '                  AND PregaoLancesTemp.FK_TABELA_PRECO_PROCESSO = P.FK_TABELA_PRECO_PROCESSO'")
            sSQL.AppendLine("              END")
            sSQL.AppendLine("           SET @SQL = @SQL + '                       AND PregaoLancesTemp.cdfornecedor = P.cdFornecedor")
            sSQL.AppendLine("                                                     AND PregaoLancesTemp.cdtipoprocesso = P.cdTipoProcesso")
            sSQL.AppendLine("                                                     AND PregaoLancesTemp.VL_PERCENTUAL_LANCE > 0)'")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      ELSE")
            sSQL.AppendLine("         BEGIN")
            ' Without bids, the query reads proposals directly, so the percentage column is the
            ' proposal's own value.
            sSQL.AppendLine("           SET @SQL = @SQL + 'SELECT DISTINCT P.CDFORNECEDOR, ")
            sSQL.AppendLine("                                              P.LOTE, ")
            sSQL.AppendLine("                                              P.FK_TABELA_PRECO_PROCESSO AS FK_TABELA_PRECO_PROCESSO, ")
            sSQL.AppendLine("                                              T.NR_SEQUENCIA, ")
            sSQL.AppendLine("                                              P.VL_PERCENTUAL_PROPOSTA, ")
            sSQL.AppendLine("                                              TP.CD_TABELA, ")
            sSQL.AppendLine("                                              TP.DS_TABELA, ")
            sSQL.AppendLine("                                              E.CDPORTEEMPRESA, ")
            sSQL.AppendLine("                                              P.DSPRAZOEXECUCAOPROPOSTA,")
            sSQL.AppendLine("                                              F.NMFANTASIA, ")
            sSQL.AppendLine("                                              F.NMFORNECEDOR,")
            sSQL.AppendLine("                      	                     COALESCE(TF.CODIGO,1) AS CODIGO_TIPO_PRIORIDADE_FORNECEDOR ")
            sSQL.AppendLine("                                FROM PROPOSTA AS P'")
            sSQL.AppendLine("         END")
            ' These joins and filters are shared by both bid variants. Unlike the proposal branch,
            ' the proponent is matched through FK_PROCESSO_LICITATORIO, and the process type is
            ' part of the WHERE clause.
            sSQL.AppendLine("      SET @SQL = @SQL + ' INNER JOIN TABELA_PRECO_PROCESSO AS T")
            sSQL.AppendLine("                             ON P.FK_TABELA_PRECO_PROCESSO = T.PKID")
            sSQL.AppendLine("                          INNER JOIN TABELA_PRECO AS TP")
            sSQL.AppendLine("                             ON T.FK_TABELA_PRECO = TP.PKID")
            sSQL.AppendLine("                          INNER JOIN PROPONENTE AS E")
            sSQL.AppendLine("                             ON P.FK_PROCESSO_LICITATORIO = E.FK_PROCESSO_LICITATORIO")
            sSQL.AppendLine("                            AND P.CDFORNECEDOR = E.CDFORNECEDOR")
            sSQL.AppendLine("                          LEFT JOIN TIPO_PRIORIDADE_FORNECEDOR AS TF ")
            sSQL.AppendLine("                             ON TF.ID = E.ID_TIPO_PRIORIDADE_FORNECEDOR")
            sSQL.AppendLine("                          INNER JOIN FORNECEDOR AS F")
            sSQL.AppendLine("                             ON P.CDFORNECEDOR = F.CDFORNECEDOR")
            sSQL.AppendLine("                          WHERE P.DTANOPROCESSO = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +")
            sSQL.AppendLine("                          ' AND P.NRPROCESSO = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +")
            sSQL.AppendLine("                          ' AND P.CDTIPOPROCESSO = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10))")

            sSQL.AppendLine("      IF @PARLOTE <> -1")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + ' AND P.LOTE = ' + CAST(@PARLOTE AS VARCHAR(10))")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      IF @PARFK_TABELA_PRECO_PROCESSO <> -1")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + ' AND P.FK_TABELA_PRECO_PROCESSO = ' + CAST(@PARFK_TABELA_PRECO_PROCESSO AS VARCHAR(10))")
            sSQL.AppendLine("         END")
            ' When the bid join is present, G.VL_PERCENTUAL_LANCE has to be in the GROUP BY
            ' because the CASE in the select list uses it. Grouping on every selected column gives
            ' the same rows the DISTINCT already yields.
            sSQL.AppendLine("      IF @POSSUILANCES > 0")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + ' GROUP BY P.CDFORNECEDOR, P.LOTE, P.FK_TABELA_PRECO_PROCESSO, T.NR_SEQUENCIA, P.VL_PERCENTUAL_PROPOSTA, G.VL_PERCENTUAL_LANCE, TP.CD_TABELA, TP.DS_TABELA,  E.CDPORTEEMPRESA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR,TF.CODIGO")
            sSQL.AppendLine("                               ORDER BY P.LOTE '")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      ELSE")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + ' GROUP BY P.CDFORNECEDOR, P.LOTE, P.FK_TABELA_PRECO_PROCESSO, T.NR_SEQUENCIA, P.VL_PERCENTUAL_PROPOSTA, TP.CD_TABELA, TP.DS_TABELA, E.CDPORTEEMPRESA, P.DSPRAZOEXECUCAOPROPOSTA, F.NMFANTASIA, F.NMFORNECEDOR, TF.CODIGO")
            sSQL.AppendLine("                               ORDER BY P.LOTE '")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("    END --@LANCE")
            ' Running @SQL only declares the global cursor; the open, fetch loop and deallocation
            ' follow in the procedure's own batch. The FETCH INTO list must keep the column order
            ' shared by every variant of the select above.
            sSQL.AppendLine(" EXEC (@SQL)")
            sSQL.AppendLine("  OPEN Cursor_Proposta")
            sSQL.AppendLine(" FETCH NEXT")
            sSQL.AppendLine("  FROM Cursor_Proposta")
            sSQL.AppendLine("  INTO @CDFORNECEDOR, @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @VL_PERCENTUAL_PROPOSTA, @CD_TABELA, @DS_TABELA, @CDPORTEEMPRESA, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @CODIGO_TIPO_PRIORIDADE_FORNECEDOR")
            sSQL.AppendLine(" WHILE @@FETCH_STATUS = 0")
            sSQL.AppendLine(" BEGIN")
            ' Each proposal or bid row becomes one map row. NRITEM comes from the price table's
            ' sequence, NRCLASSIFICACAO is set to 9999, and the other quantities, values and flags
            ' are zero or blank. The modality written here is the parameter value, which the
            ' update just below replaces.
            sSQL.AppendLine("   INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO, NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR, FK_TABELA_PRECO_PROCESSO, VL_PERCENTUAL_PROPOSTA, CD_TABELA, DS_TABELA, CODIGO_TIPO_PRIORIDADE_FORNECEDOR)")
            sSQL.AppendLine("   VALUES (@PARCDUSUARIO, @PARDTANOPROCESSO, @PARCDTIPOPROCESSO, @PARCDTIPOMODALIDADE, @PARNRPROCESSO, @CDFORNECEDOR, @LOTE, @NR_SEQUENCIA, 0, 0, 0, 0, 0, 9999, 0, @CDPORTEEMPRESA, 0, 0, ' ', @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, @VL_PERCENTUAL_PROPOSTA, @CD_TABELA, @DS_TABELA, @CODIGO_TIPO_PRIORIDADE_FORNECEDOR)")
            sSQL.AppendLine("   FETCH NEXT")
            sSQL.AppendLine("    FROM Cursor_Proposta")
            sSQL.AppendLine("    INTO @CDFORNECEDOR, @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @VL_PERCENTUAL_PROPOSTA, @CD_TABELA, @DS_TABELA, @CDPORTEEMPRESA, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @CODIGO_TIPO_PRIORIDADE_FORNECEDOR")
            sSQL.AppendLine(" END --FECHA BEGIN PRINCIPAL")
            sSQL.AppendLine(" CLOSE Cursor_Proposta")
            sSQL.AppendLine(" DEALLOCATE Cursor_Proposta")

            sSQL.AppendLine(" --ATUALIZA CDTIPOMODALIDADE")
            ' Overwrites the modality with the process's own value for this user's rows of the
            ' process, so these rows agree with PROCESSOLICITATORIO even if the caller passed
            ' another modality. Rows padded later in the procedure still take the parameter value.
            sSQL.AppendLine(" UPDATE MAPACOMPARATIVO SET CDTIPOMODALIDADE = (SELECT CDTIPOMODALIDADE")
            sSQL.AppendLine("                                                  FROM PROCESSOLICITATORIO")
            sSQL.AppendLine("                                                 WHERE DTANOPROCESSO = @PARDTANOPROCESSO")
            sSQL.AppendLine("                                                   AND NRPROCESSO = @PARNRPROCESSO")
            sSQL.AppendLine("                                                   AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO)")
            sSQL.AppendLine("  WHERE CDUSUARIO = @PARCDUSUARIO")
            sSQL.AppendLine("    AND DTANOPROCESSO = @PARDTANOPROCESSO")
            sSQL.AppendLine("    AND NRPROCESSO = @PARNRPROCESSO")
            sSQL.AppendLine("    AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO")

            sSQL.AppendLine(" --ATUALIZA OS ITENS DESCLASSIFICADOS OU FORNECEDORES DESCLASSIFICADOS")
            ' This cursor needs no dynamic SQL, so it is LOCAL. The LEFT JOIN yields one row per
            ' disqualified item, or a single row with NULL lot and price table when the supplier
            ' has no item rows.
            sSQL.AppendLine(" DECLARE Cursor_Desclassificacao CURSOR LOCAL FORWARD_ONLY FOR")
            sSQL.AppendLine("  SELECT D.CDTIPODESCLASSIFICACAO, D.CDFORNECEDOR, I.LOTE, I.FK_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine("    FROM DESCLASSIFICACAO AS D")
            sSQL.AppendLine("    LEFT JOIN ITEMDESCLASSIFICACAO AS I")
            sSQL.AppendLine("      ON D.DTANOPROCESSO = I.DTANOPROCESSO")
            sSQL.AppendLine("     AND D.NRPROCESSO = I.NRPROCESSO")
            sSQL.AppendLine("     AND D.CDTIPOPROCESSO = I.CDTIPOPROCESSO")
            sSQL.AppendLine("     AND D.CDTIPOMODALIDADE = I.CDTIPOMODALIDADE")
            sSQL.AppendLine("     AND D.CDFORNECEDOR = I.CDFORNECEDOR")
            sSQL.AppendLine("   WHERE D.DTANOPROCESSO = @PARDTANOPROCESSO")
            sSQL.AppendLine("     AND D.NRPROCESSO = @PARNRPROCESSO")
            sSQL.AppendLine("     AND D.CDTIPOPROCESSO = @PARCDTIPOPROCESSO")
            sSQL.AppendLine("     AND D.CDTIPOMODALIDADE = @PARCDTIPOMODALIDADE")
            sSQL.AppendLine("  OPEN Cursor_Desclassificacao")
            sSQL.AppendLine(" FETCH NEXT")
            sSQL.AppendLine("  FROM Cursor_Desclassificacao")
            sSQL.AppendLine("  INTO @CDTIPODESCLASSIFICACAO, @CDFORNECEDOR, @LOTE, @FK_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine(" WHILE @@FETCH_STATUS = 0")
            sSQL.AppendLine(" BEGIN --Cursor_Desclassificacao")
            ' Type 1 disqualifies the supplier from the whole process, so every map row of that
            ' supplier in the process is marked, and the update is not limited to the calling
            ' user. Any other type marks only the matching lot and price table. For a cursor row
            ' with NULL lot or table those equality tests are never true, so it updates nothing.
            sSQL.AppendLine("   IF @CDTIPODESCLASSIFICACAO = 1")
            sSQL.AppendLine("      BEGIN")
            sSQL.AppendLine("        --ATUALIZA OS FORNECEDORES QUE FORAM DESCLASSIFICADOS DO PROCESSO PELA HABILITAÇÃO")
            sSQL.AppendLine("        UPDATE MAPACOMPARATIVO SET ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO")
            sSQL.AppendLine("         WHERE DTANOPROCESSO = @PARDTANOPROCESSO")
            sSQL.AppendLine("           AND NRPROCESSO = @PARNRPROCESSO")
            sSQL.AppendLine("           AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO")
            sSQL.AppendLine("           AND CDFORNECEDOR = @CDFORNECEDOR")
            sSQL.AppendLine("      END")
            sSQL.AppendLine("   ELSE")
            sSQL.AppendLine("      BEGIN")
            sSQL.AppendLine("        --ATUALIZA OS FORNECEDORES/LOTE/TABELA_PRECO_PROCESSO QUE FORAM DESCLASSIFICADOS DO PROCESSO PELA PROPOSTA")
            sSQL.AppendLine("        UPDATE MAPACOMPARATIVO SET ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO")
            sSQL.AppendLine("         WHERE DTANOPROCESSO = @PARDTANOPROCESSO")
            sSQL.AppendLine("           AND NRPROCESSO = @PARNRPROCESSO")
            sSQL.AppendLine("           AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO")
            sSQL.AppendLine("           AND CDFORNECEDOR = @CDFORNECEDOR")
            sSQL.AppendLine("           AND LOTE = @LOTE")
            sSQL.AppendLine("           AND FK_TABELA_PRECO_PROCESSO = @FK_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine("      END")
            sSQL.AppendLine(" FETCH NEXT")
            sSQL.AppendLine("  FROM Cursor_Desclassificacao")
            sSQL.AppendLine("  INTO @CDTIPODESCLASSIFICACAO, @CDFORNECEDOR, @LOTE, @FK_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine(" END --FECHA BEGIN Cursor_Desclassificacao")
            sSQL.AppendLine(" CLOSE Cursor_Desclassificacao")
            sSQL.AppendLine(" DEALLOCATE Cursor_Desclassificacao")

            sSQL.AppendLine(" --INSERE AS TABELAS DE PREÇO NÃO COTADAS")
            ' Second pass: for each price table of the process within the lot and table filters,
            ' every supplier with any pregão proposal in the process gets a zeroed map row if it
            ' has none for that lot and table. These inserts carry percentage 0 and leave the
            ' priority code out of the column list.
            sSQL.AppendLine(" SET @SQL = 'DECLARE Cursor_TABELA_PRECO_PROCESSO CURSOR GLOBAL FORWARD_ONLY FOR")
            sSQL.AppendLine("              SELECT T.NR_LOTE, T.PKID, T.NR_SEQUENCIA, TP.CD_TABELA, TP.DS_TABELA FROM TABELA_PRECO_PROCESSO T")
            sSQL.AppendLine("               INNER JOIN TABELA_PRECO TP")
            sSQL.AppendLine("                  ON T.FK_TABELA_PRECO = TP.PKID")
            sSQL.AppendLine("               WHERE T.DT_ANO_PROCESSO = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +")
            sSQL.AppendLine("               ' AND T.NR_PROCESSO = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +")
            sSQL.AppendLine("               ' AND T.CD_TIPO_PROCESSO = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10))")
            sSQL.AppendLine(" IF @PARLOTE <> (-1)")
            sSQL.AppendLine("    BEGIN")
            sSQL.AppendLine("      SET @SQL = @SQL + ' AND T.NR_LOTE = ' + CAST(@PARLOTE AS VARCHAR(10))")
            sSQL.AppendLine("    END")
            sSQL.AppendLine(" IF @PARFK_TABELA_PRECO_PROCESSO <> -1")
            sSQL.AppendLine("    BEGIN")
            sSQL.AppendLine("      SET @SQL = @SQL + ' AND T.PKID = ' + CAST(@PARFK_TABELA_PRECO_PROCESSO AS VARCHAR(10))")
            sSQL.AppendLine("    END")
            sSQL.AppendLine(" EXEC(@SQL)")
            sSQL.AppendLine("   OPEN Cursor_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine("  FETCH NEXT")
            sSQL.AppendLine("   FROM Cursor_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine("   INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA")
            sSQL.AppendLine("  WHILE @@FETCH_STATUS = 0")
            sSQL.AppendLine("  BEGIN")
            ' Cursor_ITEM and Cursor_MAPA are declared inside the loop and deallocated before the
            ' next pass, because declaring a cursor name that still exists fails. The supplier
            ' list filters the process only by year and number.
            sSQL.AppendLine("    DECLARE Cursor_ITEM CURSOR LOCAL FORWARD_ONLY FOR")
            sSQL.AppendLine("     SELECT DISTINCT PROPOSTAPREGAO.CDFORNECEDOR, FORNECEDOR.NMFANTASIA, FORNECEDOR.NMFORNECEDOR")
            sSQL.AppendLine("       FROM PROPOSTAPREGAO, FORNECEDOR")
            sSQL.AppendLine("      WHERE PROPOSTAPREGAO.cdFornecedor = FORNECEDOR.cdFornecedor")
            sSQL.AppendLine("        AND DTANOPROCESSO = @PARDTANOPROCESSO")
            sSQL.AppendLine("        AND NRPROCESSO = @PARNRPROCESSO")
            sSQL.AppendLine("     OPEN Cursor_ITEM")
            sSQL.AppendLine("    FETCH NEXT")
            sSQL.AppendLine("     FROM Cursor_ITEM")
            sSQL.AppendLine("     INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR")
            sSQL.AppendLine("    WHILE @@FETCH_STATUS = 0")
            sSQL.AppendLine("    BEGIN")
            sSQL.AppendLine("      DECLARE Cursor_MAPA CURSOR LOCAL FORWARD_ONLY FOR")
            sSQL.AppendLine("       SELECT CDUSUARIO FROM MAPACOMPARATIVO")
            sSQL.AppendLine("        WHERE CDUSUARIO = @PARCDUSUARIO")
            sSQL.AppendLine("          AND DTANOPROCESSO = @PARDTANOPROCESSO")
            sSQL.AppendLine("          AND NRPROCESSO = @PARNRPROCESSO")
            sSQL.AppendLine("          AND CDFORNECEDOR = @CDFORNECEDOR")
            sSQL.AppendLine("          AND LOTE = @LOTE")
            sSQL.AppendLine("          AND FK_TABELA_PRECO_PROCESSO = @FK_TABELA_PRECO_PROCESSO")
            ' Cursor_MAPA serves as an existence test: a failed first fetch means there is no map
            ' row yet for this supplier, lot and table. A successful fetch writes back into
            ' @PARCDUSUARIO the same user code it was selected by.
            sSQL.AppendLine("       OPEN Cursor_MAPA")
            sSQL.AppendLine("      FETCH NEXT")
            sSQL.AppendLine("       FROM Cursor_MAPA")
            sSQL.AppendLine("       INTO @PARCDUSUARIO")
            sSQL.AppendLine("      IF @@FETCH_STATUS <> 0")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO, CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO, NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR, FK_TABELA_PRECO_PROCESSO, VL_PERCENTUAL_PROPOSTA, CD_TABELA, DS_TABELA)")
            sSQL.AppendLine("           VALUES (@PARCDUSUARIO, @PARDTANOPROCESSO, @PARCDTIPOPROCESSO, @PARCDTIPOMODALIDADE, @PARNRPROCESSO, @CDFORNECEDOR, @LOTE, @NR_SEQUENCIA, 0,  0, 0, 0, 0, 9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, 0, @CD_TABELA, @DS_TABELA)")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      CLOSE Cursor_MAPA")
            sSQL.AppendLine("      DEALLOCATE Cursor_MAPA")
            ' @@FETCH_STATUS reflects the last fetch on any cursor, so each loop's own FETCH must
            ' come right before its WHILE test. This fetch supersedes the Cursor_MAPA status left
            ' above.
            sSQL.AppendLine("      FETCH NEXT")
            sSQL.AppendLine("       FROM Cursor_ITEM")
            sSQL.AppendLine("       INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR")
            sSQL.AppendLine("    END")
            sSQL.AppendLine("    CLOSE Cursor_ITEM")
            sSQL.AppendLine("    DEALLOCATE Cursor_ITEM")
            sSQL.AppendLine("    FETCH NEXT")
            sSQL.AppendLine("     FROM Cursor_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine("     INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA")
            sSQL.AppendLine("  END --FECHA BEGIN")
            sSQL.AppendLine("  CLOSE Cursor_TABELA_PRECO_PROCESSO")
            sSQL.AppendLine("  DEALLOCATE Cursor_TABELA_PRECO_PROCESSO")
            ' Optional third pass: adds zeroed rows for suppliers on the attendance list of this
            ' process and modality who sent no pregão proposal, one row per price table within the
            ' filters.
            sSQL.AppendLine(" IF @PARIMPRIMEFORNECEDORSEMPROPOSTA = 1")
            sSQL.AppendLine("    BEGIN")
            sSQL.AppendLine("      -- INSERE OS FORNECEDORES QUE NÃO TEM PROPOSTA")
            sSQL.AppendLine("      DECLARE Cursor_SEMPROPOSTA CURSOR LOCAL FOR")
            sSQL.AppendLine("       SELECT FORNECEDOR.cdFornecedor, FORNECEDOR.nmFantasia, FORNECEDOR.nmFornecedor FROM LISTAPRESENCA")
            sSQL.AppendLine("        INNER JOIN FORNECEDOR ON FORNECEDOR.cdFornecedor = LISTAPRESENCA.cdFornecedor")
            sSQL.AppendLine("        WHERE nrProcesso = @PARNRPROCESSO")
            sSQL.AppendLine("          AND dtAnoProcesso = @PARDTANOPROCESSO")
            sSQL.AppendLine("          AND cdTipoProcesso = @PARCDTIPOPROCESSO")
            sSQL.AppendLine("          AND cdTipoModalidade = @PARCDTIPOMODALIDADE")
            sSQL.AppendLine("          AND NOT FORNECEDOR.cdFornecedor IN(")
            sSQL.AppendLine("            SELECT DISTINCT cdFornecedor FROM PROPOSTAPREGAO")
            sSQL.AppendLine("             WHERE nrProcesso = @PARNRPROCESSO")
            sSQL.AppendLine("               AND dtAnoProcesso = @PARDTANOPROCESSO")
            sSQL.AppendLine("               AND cdTipoProcesso = @PARCDTIPOPROCESSO")
            sSQL.AppendLine("            )")
            ' Cursor_ITENS is global dynamic SQL built from the filters. It is opened and closed
            ' once per supplier, which restarts it from its first row, and it is deallocated only
            ' after the supplier loop ends.
            sSQL.AppendLine("      SET @SQL = 'DECLARE Cursor_ITENS CURSOR GLOBAL FOR")
            sSQL.AppendLine("                   SELECT T.NR_LOTE, T.PKID, T.NR_SEQUENCIA, TP.CD_TABELA, TP.DS_TABELA FROM TABELA_PRECO_PROCESSO T")
            sSQL.AppendLine("                    INNER JOIN TABELA_PRECO TP")
            sSQL.AppendLine("                       ON T.FK_TABELA_PRECO = TP.PKID")
            sSQL.AppendLine("                    WHERE T.NR_PROCESSO = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +")
            sSQL.AppendLine("                    ' AND T.DT_ANO_PROCESSO = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +")
            sSQL.AppendLine("                    ' AND T.CD_TIPO_PROCESSO = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10))")
            sSQL.AppendLine("      IF @PARLOTE <> -1")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + 'AND T.NR_LOTE = ' + CAST(@PARLOTE AS VARCHAR(10))")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      IF @PARFK_TABELA_PRECO_PROCESSO <> -1")
            sSQL.AppendLine("         BEGIN")
            sSQL.AppendLine("           SET @SQL = @SQL + 'AND T.PKID = ' +  CAST(@PARFK_TABELA_PRECO_PROCESSO AS VARCHAR(10))")
            sSQL.AppendLine("         END")
            sSQL.AppendLine("      EXEC(@SQL)")
            sSQL.AppendLine("       OPEN Cursor_SEMPROPOSTA")
            sSQL.AppendLine("      FETCH NEXT")
            sSQL.AppendLine("       FROM Cursor_SEMPROPOSTA")
            sSQL.AppendLine("       INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR")
            sSQL.AppendLine("      WHILE @@FETCH_STATUS = 0")
            sSQL.AppendLine("      BEGIN")
            sSQL.AppendLine("         OPEN Cursor_ITENS")
            sSQL.AppendLine("        FETCH NEXT")
            sSQL.AppendLine("         FROM Cursor_ITENS")
            sSQL.AppendLine("         INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA")
            sSQL.AppendLine("        WHILE @@FETCH_STATUS = 0")
            sSQL.AppendLine("        BEGIN")
            ' The existence check compares the full key, including NRITEM, table code and
            ' description. A row is therefore added only when no identical key exists, even if a
            ' supplier appears more than once in the attendance list.
            sSQL.AppendLine("          IF NOT EXISTS(SELECT 1 FROM MAPACOMPARATIVO WHERE CDUSUARIO = @PARCDUSUARIO AND DTANOPROCESSO = @PARDTANOPROCESSO AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO AND CDTIPOMODALIDADE = @PARCDTIPOMODALIDADE AND NRPROCESSO = @PARNRPROCESSO AND CDFORNECEDOR = @CDFORNECEDOR AND LOTE = @LOTE AND NRITEM = @NR_SEQUENCIA AND FK_TABELA_PRECO_PROCESSO = @FK_TABELA_PRECO_PROCESSO AND CD_TABELA = @CD_TABELA AND DS_TABELA = @DS_TABELA)")
            sSQL.AppendLine("             BEGIN")
            sSQL.AppendLine("               INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO, NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR, FK_TABELA_PRECO_PROCESSO, VL_PERCENTUAL_PROPOSTA, CD_TABELA, DS_TABELA)")
            sSQL.AppendLine("               VALUES (@PARCDUSUARIO, @PARDTANOPROCESSO, @PARCDTIPOPROCESSO, @PARCDTIPOMODALIDADE, @PARNRPROCESSO, @CDFORNECEDOR, @LOTE, @NR_SEQUENCIA, 0, 0, 0, 0, 0, 9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, 0, @CD_TABELA, @DS_TABELA)")
            sSQL.AppendLine("             END")
            sSQL.AppendLine("          FETCH NEXT")
            sSQL.AppendLine("           FROM Cursor_ITENS")
            sSQL.AppendLine("           INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA")
            sSQL.AppendLine("        END")
            sSQL.AppendLine("        CLOSE Cursor_ITENS")
            sSQL.AppendLine("        FETCH NEXT")
            sSQL.AppendLine("         FROM Cursor_SEMPROPOSTA")
            sSQL.AppendLine("         INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR")
            sSQL.AppendLine("      END")
            sSQL.AppendLine("      CLOSE Cursor_SEMPROPOSTA")
            sSQL.AppendLine("      DEALLOCATE Cursor_SEMPROPOSTA")
            sSQL.AppendLine("      DEALLOCATE Cursor_ITENS")
            sSQL.AppendLine("    END")

            ' The entire text goes in one call because CREATE PROCEDURE must be the only statement
            ' in its batch. No parameter values are passed, since this text only defines the
            ' procedure and does not run it.
            clsSQL.RawExecuta(sSQL.ToString, Nothing)
            ' Reached only when the creation ran without throwing.
            funCria_SP_MAPA_TABELA_PRECO_PROCESSO_PREGAO = True

        Catch ex As Exception
            ' Passes the exception to ExibeException and reports False. A drop performed earlier
            ' in this call is not undone.
            ExibeException(Nothing)
            funCria_SP_MAPA_TABELA_PRECO_PROCESSO_PREGAO = False
        End Try
    End Function

End Module
