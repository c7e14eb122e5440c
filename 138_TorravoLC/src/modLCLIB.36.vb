' Installs or refreshes a SQL Server stored procedure that ranks supplier proposals stored in
' MAPACOMPARATIVO and flags winners and ties. The single function first reads the existing
' procedure's text from SYSCOMMENTS and compares the number after its first colon with the version
' it carries. When the versions differ it drops the procedure, and when the procedure is missing
' or was dropped it rebuilds the whole CREATE PROCEDURE script in glbSQL and runs it. Every
' database call goes through supCreateRecordset with the shared glbDatabase, glbDataBaseODBC and
' glbPlataforma globals. glbSQL is overwritten at each step, so the version check is read and
' closed before the script is assembled.
Imports SULibrary
Imports VBLibrary

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns True only when the installed procedure already carries the current version or was
    ''' just created; any failed supCreateRecordset call or exception leaves it False.
    ''' </summary>
    Public Function funCria_SP_CLASSIFICA_MAPA_TABELA_PRECO_PROCESSO() As Boolean

        Dim strVersao As Short, intCreate As Short
        Dim rot As DAORecordset

        Try

            ' Set to False up front so that every Exit Function path and the Catch block report
            ' failure.
            funCria_SP_CLASSIFICA_MAPA_TABELA_PRECO_PROCESSO = False

            ' This number is written into the script as the VERSAO marker. When the script text
            ' changes, this number must change too, because an installed procedure whose marker
            ' equals it is left untouched.
            strVersao = 2

            ' Reads the stored definition, cut to 350 characters. Only the first returned row is
            ' examined, so the version marker has to fall within that slice.
            glbSQL = "SELECT ISNULL(CAST(TEXT as VARCHAR(350)),0) as TEXT FROM SYSCOMMENTS " & _
                    "WHERE ID = OBJECT_ID('SP_CLASSIFICA_MAPA_TABELA_PRECO_PROCESSO')" & _
                    " ORDER BY NUMBER"
            ' On success rot holds the definition rows. On failure the function returns False
            ' before rot is used.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma, rot) Then
                Exit Function
            End If

            ' No rows means the procedure does not exist. intCreate then stays 0, nothing is
            ' dropped, and the procedure is created below.
            If Not rot.EOF Then

                ' Takes 4 characters after the first colon and converts them with Val. For
                ' example, the text "...--VERSAO:2" followed by a line break gives "2" plus
                ' whitespace, Val returns 2, and that matches. With no colon, InStr gives 0, so
                ' the slice starts at character 1, Val reads 0, and the procedure is rebuilt.
                If strVersao = Val(Mid(rot("text").Value, InStr(1, rot("text").Value, ":") + 1, 4)) Then
                    intCreate = True
                Else
                    ' The old version must be removed first, because CREATE PROCEDURE fails when
                    ' the name already exists.
                    glbSQL = "DROP PROCEDURE SP_CLASSIFICA_MAPA_TABELA_PRECO_PROCESSO"
                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.NoOpt, glbPlataforma) Then
                        Exit Function
                    End If
                End If
            End If
            ' Closed on every path, whether the procedure was found or not, before glbSQL is
            ' reused for the script.
            rot.Close()

            ' Reached when the procedure was absent or has just been dropped.
            If Not intCreate Then
                'Criação da Store Procedure que executa Classificação 

                glbSQL = "CREATE PROCEDURE SP_CLASSIFICA_MAPA_TABELA_PRECO_PROCESSO" & vbNewLine
                ' These five integer keys identify one process. Every statement in the procedure
                ' filters MAPACOMPARATIVO by all five of them.
                glbSQL = glbSQL & "(@PARCDUSUARIO INT," & vbNewLine
                glbSQL = glbSQL & " @PARDTANOPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & " @PARCDTIPOPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & " @PARCDTIPOMODALIDADE INT," & vbNewLine
                glbSQL = glbSQL & " @PARNRPROCESSO INT," & vbNewLine
                ' The header comment after this parameter must contain no colon, because the
                ' version check in the function reads the number after the first colon in the
                ' text.
                glbSQL = glbSQL & " @PARIDFORMACLASSIFICACAO SMALLINT) -- 0 - GLOBAL | 1 - POR LOTE | 3 - POR TABELA" & vbNewLine
                glbSQL = glbSQL & " --VERSAO:" & strVersao & vbNewLine
                ' Dynamic statements are assembled in these VARCHAR(8000) variables, so any
                ' generated statement must fit in 8000 characters.
                glbSQL = glbSQL & " AS DECLARE @SQL VARCHAR(8000)," & vbNewLine
                glbSQL = glbSQL & " @SQL_TOTAL_DESCONTO VARCHAR(8000)," & vbNewLine
                glbSQL = glbSQL & " @CDFORNECEDOR INT,  " & vbNewLine
                glbSQL = glbSQL & " @LOTE INT," & vbNewLine
                glbSQL = glbSQL & " @FK_TABELA_PRECO_PROCESSO INT," & vbNewLine
                glbSQL = glbSQL & " @NRCLASSIFICACAO SMALLINT," & vbNewLine
                glbSQL = glbSQL & " @CDFORNECEDOR_ATUAL INT,  " & vbNewLine
                ' These two trackers hold the Lote and table key of the group being ranked. A
                ' change in either one restarts the rank count.
                glbSQL = glbSQL & " @LOTE_ATUAL INT," & vbNewLine
                glbSQL = glbSQL & " @FK_TABELA_PRECO_PROCESSO_ATUAL INT," & vbNewLine
                glbSQL = glbSQL & " @VL_PERCENTUAL_PROPOSTA MONEY," & vbNewLine
                glbSQL = glbSQL & " @MAIOR_VL_PERCENTUAL_PROPOSTA MONEY," & vbNewLine
                glbSQL = glbSQL & " @INVENCEDOR SMALLINT" & vbNewLine
                glbSQL = glbSQL & " -- Volta os valores originais do Mapa" & vbNewLine
                ' Resets the whole process before ranking, so each run starts from the same state
                ' no matter what an earlier run left behind.
                glbSQL = glbSQL & " UPDATE MAPACOMPARATIVO" & vbNewLine
                ' Only the value 3, which this procedure itself writes, is cleared. Any other
                ' non-zero disqualification value is kept.
                glbSQL = glbSQL & "    SET ItemDesclassificado = CASE WHEN ItemDesclassificado = 3 THEN 0 ELSE ItemDesclassificado END," & vbNewLine
                ' Rows that the ranking cursor never reaches keep 9999 as their classification.
                glbSQL = glbSQL & "        nrClassificacao = 9999," & vbNewLine
                glbSQL = glbSQL & "        inVencedor = 0," & vbNewLine
                glbSQL = glbSQL & "        ItemEmpatado = 0" & vbNewLine
                glbSQL = glbSQL & "  WHERE cdUsuario = @PARCDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "    AND dtAnoProcesso = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "    AND cdTipoProcesso = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "    AND nrProcesso = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "    AND cdTipoModalidade = @PARCDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & " -- Somente executa a procedure para as formas de classificação 0, 1 e 3" & vbNewLine
                ' The reset above has already run, so a call with an unsupported form such as 2
                ' still clears earlier results before it returns.
                glbSQL = glbSQL & " IF NOT @PARIDFORMACLASSIFICACAO IN (0, 1, 3)" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      RETURN" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " -- Verifica se tem algum item desclassificado ou sem proposta para o Fornecedor/Lote (VL_PERCENTUAL_PROPOSTA = 0)," & vbNewLine
                glbSQL = glbSQL & " -- caso tiver atualiza o campo ItemDesclassificacao para 3 para todos os outros itens do Fornecedor/Lote" & vbNewLine
                ' Propagating disqualifications applies only to forms 0 and 1. Form 3 ranks each
                ' row on its own and skips this step.
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO < 2" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' The cursor is declared inside EXEC, which runs as a separate batch. GLOBAL makes
                ' it visible to the OPEN and FETCH statements that follow in the procedure.
                glbSQL = glbSQL & "      SET @SQL = 'DECLARE Cursor_ItemDesclassificado CURSOR GLOBAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "                  SELECT cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "      IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                glbSQL = glbSQL & "           SET @SQL = @SQL + ', Lote'" & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine
                glbSQL = glbSQL & "      ELSE" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                ' Form 0 supplies a constant Lote so that the same FETCH into @CDFORNECEDOR and
                ' @LOTE works for both forms.
                glbSQL = glbSQL & "           SET @SQL = @SQL + ', 1 AS Lote'  " & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + '   FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "                           WHERE cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                         '   AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                         '   AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                         '   AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                         '   AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                ' A supplier is selected when it has at least one disqualified item or an item
                ' with a zero proposal.
                glbSQL = glbSQL & "                         '   AND (ItemDesclassificado > 0 OR VL_PERCENTUAL_PROPOSTA = 0)" & vbNewLine
                glbSQL = glbSQL & "                          GROUP BY cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "      IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                ' For form 1 Lote joins the GROUP BY, so the cursor yields one row per supplier
                ' and lot instead of one per supplier.
                glbSQL = glbSQL & "           SET @SQL = @SQL + ', Lote'" & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine
                glbSQL = glbSQL & "      EXEC (@SQL)" & vbNewLine
                glbSQL = glbSQL & "      OPEN Cursor_ItemDesclassificado " & vbNewLine
                glbSQL = glbSQL & "     FETCH NEXT " & vbNewLine
                glbSQL = glbSQL & "      FROM Cursor_ItemDesclassificado " & vbNewLine
                glbSQL = glbSQL & "      INTO @CDFORNECEDOR, @LOTE" & vbNewLine
                glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0 " & vbNewLine
                glbSQL = glbSQL & "     BEGIN   " & vbNewLine
                ' Marks the supplier's remaining clean items with 3. For example, if supplier 12
                ' has items A (disqualified), B and C (both 0), then B and C become 3 and drop out
                ' of the ranking, which only considers ItemDesclassificado = 0.
                glbSQL = glbSQL & "       SET @SQL = 'UPDATE MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "                      SET ItemDesclassificado = 3" & vbNewLine
                glbSQL = glbSQL & "                    WHERE ItemDesclassificado = 0" & vbNewLine
                glbSQL = glbSQL & "                      AND cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                  '   AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                  '   AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                  '   AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                  '   AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                  '   AND cdFornecedor = ' + CAST(@CDFORNECEDOR AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & "       IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "          BEGIN" & vbNewLine
                ' For form 1 the marking stays within the fetched lot. For form 0 it covers all of
                ' the supplier's items.
                glbSQL = glbSQL & "            SET @SQL = @SQL + 'AND Lote = ' + CAST(@LOTE AS VARCHAR(10)) " & vbNewLine
                glbSQL = glbSQL & "          END     " & vbNewLine
                glbSQL = glbSQL & "       EXEC (@SQL)" & vbNewLine
                glbSQL = glbSQL & "       FETCH NEXT " & vbNewLine
                glbSQL = glbSQL & "        FROM Cursor_ItemDesclassificado " & vbNewLine
                glbSQL = glbSQL & "        INTO @CDFORNECEDOR, @LOTE" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                ' A GLOBAL cursor outlives the procedure call. It must be closed and deallocated,
                ' or the next DECLARE with the same name on that connection fails.
                glbSQL = glbSQL & "     CLOSE Cursor_ItemDesclassificado " & vbNewLine
                glbSQL = glbSQL & "     DEALLOCATE Cursor_ItemDesclassificado " & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " -- Define o vencedor" & vbNewLine
                ' Ranking cursor. It always returns Lote, table key, supplier, the supplier's
                ' value and the best value of its group, in that order, to match the FETCH INTO
                ' list.
                glbSQL = glbSQL & " SET @SQL = 'DECLARE Cursor_Classificacao CURSOR GLOBAL FORWARD_ONLY FOR'" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 0" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' Form 0 ranks each supplier's total over all its items against the best total.
                ' Constant Lote and table key put every row into a single group.
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' SELECT 1 AS Lote, 1 AS FK_TABELA_PRECO_PROCESSO, M.cdFornecedor, SD.TOTAL_DESCONTO_FORNECEDOR AS VL_PERCENTUAL_PROPOSTA, MD.MAIOR_DESCONTO_FORNECEDOR AS MAIOR_VL_PERCENTUAL_PROPOSTA'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' Form 1 ranks each supplier's total per lot against the best total of that lot.
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' SELECT M.Lote, 1 AS FK_TABELA_PRECO_PROCESSO, M.cdFornecedor, SD.TOTAL_DESCONTO_LOTE AS VL_PERCENTUAL_PROPOSTA, MD.MAIOR_DESCONTO_LOTE AS MAIOR_VL_PERCENTUAL_PROPOSTA'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' Form 3 ranks each row's own proposal value against the best value for its Lote
                ' and table key.
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' SELECT M.Lote, M.FK_TABELA_PRECO_PROCESSO, M.cdFornecedor, M.VL_PERCENTUAL_PROPOSTA, MD.MAIOR_VL_PERCENTUAL_PROPOSTA'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " SET @SQL = @SQL + ' FROM MAPACOMPARATIVO M'" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 0" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' Sums proposal values per supplier over items that are still clean. The same text
                ' is embedded twice below, once as SD and once inside MD.
                glbSQL = glbSQL & "      SET @SQL_TOTAL_DESCONTO = 'SELECT cdFornecedor, SUM(VL_PERCENTUAL_PROPOSTA) AS TOTAL_DESCONTO_FORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "                                   FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "                                  WHERE cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND ItemDesclassificado = 0" & vbNewLine
                glbSQL = glbSQL & "                                  GROUP BY dtAnoProcesso, cdTipoProcesso, cdTipoModalidade, nrProcesso, cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' INNER JOIN (' + @SQL_TOTAL_DESCONTO + ') AS SD" & vbNewLine
                glbSQL = glbSQL & "                             ON M.cdFornecedor = SD.cdFornecedor" & vbNewLine
                glbSQL = glbSQL & "                          INNER JOIN (SELECT MAX(S.TOTAL_DESCONTO_FORNECEDOR) AS MAIOR_DESCONTO_FORNECEDOR " & vbNewLine
                glbSQL = glbSQL & "                                        FROM (' + @SQL_TOTAL_DESCONTO +') AS S) AS MD" & vbNewLine
                ' MD is a single row holding the largest total. If that largest total is not above
                ' 0, the join yields nothing, no supplier is ranked, and every row keeps 9999.
                glbSQL = glbSQL & "                             ON MD.MAIOR_DESCONTO_FORNECEDOR > 0'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' Same as form 0, but totals are kept per supplier and lot.
                glbSQL = glbSQL & "      SET @SQL_TOTAL_DESCONTO = 'SELECT cdFornecedor, Lote, SUM(VL_PERCENTUAL_PROPOSTA) AS TOTAL_DESCONTO_LOTE " & vbNewLine
                glbSQL = glbSQL & "                                   FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "                                  WHERE cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                                '   AND ItemDesclassificado = 0" & vbNewLine
                glbSQL = glbSQL & "                                  GROUP BY dtAnoProcesso, cdTipoProcesso, cdTipoModalidade, nrProcesso, cdFornecedor, Lote'" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' INNER JOIN (' + @SQL_TOTAL_DESCONTO + ') AS SD" & vbNewLine
                glbSQL = glbSQL & "                             ON M.cdFornecedor = SD.cdFornecedor" & vbNewLine
                glbSQL = glbSQL & "                            AND M.Lote = SD.Lote   " & vbNewLine
                ' Computes the best total per lot. Joining on SD.Lote gives each supplier row the
                ' best value of its own lot.
                glbSQL = glbSQL & "                          INNER JOIN (SELECT S.Lote, MAX(S.TOTAL_DESCONTO_LOTE) AS MAIOR_DESCONTO_LOTE " & vbNewLine
                glbSQL = glbSQL & "                                        FROM (' + @SQL_TOTAL_DESCONTO +') AS S" & vbNewLine
                glbSQL = glbSQL & "                                       GROUP BY S.Lote) AS MD" & vbNewLine
                glbSQL = glbSQL & "                             ON SD.Lote = MD.Lote'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "    BEGIN  " & vbNewLine
                ' The best single proposal value among clean rows for each Lote and table key
                ' pair.
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' INNER JOIN (SELECT Lote, FK_TABELA_PRECO_PROCESSO, MAX(VL_PERCENTUAL_PROPOSTA) AS MAIOR_VL_PERCENTUAL_PROPOSTA " & vbNewLine
                glbSQL = glbSQL & "                                        FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "                                       WHERE cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                        '                AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                        '                AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                        '                AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                        '                AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                        '                AND ItemDesclassificado = 0" & vbNewLine
                glbSQL = glbSQL & "                                       GROUP BY dtAnoProcesso, cdTipoProcesso, cdTipoModalidade, nrProcesso, Lote, FK_TABELA_PRECO_PROCESSO) AS MD" & vbNewLine
                glbSQL = glbSQL & "                             ON M.Lote = MD.Lote" & vbNewLine
                glbSQL = glbSQL & "                            AND M.FK_TABELA_PRECO_PROCESSO = MD.FK_TABELA_PRECO_PROCESSO'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " SET @SQL = @SQL + ' WHERE M.cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '   AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '   AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '   AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '   AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                ' Excludes disqualified rows, including those set to 3 in the step above, from the
                ' ranking source.
                glbSQL = glbSQL & "                   '   AND M.ItemDesclassificado = 0'" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 0" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' Collapses item rows into one row per supplier, so each supplier is ranked once.
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' GROUP BY M.cdFornecedor, SD.TOTAL_DESCONTO_FORNECEDOR, MD.MAIOR_DESCONTO_FORNECEDOR'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' GROUP BY M.Lote, M.cdFornecedor, SD.TOTAL_DESCONTO_LOTE, MD.MAIOR_DESCONTO_LOTE'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' For form 3 the GROUP BY includes the proposal value, so rows of one supplier
                ' with equal values in the same pair collapse into one.
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' GROUP BY M.Lote, M.FK_TABELA_PRECO_PROCESSO, M.cdFornecedor, M.VL_PERCENTUAL_PROPOSTA, MD.MAIOR_VL_PERCENTUAL_PROPOSTA'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                ' Groups must be contiguous and ordered from highest value down, otherwise the
                ' running rank in the loop below would be wrong.
                glbSQL = glbSQL & " SET @SQL = @SQL + ' ORDER BY Lote, FK_TABELA_PRECO_PROCESSO, VL_PERCENTUAL_PROPOSTA DESC'" & vbNewLine
                glbSQL = glbSQL & " EXEC (@SQL)" & vbNewLine
                ' The -1 sentinels make the first fetched row start a new group.
                glbSQL = glbSQL & " SET @LOTE_ATUAL = -1" & vbNewLine
                glbSQL = glbSQL & " SET @FK_TABELA_PRECO_PROCESSO_ATUAL = -1" & vbNewLine
                glbSQL = glbSQL & "  OPEN Cursor_Classificacao" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                ' No line break is appended here, so the leading spaces of the next fragment are
                ' what separate the two clauses.
                glbSQL = glbSQL & "  FROM Cursor_Classificacao"
                glbSQL = glbSQL & "  INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @CDFORNECEDOR, @VL_PERCENTUAL_PROPOSTA, @MAIOR_VL_PERCENTUAL_PROPOSTA" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                ' Restarts at 1 on each new Lote or table key and otherwise counts up. For
                ' example, lot 5 with totals 30, 30 and 20 gets ranks 1, 2 and 3, and the next lot
                ' starts again at 1.
                glbSQL = glbSQL & "   IF @LOTE <> @LOTE_ATUAL OR @FK_TABELA_PRECO_PROCESSO <> @FK_TABELA_PRECO_PROCESSO_ATUAL" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "        SET @NRCLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "        SET @LOTE_ATUAL = @LOTE" & vbNewLine
                glbSQL = glbSQL & "        SET @FK_TABELA_PRECO_PROCESSO_ATUAL = @FK_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "   ELSE" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "        SET @NRCLASSIFICACAO = @NRCLASSIFICACAO + 1" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                ' A row wins when its value equals the group's maximum, compared exactly as MONEY.
                ' In the example above, both rows with 30 win and the row with 20 does not.
                glbSQL = glbSQL & "   IF @VL_PERCENTUAL_PROPOSTA = @MAIOR_VL_PERCENTUAL_PROPOSTA" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "        SET @INVENCEDOR = 1" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "   ELSE" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "        SET @INVENCEDOR = 0" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                ' Writes the rank and winner flag to the supplier's rows in the process. For form
                ' 0 this covers all of the supplier's rows, including disqualified ones.
                glbSQL = glbSQL & "   SET @SQL = 'UPDATE MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "                  SET inVencedor = ' + CAST(@INVENCEDOR AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '       , nrClassificacao = ' + CAST(@NRCLASSIFICACAO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              ' WHERE cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND cdFornecedor = ' + CAST(@CDFORNECEDOR AS VARCHAR(10))" & vbNewLine
                ' Forms 1 and 3 narrow the update to the fetched lot, and form 3 also to the
                ' fetched table key.
                glbSQL = glbSQL & "   IF @PARIDFORMACLASSIFICACAO = 3 or @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "        SET @SQL = @SQL + ' AND Lote = ' + CAST(@LOTE AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & "        IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "           BEGIN" & vbNewLine
                glbSQL = glbSQL & "             SET @SQL = @SQL + ' AND FK_TABELA_PRECO_PROCESSO = ' + CAST(@FK_TABELA_PRECO_PROCESSO AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & "           END" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "   EXEC (@SQL)" & vbNewLine
                glbSQL = glbSQL & "  FETCH NEXT " & vbNewLine
                glbSQL = glbSQL & "   FROM Cursor_Classificacao " & vbNewLine
                glbSQL = glbSQL & "   INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @CDFORNECEDOR, @VL_PERCENTUAL_PROPOSTA, @MAIOR_VL_PERCENTUAL_PROPOSTA" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                glbSQL = glbSQL & "CLOSE Cursor_Classificacao " & vbNewLine
                glbSQL = glbSQL & "DEALLOCATE Cursor_Classificacao " & vbNewLine
                glbSQL = glbSQL & " -- Atualiza os Itens Empatados" & vbNewLine
                ' Tie cursor. It lists the winners whose group holds more than one winning row.
                glbSQL = glbSQL & " SET @SQL = 'DECLARE Cursor_ItemEmpatado CURSOR GLOBAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "             SELECT '" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 0" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' 1 AS Lote, 1 AS FK_TABELA_PRECO_PROCESSO, M.cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' M.Lote, 1 AS FK_TABELA_PRECO_PROCESSO, M.cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' M.Lote, M.FK_TABELA_PRECO_PROCESSO, M.cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " SET @SQL = @SQL + ' FROM MAPACOMPARATIVO M" & vbNewLine
                ' V counts rows flagged inVencedor = 1 in each Lote and table key pair. This is a
                ' row count, so several winning items of one supplier in the same pair also push
                ' it above 1.
                glbSQL = glbSQL & "                    INNER JOIN (SELECT Lote, FK_TABELA_PRECO_PROCESSO, " & vbNewLine
                glbSQL = glbSQL & "                                       COUNT(*) AS QtdeVencedores " & vbNewLine
                glbSQL = glbSQL & "                                  FROM MAPACOMPARATIVO " & vbNewLine
                glbSQL = glbSQL & "                                 WHERE cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '               AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '               AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '               AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '               AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '               AND inVencedor = 1" & vbNewLine
                glbSQL = glbSQL & "                                 GROUP BY Lote, FK_TABELA_PRECO_PROCESSO) AS V" & vbNewLine
                ' For form 0 no Lote or key match is added. Any pair whose count exceeds 1 then
                ' joins every winning row.
                glbSQL = glbSQL & "                       ON '" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' M.Lote = V.Lote" & vbNewLine
                glbSQL = glbSQL & "                      AND'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' M.Lote = V.Lote" & vbNewLine
                glbSQL = glbSQL & "                      AND M.FK_TABELA_PRECO_PROCESSO = V.FK_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "                      AND'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " SET @SQL = @SQL + '      V.QtdeVencedores > 1" & vbNewLine
                glbSQL = glbSQL & "                    WHERE M.cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '  AND M.dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '  AND M.cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '  AND M.nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                   '  AND M.cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                ' Only winning rows are ever flagged as tied.
                glbSQL = glbSQL & "                   '  AND M.inVencedor = 1'" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 0" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                ' The GROUP BY yields one cursor row per supplier, or per supplier and lot, or per
                ' supplier, lot and key, so each update below runs once per combination.
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' GROUP BY M.cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' GROUP BY M.Lote, M.cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " ELSE" & vbNewLine
                glbSQL = glbSQL & " IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "    BEGIN" & vbNewLine
                glbSQL = glbSQL & "      SET @SQL = @SQL + ' GROUP BY M.Lote, M.FK_TABELA_PRECO_PROCESSO, M.cdFornecedor'" & vbNewLine
                glbSQL = glbSQL & "    END" & vbNewLine
                glbSQL = glbSQL & " EXEC (@SQL)" & vbNewLine
                glbSQL = glbSQL & "  OPEN Cursor_ItemEmpatado" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_ItemEmpatado" & vbNewLine
                glbSQL = glbSQL & "  INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                ' Sets the tie flag on the supplier's rows in the process.
                glbSQL = glbSQL & "   SET @SQL = 'UPDATE MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "                  SET ItemEmpatado = 1" & vbNewLine
                glbSQL = glbSQL & "                WHERE cdUsuario = ' + CAST(@PARCDUSUARIO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND dtAnoProcesso = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND cdTipoProcesso = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND nrProcesso = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND cdTipoModalidade = ' + CAST(@PARCDTIPOMODALIDADE AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "              '   AND cdFornecedor = ' + CAST(@CDFORNECEDOR AS VARCHAR(10))" & vbNewLine
                ' Form 1 narrows the update to the lot. Form 3 narrows it to the table key only.
                glbSQL = glbSQL & "   IF @PARIDFORMACLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "        SET @SQL = @SQL + ' AND Lote = ' + CAST(@LOTE AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "   ELSE" & vbNewLine
                glbSQL = glbSQL & "   IF @PARIDFORMACLASSIFICACAO = 3" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "        SET @SQL = @SQL + ' AND FK_TABELA_PRECO_PROCESSO = ' + CAST(@FK_TABELA_PRECO_PROCESSO AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "   EXEC (@SQL)" & vbNewLine
                glbSQL = glbSQL & "   FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "    FROM Cursor_ItemEmpatado" & vbNewLine
                glbSQL = glbSQL & "    INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                ' Released for the same reason as the other GLOBAL cursors.
                glbSQL = glbSQL & " CLOSE Cursor_ItemEmpatado" & vbNewLine
                glbSQL = glbSQL & " DEALLOCATE Cursor_ItemEmpatado" & vbNewLine

                ' The whole script is sent as a single statement. A failure returns False, and in
                ' that case the procedure stays absent if it was just dropped.
                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.NoOpt, glbPlataforma) Then
                    Exit Function
                End If
            End If

            ' Reached both when the procedure was already current and when it was just created.
            funCria_SP_CLASSIFICA_MAPA_TABELA_PRECO_PROCESSO = True

        Catch ex As Exception
            ' Any exception shows a translated error message, and the function keeps the False set
            ' at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
