' Keeps the SQL Server stored procedure SP_MAPA_TABELA_PRECO_PROCESSO_OUTROS at the version held
' in vntVersao, dropping and recreating it when the stamp in its stored source differs. The
' function reads the procedure's first source chunk from SYSCOMMENTS and compares the number after
' its first colon with vntVersao. It builds and runs the CREATE PROCEDURE script only when no
' procedure exists or the stamps differ. Every statement passes through the shared glbSQL string
' and supCreateRecordset with the module's global connection settings. The procedure fills
' MAPACOMPARATIVO for one user and one process: it clears the user's rows, copies proposals, flags
' disqualifications, adds placeholders for unquoted price tables and, on request, adds listed
' suppliers that sent no proposal.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary


Partial Module modLCLIB

    ''' <summary>
    ''' Returns True when the procedure is already current or was created, and False when a database
    ''' call fails or an exception is caught. It can run on every start because a procedure that is
    ''' already current is left untouched.
    ''' </summary>
    Public Function funCria_SP_MAPA_TABELA_PRECO_PROCESSO_OUTROS() As Boolean

        Try

            ' Set first so that each Exit Function below, and the Catch block, leave the result
            ' False.
            funCria_SP_MAPA_TABELA_PRECO_PROCESSO_OUTROS = False

            Dim RecsetSP As DAORecordset
            ' Version the procedure source must carry. Raising this number makes the next call
            ' drop the existing procedure and create it from the script below.
            Dim vntVersao As Short
            ' Holds True when the stored procedure already matches vntVersao, which means creation
            ' is skipped. It stays False when the procedure is absent or was just dropped, and
            ' then the create script runs.
            Dim blnCriaSP As Short

            vntVersao = 2
            blnCriaSP = False

            ' SYSCOMMENTS stores procedure source in numbered chunks. Ordering by NUMBER and
            ' reading only the first row means the version stamp must lie within the first 350
            ' characters kept by the CAST. No row comes back when OBJECT_ID finds no procedure,
            ' and ISNULL turns a null chunk into '0'.
            glbSQL = "SELECT ISNULL(CAST(TEXT as VARCHAR(350)),0) as TEXT FROM SYSCOMMENTS WHERE ID = OBJECT_ID('SP_MAPA_TABELA_PRECO_PROCESSO_OUTROS') ORDER BY NUMBER"
            ' A failed query ends the function with False before anything is dropped or created.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.snapShort, glbPlataforma, RecsetSP) Then Exit Function
            ' EOF means no procedure of that name exists, so blnCriaSP stays False and the script
            ' below creates it from scratch.
            If Not RecsetSP.EOF Then

                ' The first colon in the stored source is the one in the --VERSAO: line, because
                ' the header before it contains none. Mid takes four characters after that colon
                ' and Val reads the leading number, so a stored 'VERSAO:2' followed by a line
                ' break yields 2, which equals vntVersao. Text with no colon, such as the '0' from
                ' ISNULL, makes InStr return 0. Mid then starts at the first character, Val gives
                ' 0, which differs from 2, and the procedure is dropped.
                If vntVersao = Val(Mid(RecsetSP("text").Value, InStr(1, CType(RecsetSP("text").Value, String), ":") + 1, 4)) Then

                    blnCriaSP = True

                Else

                    'A SP está desatualizada, deleta para permitir a execução da query para atualizar versão da SP.

                    glbSQL = "DROP PROCEDURE SP_MAPA_TABELA_PRECO_PROCESSO_OUTROS"
                    ' The drop must come first because CREATE PROCEDURE fails when a procedure of
                    ' the same name exists. blnCriaSP stays False, so the create script runs next.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.snapWriteSql, glbPlataforma) Then Exit Function

                End If

            End If
            ' Closed on both paths before glbSQL is reused for the create script.
            RecsetSP.Close()

            If Not blnCriaSP Then

                ' The script is sent as one batch with CREATE PROCEDURE first, so everything
                ' appended up to the last line becomes the procedure body. The vbNewLine after
                ' each piece keeps the -- comments inside the script from swallowing the statement
                ' on the next line.
                glbSQL = "CREATE PROCEDURE SP_MAPA_TABELA_PRECO_PROCESSO_OUTROS" & vbNewLine

                glbSQL = glbSQL & " (@PARCDUSUARIO INT," & vbNewLine
                glbSQL = glbSQL & "  @PARDTANOPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & "  @PARCDTIPOPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & "  @PARCDTIPOMODALIDADE INT," & vbNewLine
                glbSQL = glbSQL & "  @PARNRPROCESSO INT," & vbNewLine
                glbSQL = glbSQL & "  @PARLOTE  INT," & vbNewLine
                ' @PARLOTE of -1 means every lot, and any other value limits the price-table
                ' cursors to that lot. @PARIMPRIMEFORNECEDORSEMPROPOSTA of 1 adds the suppliers
                ' without proposals. The --VERSAO: comment appended next is the stamp read back by
                ' the check above, so it must stay before any other colon in the script.
                glbSQL = glbSQL & "  @PARIMPRIMEFORNECEDORSEMPROPOSTA INT)" & vbNewLine
                'Histórico de atualizações da SP
                '-------------------------------------------------------------------------
                glbSQL = glbSQL & "  --VERSAO:" & CStr(vntVersao) & vbNewLine
                '-------------------------------------------------------------------------

                glbSQL = glbSQL & " AS DECLARE @CDFORNECEDOR INT," & vbNewLine
                glbSQL = glbSQL & " @CDPORTEEMPRESA INT," & vbNewLine
                glbSQL = glbSQL & " @CDTIPODESCLASSIFICACAO INT," & vbNewLine
                glbSQL = glbSQL & " @DSPRAZOEXECUCAO VARCHAR(30)," & vbNewLine
                glbSQL = glbSQL & " @NMFORNECEDOR  VARCHAR(150)," & vbNewLine
                glbSQL = glbSQL & " @NMFANTASIA VARCHAR(150)," & vbNewLine
                ' @SQL holds cursor declarations built as text so that the lot filter can be
                ' appended only when one is requested.
                glbSQL = glbSQL & " @SQL VARCHAR(8000)," & vbNewLine
                glbSQL = glbSQL & " @NR_SEQUENCIA SMALLINT," & vbNewLine
                glbSQL = glbSQL & " @FK_TABELA_PRECO_PROCESSO INT," & vbNewLine
                glbSQL = glbSQL & " @VL_PERCENTUAL_PROPOSTA MONEY," & vbNewLine
                glbSQL = glbSQL & " @CD_TABELA INT," & vbNewLine
                glbSQL = glbSQL & " @DS_TABELA VARCHAR(500)," & vbNewLine
                glbSQL = glbSQL & " @LOTE INT" & vbNewLine

                glbSQL = glbSQL & " --ELIMINA OS REGISTRO DA TABELA MAPACOMPARATIVO" & vbNewLine
                ' Every row of the calling user is removed, not only the rows of this process.
                ' Each run therefore rebuilds the user's whole map, and rows left from another
                ' process disappear.
                glbSQL = glbSQL & " DELETE MAPACOMPARATIVO WHERE CDUSUARIO = @PARCDUSUARIO" & vbNewLine

                glbSQL = glbSQL & " --SELECIONA AS PROPOSTAS PARA INSERIR NA TABELA MAPACOMPARATIVO" & vbNewLine
                ' The cursor is declared GLOBAL inside the dynamic text because a local cursor
                ' declared in an EXEC batch is gone when that batch ends. GLOBAL lets the outer
                ' body open and fetch it after EXEC returns. The process key values are INT
                ' parameters cast to text and spliced into the statement.
                glbSQL = glbSQL & " SET @SQL = 'DECLARE Cursor_Proposta CURSOR GLOBAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "              SELECT P.CDFORNECEDOR," & vbNewLine
                glbSQL = glbSQL & "                     P.LOTE," & vbNewLine
                glbSQL = glbSQL & "                     E.CDPORTEEMPRESA," & vbNewLine
                glbSQL = glbSQL & "                     P.DSPRAZOEXECUCAOPROPOSTA," & vbNewLine
                glbSQL = glbSQL & "                     F.NMFANTASIA," & vbNewLine
                glbSQL = glbSQL & "                     F.NMFORNECEDOR," & vbNewLine
                glbSQL = glbSQL & "                     P.FK_TABELA_PRECO_PROCESSO," & vbNewLine
                glbSQL = glbSQL & "                     T.NR_SEQUENCIA," & vbNewLine
                glbSQL = glbSQL & "                     P.VL_PERCENTUAL_PROPOSTA," & vbNewLine
                glbSQL = glbSQL & "                     TP.CD_TABELA," & vbNewLine
                glbSQL = glbSQL & "                     TP.DS_TABELA" & vbNewLine
                glbSQL = glbSQL & "                FROM PROPOSTA AS P," & vbNewLine
                glbSQL = glbSQL & "                     TABELA_PRECO_PROCESSO AS T," & vbNewLine
                glbSQL = glbSQL & "                     TABELA_PRECO AS TP," & vbNewLine
                glbSQL = glbSQL & "                     PROPONENTE AS E," & vbNewLine
                glbSQL = glbSQL & "                     FORNECEDOR As F" & vbNewLine
                glbSQL = glbSQL & "               WHERE P.FK_TABELA_PRECO_PROCESSO = T.PKID" & vbNewLine
                glbSQL = glbSQL & "                 AND T.FK_TABELA_PRECO = TP.PKID" & vbNewLine
                glbSQL = glbSQL & "                 AND P.DTANOPROCESSO = E.DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                 AND P.NRPROCESSO = E.NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                 AND P.CDTIPOPROCESSO = E.CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                 AND P.CDFORNECEDOR = E.CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "                 AND P.CDFORNECEDOR = F.CDFORNECEDOR" & vbNewLine
                ' The closing quote ends the literal so the cast values can be concatenated. The
                ' three key comparisons complete the WHERE clause before the optional lot filter
                ' is appended.
                glbSQL = glbSQL & "                 AND P.DTANOPROCESSO = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "               ' AND P.NRPROCESSO = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "               ' AND P.CDTIPOPROCESSO = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10))" & vbNewLine
                ' With @PARLOTE = 5 the text gains ' AND P.LOTE = 5'. With -1 nothing is added,
                ' and all lots of the process are read.
                glbSQL = glbSQL & " IF @PARLOTE <> (-1)" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                glbSQL = glbSQL & "   SET @SQL = @SQL + ' AND P.LOTE = ' + CAST(@PARLOTE AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                ' ORDER BY is appended after the optional filter so the WHERE clause stays whole.
                ' Rows arrive lot by lot and, within a lot, by price table.
                glbSQL = glbSQL & " SET @SQL = @SQL + ' ORDER BY P.LOTE, P.FK_TABELA_PRECO_PROCESSO'" & vbNewLine
                glbSQL = glbSQL & " EXEC (@SQL)" & vbNewLine
                ' OPEN runs in the outer body after EXEC has finished, which is why the cursor had
                ' to be global.
                glbSQL = glbSQL & "  OPEN Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_Proposta" & vbNewLine
                ' The INTO list must follow the SELECT column order of the dynamic text exactly. A
                ' change to one needs the same change to the other and to the fetch inside the
                ' loop.
                glbSQL = glbSQL & "  INTO @CDFORNECEDOR, @LOTE, @CDPORTEEMPRESA, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @VL_PERCENTUAL_PROPOSTA, @CD_TABELA, @DS_TABELA" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                ' Each proposal becomes one map row. NRITEM receives the price table sequence,
                ' NRCLASSIFICACAO starts at 9999, the flags and amounts start at 0 and MARCAITEM
                ' at a single space. Supplier size, deadline and percentage come from the
                ' proposal.
                glbSQL = glbSQL & "     INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO, CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO, NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR, FK_TABELA_PRECO_PROCESSO, VL_PERCENTUAL_PROPOSTA, CD_TABELA, DS_TABELA)" & vbNewLine
                glbSQL = glbSQL & "     VALUES (@PARCDUSUARIO, @PARDTANOPROCESSO, @PARCDTIPOPROCESSO, @PARCDTIPOMODALIDADE, @PARNRPROCESSO, @CDFORNECEDOR, @LOTE, @NR_SEQUENCIA, 0, 0, 0, 0, 0, 9999, 0, @CDPORTEEMPRESA,  0, 0, ' ', @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, @VL_PERCENTUAL_PROPOSTA, @CD_TABELA, @DS_TABELA)" & vbNewLine
                glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "      FROM Cursor_Proposta" & vbNewLine
                glbSQL = glbSQL & "      INTO @CDFORNECEDOR, @LOTE, @CDPORTEEMPRESA, @DSPRAZOEXECUCAO, @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @VL_PERCENTUAL_PROPOSTA, @CD_TABELA, @DS_TABELA" & vbNewLine
                glbSQL = glbSQL & " END --FECHA BEGIN PRINCIPAL" & vbNewLine
                glbSQL = glbSQL & " Close Cursor_Proposta" & vbNewLine
                ' Deallocating the global cursor frees its name on the connection, so the next
                ' execution of the procedure can declare it again.
                glbSQL = glbSQL & " DEALLOCATE Cursor_Proposta" & vbNewLine

                glbSQL = glbSQL & " --ATUALIZA CDTIPOMODALIDADE" & vbNewLine
                ' The scalar subquery takes the modality from PROCESSOLICITATORIO and overwrites
                ' the value passed in @PARCDTIPOMODALIDADE on the proposal rows inserted so far.
                ' It must return at most one row or the update fails, and if it finds no row the
                ' column becomes NULL.
                glbSQL = glbSQL & " UPDATE MAPACOMPARATIVO SET CDTIPOMODALIDADE = (SELECT CDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & "                                                  FROM PROCESSOLICITATORIO" & vbNewLine
                glbSQL = glbSQL & "                                                 WHERE DTANOPROCESSO = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                                   AND NRPROCESSO = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                                                   AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO)" & vbNewLine
                glbSQL = glbSQL & "  WHERE CDUSUARIO = @PARCDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "    AND DTANOPROCESSO = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "    AND NRPROCESSO = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "    AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO" & vbNewLine

                glbSQL = glbSQL & " --ATUALIZA OS ITENS DESCLASSIFICADOS OU FORNECEDORES DESCLASSIFICADOS" & vbNewLine
                ' The query here is static, so this cursor is LOCAL and declared directly. Only
                ' disqualifications of the given modality are read.
                glbSQL = glbSQL & " DECLARE Cursor_Desclassificacao CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "  SELECT D.CDTIPODESCLASSIFICACAO, D.CDFORNECEDOR, I.LOTE, I.FK_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "    FROM DESCLASSIFICACAO AS D" & vbNewLine
                ' The LEFT JOIN keeps disqualifications that have no item rows, which gives NULL
                ' LOTE and FK_TABELA_PRECO_PROCESSO. Such rows only take effect in the type 1
                ' branch, since the other branch compares with = and NULL matches no row.
                glbSQL = glbSQL & "    LEFT JOIN ITEMDESCLASSIFICACAO AS I" & vbNewLine
                glbSQL = glbSQL & "      ON D.DTANOPROCESSO = I.DTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND D.NRPROCESSO = I.NRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND D.CDTIPOPROCESSO = I.CDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND D.CDTIPOMODALIDADE = I.CDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & "     AND D.CDFORNECEDOR = I.CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "   WHERE D.DTANOPROCESSO = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND D.NRPROCESSO = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND D.CDTIPOPROCESSO = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     AND D.CDTIPOMODALIDADE = @PARCDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & " OPEN Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & "  INTO @CDTIPODESCLASSIFICACAO, @CDFORNECEDOR, @LOTE, @FK_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & " BEGIN --Cursor_Desclassificacao" & vbNewLine
                ' Type 1 marks every row of the supplier in this process, whatever its lot or
                ' price table, with ITEMDESCLASSIFICADO = 1.
                glbSQL = glbSQL & "     IF @CDTIPODESCLASSIFICACAO = 1" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                glbSQL = glbSQL & "             --ATUALIZA OS FORNECEDORES QUE FORAM DESCLASSIFICADOS DO PROCESSO PELA HABILITAÇÃO" & vbNewLine
                glbSQL = glbSQL & "             UPDATE MAPACOMPARATIVO SET ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO" & vbNewLine
                glbSQL = glbSQL & "              WHERE DTANOPROCESSO = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                AND NRPROCESSO = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine
                glbSQL = glbSQL & "     ELSE" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                ' Any other type marks only the row of the matching lot and price table, and
                ' stores the type code itself in ITEMDESCLASSIFICADO. When several
                ' disqualifications hit the same map row, the last one fetched wins.
                glbSQL = glbSQL & "             --ATUALIZA OS FORNECEDORES/LOTE/TABELA_PRECO_PROCESSO QUE FORAM DESCLASSIFICADOS DO PROCESSO PELA PROPOSTA" & vbNewLine
                glbSQL = glbSQL & "             UPDATE MAPACOMPARATIVO SET ITEMDESCLASSIFICADO = @CDTIPODESCLASSIFICACAO" & vbNewLine
                glbSQL = glbSQL & "              WHERE DTANOPROCESSO = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                AND NRPROCESSO = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "                AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "                AND LOTE = @LOTE" & vbNewLine
                glbSQL = glbSQL & "                AND FK_TABELA_PRECO_PROCESSO = @FK_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine

                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & "  INTO @CDTIPODESCLASSIFICACAO, @CDFORNECEDOR, @LOTE, @FK_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & " END --FECHA BEGIN Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & " Close Cursor_Desclassificacao" & vbNewLine
                glbSQL = glbSQL & " DEALLOCATE Cursor_Desclassificacao" & vbNewLine

                glbSQL = glbSQL & " --INSERE AS TABELAS DE PREÇO NÃO COTADAS" & vbNewLine
                ' Cursor over every price table of the process, or of one lot, used to add
                ' placeholder rows for tables a supplier did not quote. It is again declared
                ' GLOBAL so it outlives the EXEC.
                glbSQL = glbSQL & " SET @SQL = 'DECLARE Cursor_TABELA_PRECO_PROCESSO CURSOR GLOBAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "              SELECT T.NR_LOTE, T.PKID, T.NR_SEQUENCIA, TP.CD_TABELA, TP.DS_TABELA FROM TABELA_PRECO_PROCESSO T" & vbNewLine
                glbSQL = glbSQL & "               INNER JOIN TABELA_PRECO TP" & vbNewLine
                glbSQL = glbSQL & "                  ON T.FK_TABELA_PRECO = TP.PKID" & vbNewLine
                glbSQL = glbSQL & "               WHERE T.DT_ANO_PROCESSO = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "               ' AND T.NR_PROCESSO = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "               ' AND T.CD_TIPO_PROCESSO = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10))" & vbNewLine

                ' Same lot rule as above: -1 keeps every lot, and any other value adds an equality
                ' filter on NR_LOTE.
                glbSQL = glbSQL & " IF @PARLOTE <> (-1)" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                glbSQL = glbSQL & "   SET @SQL = @SQL + ' AND NR_LOTE = ' + CAST(@PARLOTE AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine
                glbSQL = glbSQL & " EXEC (@SQL)" & vbNewLine

                glbSQL = glbSQL & "  OPEN Cursor_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "  FROM Cursor_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "  INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA" & vbNewLine
                glbSQL = glbSQL & "  WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & "  BEGIN" & vbNewLine
                ' Declared LOCAL inside the loop. It is deallocated at the end of each pass, which
                ' lets the same DECLARE run again for the next price table. It lists each supplier
                ' with at least one proposal in the process, whatever the lot, once each because
                ' of DISTINCT.
                glbSQL = glbSQL & "    DECLARE Cursor_ITEM CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "     SELECT DISTINCT PROPOSTA.CDFORNECEDOR, FORNECEDOR.NMFANTASIA, FORNECEDOR.NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "       FROM PROPOSTA, FORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "      WHERE PROPOSTA.cdFornecedor = FORNECEDOR.cdFornecedor" & vbNewLine
                glbSQL = glbSQL & "        AND DTANOPROCESSO = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "        AND NRPROCESSO = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "        AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "     OPEN Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "    FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "     FROM Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                ' Probe for an existing map row of this user, supplier, lot and price table. Only
                ' whether a fetch succeeds matters.
                glbSQL = glbSQL & "         DECLARE Cursor_MAPA CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
                glbSQL = glbSQL & "          SELECT CDUSUARIO FROM MAPACOMPARATIVO" & vbNewLine
                glbSQL = glbSQL & "           WHERE CDUSUARIO = @PARCDUSUARIO" & vbNewLine
                glbSQL = glbSQL & "             AND DTANOPROCESSO = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND NRPROCESSO = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND CDFORNECEDOR = @CDFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "             AND LOTE = @LOTE" & vbNewLine
                glbSQL = glbSQL & "             AND FK_TABELA_PRECO_PROCESSO = @FK_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "         OPEN Cursor_MAPA" & vbNewLine
                glbSQL = glbSQL & "        FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "         FROM Cursor_MAPA" & vbNewLine
                ' The fetch writes into @PARCDUSUARIO, but the WHERE clause only returns rows
                ' whose CDUSUARIO already equals it, so the value is unchanged.
                glbSQL = glbSQL & "         INTO @PARCDUSUARIO" & vbNewLine
                ' A nonzero status means no row was found, so the supplier did not quote this
                ' price table and a placeholder is inserted. Say supplier 10 has a proposal only
                ' on table 3 of lot 1, and lot 1 holds tables 3 and 4. The probe fails only for
                ' table 4, so one row is added for table 4.
                glbSQL = glbSQL & "         IF @@FETCH_STATUS <> 0" & vbNewLine
                glbSQL = glbSQL & "             BEGIN" & vbNewLine
                ' Unlike the proposal rows, the placeholder carries 0 for size and percentage and
                ' a blank deadline. It uses the modality parameter as passed, not the value read
                ' from PROCESSOLICITATORIO.
                glbSQL = glbSQL & "                 INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO, NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR, FK_TABELA_PRECO_PROCESSO, VL_PERCENTUAL_PROPOSTA, CD_TABELA, DS_TABELA)" & vbNewLine
                glbSQL = glbSQL & "                 VALUES (@PARCDUSUARIO, @PARDTANOPROCESSO, @PARCDTIPOPROCESSO, @PARCDTIPOMODALIDADE, @PARNRPROCESSO, @CDFORNECEDOR, @LOTE, @NR_SEQUENCIA, 0,  0, 0, 0, 0, 9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, 0, @CD_TABELA, @DS_TABELA)" & vbNewLine
                glbSQL = glbSQL & "             END" & vbNewLine
                glbSQL = glbSQL & "         Close Cursor_MAPA" & vbNewLine
                glbSQL = glbSQL & "         DEALLOCATE Cursor_MAPA" & vbNewLine
                ' This fetch sets @@FETCH_STATUS again for Cursor_ITEM after the probe changed it,
                ' so the inner WHILE tests the right cursor.
                glbSQL = glbSQL & "       FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "       FROM Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "       INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                glbSQL = glbSQL & "     Close Cursor_ITEM" & vbNewLine
                glbSQL = glbSQL & "     DEALLOCATE Cursor_ITEM" & vbNewLine
                ' Likewise, the outer fetch comes after Cursor_ITEM is exhausted, so the outer
                ' WHILE sees this cursor's status.
                glbSQL = glbSQL & "   FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "    FROM Cursor_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "    INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA" & vbNewLine
                glbSQL = glbSQL & "  END --FECHA BEGIN" & vbNewLine
                glbSQL = glbSQL & "  Close Cursor_TABELA_PRECO_PROCESSO" & vbNewLine
                glbSQL = glbSQL & "  DEALLOCATE Cursor_TABELA_PRECO_PROCESSO" & vbNewLine

                glbSQL = glbSQL & " -- INSERE OS FORNECEDORES QUE NÃO TEM PROPOSTA" & vbNewLine
                ' Runs only when the caller passes 1; any other value skips the whole block.
                glbSQL = glbSQL & " IF @PARIMPRIMEFORNECEDORSEMPROPOSTA = 1" & vbNewLine
                glbSQL = glbSQL & " BEGIN" & vbNewLine
                ' Selects suppliers on LISTAPRESENCA for this process and modality that have no
                ' proposal row in the process.
                glbSQL = glbSQL & "   DECLARE Cursor_SEMPROPOSTA CURSOR LOCAL FOR" & vbNewLine
                glbSQL = glbSQL & "     SELECT FORNECEDOR.cdFornecedor, FORNECEDOR.nmFantasia, FORNECEDOR.nmFornecedor" & vbNewLine
                glbSQL = glbSQL & "       FROM LISTAPRESENCA" & vbNewLine
                glbSQL = glbSQL & "      INNER JOIN FORNECEDOR ON FORNECEDOR.cdFornecedor = LISTAPRESENCA.cdFornecedor" & vbNewLine
                glbSQL = glbSQL & "      WHERE nrProcesso = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "        AND dtAnoProcesso = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "        AND cdTipoProcesso = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "        AND cdTipoModalidade = @PARCDTIPOMODALIDADE" & vbNewLine
                glbSQL = glbSQL & "        AND NOT FORNECEDOR.cdFornecedor IN(" & vbNewLine
                glbSQL = glbSQL & "          SELECT DISTINCT cdFornecedor FROM PROPOSTA" & vbNewLine
                glbSQL = glbSQL & "           WHERE nrProcesso = @PARNRPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND dtAnoProcesso = @PARDTANOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "             AND cdTipoProcesso = @PARCDTIPOPROCESSO" & vbNewLine
                glbSQL = glbSQL & "        )" & vbNewLine

                ' Cursor_ITENS is declared once through EXEC, then opened and closed for every
                ' supplier. Each pass re-reads all price tables of the process, or of the chosen
                ' lot, and the cursor is deallocated only after the outer loop.
                glbSQL = glbSQL & "   SET @SQL = 'DECLARE Cursor_ITENS CURSOR GLOBAL FOR" & vbNewLine
                glbSQL = glbSQL & "                 SELECT T.NR_LOTE, T.PKID, T.NR_SEQUENCIA, TP.CD_TABELA, TP.DS_TABELA FROM TABELA_PRECO_PROCESSO T" & vbNewLine
                glbSQL = glbSQL & "                  INNER JOIN TABELA_PRECO TP" & vbNewLine
                glbSQL = glbSQL & "                     ON T.FK_TABELA_PRECO = TP.PKID" & vbNewLine
                glbSQL = glbSQL & "                  WHERE T.DT_ANO_PROCESSO = ' + CAST(@PARDTANOPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                  ' AND T.NR_PROCESSO = ' + CAST(@PARNRPROCESSO AS VARCHAR(10)) +" & vbNewLine
                glbSQL = glbSQL & "                  ' AND T.CD_TIPO_PROCESSO = ' + CAST(@PARCDTIPOPROCESSO AS VARCHAR(10))" & vbNewLine

                glbSQL = glbSQL & "   IF @PARLOTE <> (-1)" & vbNewLine
                glbSQL = glbSQL & "   BEGIN" & vbNewLine
                glbSQL = glbSQL & "     SET @SQL = @SQL + ' AND T.NR_LOTE = ' + CAST(@PARLOTE AS VARCHAR(10))" & vbNewLine
                glbSQL = glbSQL & "   END" & vbNewLine
                glbSQL = glbSQL & "   EXEC (@SQL)" & vbNewLine

                glbSQL = glbSQL & "    OPEN Cursor_SEMPROPOSTA" & vbNewLine
                glbSQL = glbSQL & "   FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "    FROM Cursor_SEMPROPOSTA" & vbNewLine
                glbSQL = glbSQL & "    INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "   WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & "   BEGIN" & vbNewLine
                ' Opening inside the loop works because the CLOSE at the end of each pass leaves
                ' the cursor declared but closed.
                glbSQL = glbSQL & "     OPEN Cursor_ITENS" & vbNewLine
                glbSQL = glbSQL & "    FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "     FROM Cursor_ITENS" & vbNewLine
                glbSQL = glbSQL & "     INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA" & vbNewLine
                glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                ' Skips the insert when a row already exists for this user, process, modality,
                ' supplier, lot, item, table code and description. A row must match on all of
                ' these columns to count as present.
                glbSQL = glbSQL & "         IF NOT EXISTS(SELECT 1 FROM MAPACOMPARATIVO WHERE CDUSUARIO = @PARCDUSUARIO AND DTANOPROCESSO = @PARDTANOPROCESSO AND CDTIPOPROCESSO = @PARCDTIPOPROCESSO AND CDTIPOMODALIDADE = @PARCDTIPOMODALIDADE AND NRPROCESSO = @PARNRPROCESSO AND CDFORNECEDOR = @CDFORNECEDOR AND LOTE = @LOTE AND NRITEM = @NR_SEQUENCIA AND FK_TABELA_PRECO_PROCESSO = @FK_TABELA_PRECO_PROCESSO AND CD_TABELA = @CD_TABELA AND DS_TABELA = @DS_TABELA)" & vbNewLine
                glbSQL = glbSQL & "         BEGIN" & vbNewLine
                glbSQL = glbSQL & "           INSERT INTO MAPACOMPARATIVO (CDUSUARIO, DTANOPROCESSO, CDTIPOPROCESSO,CDTIPOMODALIDADE, NRPROCESSO, CDFORNECEDOR, LOTE, NRITEM, CDMATERIAL, QTDEITEMOBEJTO, QTDEITEMPROPOSTA, VLCOTACAOPROPOSTA, ITEMDESCLASSIFICADO, NRCLASSIFICACAO, INVENCEDOR, CDPORTEEMPRESA, ITEMEMPATADO, VLPRECOGLOBAL, MARCAITEM, DSPRAZOEXECUCAO, NMFANTASIA, NMFORNECEDOR, FK_TABELA_PRECO_PROCESSO, VL_PERCENTUAL_PROPOSTA, CD_TABELA, DS_TABELA)" & vbNewLine
                glbSQL = glbSQL & "           VALUES (@PARCDUSUARIO, @PARDTANOPROCESSO, @PARCDTIPOPROCESSO, @PARCDTIPOMODALIDADE, @PARNRPROCESSO, @CDFORNECEDOR, @LOTE, @NR_SEQUENCIA, 0, 0, 0, 0, 0, 9999, 0, 0,  0, 0, ' ', ' ', @NMFANTASIA, @NMFORNECEDOR, @FK_TABELA_PRECO_PROCESSO, 0, @CD_TABELA, @DS_TABELA)" & vbNewLine
                glbSQL = glbSQL & "         END" & vbNewLine
                glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "          FROM Cursor_ITENS" & vbNewLine
                glbSQL = glbSQL & "          INTO @LOTE, @FK_TABELA_PRECO_PROCESSO, @NR_SEQUENCIA, @CD_TABELA, @DS_TABELA" & vbNewLine
                glbSQL = glbSQL & "     END" & vbNewLine
                glbSQL = glbSQL & "     Close Cursor_ITENS" & vbNewLine
                ' Fetched after Cursor_ITENS is closed, so @@FETCH_STATUS again reflects
                ' Cursor_SEMPROPOSTA.
                glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
                glbSQL = glbSQL & "      FROM Cursor_SEMPROPOSTA" & vbNewLine
                glbSQL = glbSQL & "      INTO @CDFORNECEDOR, @NMFANTASIA, @NMFORNECEDOR" & vbNewLine
                glbSQL = glbSQL & "   END" & vbNewLine
                glbSQL = glbSQL & "   Close Cursor_SEMPROPOSTA" & vbNewLine
                glbSQL = glbSQL & "   DEALLOCATE Cursor_SEMPROPOSTA" & vbNewLine
                ' Cursor_ITENS exists even when Cursor_SEMPROPOSTA returned no rows, so it is
                ' deallocated here in every case to free its global name.
                glbSQL = glbSQL & "   DEALLOCATE Cursor_ITENS" & vbNewLine
                glbSQL = glbSQL & " END" & vbNewLine

                ' Runs the whole CREATE PROCEDURE script as a write statement. On failure the
                ' function returns False, and if the drop above ran, the procedure stays absent
                ' until a later call succeeds.
                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.snapWriteSql, glbPlataforma) Then Exit Function

            End If

            ' Reached when the procedure was already current or the create script ran without
            ' error.
            funCria_SP_MAPA_TABELA_PRECO_PROCESSO_OUTROS = True

        Catch excExcecao As Exception
            ' Exceptions are shown to the user as a translated error message instead of
            ' propagating. The function then returns the False set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
