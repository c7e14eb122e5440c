' Creates or replaces the SQL Server stored procedure SP_DESPESA, which copies expense rows from
' per-year source databases into the local DESPESA table. The old procedure is dropped in one call
' and the new procedure text is then built in the shared glbSQL string and run in a second call.
' When the procedure runs, an outer cursor walks the configured exercise years. For each year it
' reads the institution type, then runs two dynamically declared cursors, one for primary expenses
' and one for secondary expenses. Each fetched row updates the matching DESPESA row or inserts a
' new one, and every step is logged to MENSAGEMERRO.
Imports SULibrary

Partial Public Module modStoredProcedures

    ''' <summary>
    ''' The result is Boolean converted to Int16. Success therefore gives -1 (True), while failure
    ''' or an exception gives 0 (False).
    ''' </summary>
    Public Function funCria_SP_Despesa() As Int16

        Try

            ' The result starts as False, so every Exit Function and the Catch path return 0
            ' unless the final assignment is reached.
            funCria_SP_Despesa = False

            ' The drop runs in its own call because CREATE PROCEDURE must be the only statement in
            ' its batch. IF EXISTS lets a first install pass when no procedure exists yet.
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_DESPESA' AND type = 'P')"
            glbSQL = glbSQL & "    DROP PROCEDURE SP_DESPESA"

            ' If the drop fails, the function stops before building the new text and returns 0.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.AsSR_SNAPSHOT, glbPlataforma) Then
                Exit Function
            End If

            ' The procedure takes no parameters; all its input comes from PARAMETROSATUALIZACAO
            ' and the source databases. Fragments without vbNewLine are joined directly, so each
            ' one needs its own leading space to keep tokens apart.
            glbSQL = "CREATE PROCEDURE SP_DESPESA AS"
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(140)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            ' These fourteen row variables match, in count and order, the SELECT lists of both
            ' dynamic cursors and all four FETCH INTO lists. Adding or moving a column means
            ' changing all six places together.
            glbSQL = glbSQL & " DECLARE @DTANO          AS INT," & vbNewLine
            glbSQL = glbSQL & "     @CDDESPESA                  AS INT,"
            glbSQL = glbSQL & "     @CDORGAO                    AS VARCHAR(12),"
            glbSQL = glbSQL & "     @CDORGAOREDUZIDO            AS VARCHAR(6),"
            glbSQL = glbSQL & "     @CDFUNCAO                   AS SMALLINT,"
            glbSQL = glbSQL & "     @CDPROGRAMA                 AS SMALLINT,"
            glbSQL = glbSQL & "     @CDSUBPROGRAMA              AS SMALLINT,"
            glbSQL = glbSQL & "     @CDDESTINO                  AS SMALLINT,"
            glbSQL = glbSQL & "     @CDPROJETOATIVIDADE         AS SMALLINT,"
            glbSQL = glbSQL & "     @CDSUBPROJETOSUBATIVIDADE   AS SMALLINT,"
            glbSQL = glbSQL & "     @CDCATEGORIAECONOMICA       AS VARCHAR(12),"
            glbSQL = glbSQL & "     @ININCORPORACAOPATRIMONIAL  AS VARCHAR(1),"
            glbSQL = glbSQL & "     @CDFONTERECURSO             AS INT,"
            glbSQL = glbSQL & "     @CDAPLICACAO                AS INT,"
            glbSQL = glbSQL & "     @CDUNIDADEGESTORA           AS SMALLINT,"
            glbSQL = glbSQL & "     @TIPOINSTITUICAO            AS SMALLINT,"
            glbSQL = glbSQL & "     @IDTIPOINSTITUICAO          AS SMALLINT" & vbNewLine
            ' @EXIST only receives the result of the existence probe. Its value is never read;
            ' only @@FETCH_STATUS matters.
            glbSQL = glbSQL & " DECLARE @EXIST          AS INT" & vbNewLine
            ' The whole dynamic cursor text, plus the optional IDFORMACONTABILIZACAO filter, must
            ' fit in these 8000 characters.
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            ' Fixing the session language keeps language-dependent conversions and messages the
            ' same whatever the caller's login default is.
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            ' NOCOUNT suppresses the row-count message that each UPDATE and INSERT in the loops
            ' would otherwise send back.
            glbSQL = glbSQL & " SET NOCOUNT ON  " & vbNewLine
            ' This start marker, together with the final marker written after the loop, brackets
            ' the per-row log entries of one run.
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL = glbSQL & " VALUES(GETDATE(), 'DESPESA', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR"
            ' Only exercise years up to 2012 are processed. Each row supplies the year and the
            ' name prefix used to build the source database names.
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO WHERE DTANOEXERCICIO <= 2012" & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER"
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            ' The outer loop runs once per exercise row; the FETCH at the end of the loop body
            ' advances it.
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) " & vbNewLine
            ' For a prefix P and year 2010, @ANO is '2010' and @TABELA is 'PCPE2010.DBO.'. Table
            ' names such as DESPESA are appended directly after the trailing dot.
            glbSQL = glbSQL & "     SET @TABELA = @NMBANCOCP + 'CPE' + @ANO +'.DBO.'" & vbNewLine
            ' The cursor is GLOBAL because it is declared inside EXEC. A LOCAL cursor would
            ' disappear when the dynamic batch ends, before the OPEN below could use it.
            glbSQL = glbSQL & " SET @SQL = 'DECLARE Cursor_CPC CURSOR GLOBAL FORWARD_ONLY FOR " & _
                                           " SELECT idTipoInstituicao FROM ' + @NMBANCOCP + 'CPC.DBO.PARAMETROS'" & vbNewLine
            glbSQL = glbSQL & " EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "  OPEN Cursor_CPC"
            glbSQL = glbSQL & "  FETCH NEXT"
            glbSQL = glbSQL & "   From Cursor_CPC"
            glbSQL = glbSQL & "   INTO @TIPOINSTITUICAO" & vbNewLine
            ' When PARAMETROS returns no row, @IDTIPOINSTITUICAO keeps its previous value, which
            ' is NULL for the first exercise. A NULL value makes the later IF test false.
            glbSQL = glbSQL & "   IF  @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         SET  @IDTIPOINSTITUICAO = @TIPOINSTITUICAO" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine
            ' The cursor is closed and deallocated inside the loop so that the next exercise can
            ' declare a global cursor with the same name again.
            glbSQL = glbSQL & "    Close Cursor_CPC" & vbNewLine
            glbSQL = glbSQL & "    DEALLOCATE Cursor_CPC" & vbNewLine
            ' The mask variables are set in the same dynamic batch, before the DECLARE, because
            ' variables in a cursor's SELECT are fixed when the cursor is declared. The órgão
            ' width is always 2; the unit and department widths come from that year's
            ' PARAMETROSORCAMENTO.
            glbSQL = glbSQL & "     SET @SQL =  'DECLARE @NRMASCARAORGAO        AS SMALLINT ' +"
            glbSQL = glbSQL & "                 'DECLARE @NRMASCARAUNIDADE      AS SMALLINT ' +"
            glbSQL = glbSQL & "                 'DECLARE @NRMASCARADEPARTAMENTO AS SMALLINT ' +"
            glbSQL = glbSQL & "                 'SELECT @NRMASCARAORGAO = 2, @NRMASCARAUNIDADE = NRMASCARAUNIDADE, @NRMASCARADEPARTAMENTO = NRMASCARADEPARTAMENTO FROM ' + @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSORCAMENTO ' + " & vbNewLine
            glbSQL = glbSQL & "                 'DECLARE glbCursor_DESP CURSOR GLOBAL FORWARD_ONLY FOR ' +" & vbNewLine
            glbSQL = glbSQL & "                 'SELECT ' +  @ANO + ' AS DTANO, CDDESPESA, ' +" & vbNewLine
            ' STR right-aligns each part in its mask width, and REPLACE turns the padding spaces
            ' into zeros. With masks 2/2/2, CDORGAO 3 with CDUNIDADE 0 gives '03'. CDUNIDADE 5
            ' with CDDEPARTAMENTO 0 gives '0305', and CDDEPARTAMENTO 1 gives '030501'.
            glbSQL = glbSQL & "                 'CAST(CASE WHEN CDUNIDADE = 0 THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO), '' '', ''0'') " & _
                                                "WHEN (CDUNIDADE > 0) AND (CDDEPARTAMENTO = 0) THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + " & _
                                                "STR(CDUNIDADE, @NRMASCARAUNIDADE), '' '', ''0'') ELSE " & _
                                                "REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + STR(CDUNIDADE, @NRMASCARAUNIDADE) + " & _
                                                "STR(CDDEPARTAMENTO, @NRMASCARADEPARTAMENTO), '' '', ''0'') END AS VARCHAR(12)) AS CDORGAO, ' +"
            glbSQL = glbSQL & "                 'CDFUNCAO, CDPROGRAMA, CDSUBPROGRAMA, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, '+" & vbNewLine
            ' The seven category levels are zero-padded to widths 1,1,2,2,2,2,2, which totals 12
            ' characters to match @CDCATEGORIAECONOMICA. Levels 3,3,90,30,0,0,0 give
            ' '339030000000'.
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel1, 1), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel2, 1), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel3, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel4, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel5, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel6, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel7, 2), '' '', ''0'') AS CATEGORIAECONOMICA, ' +" & vbNewLine
            glbSQL = glbSQL & "                 'IDINCORPORACAOPATRIMONIAL, CDFONTERECURSO, CDAPLICACAO, DESPESA.CDUNIDADEGESTORA ' +" & vbNewLine
            ' The comma join with the WHERE equality acts as an inner join, so expenses whose
            ' management unit is missing from UNIDADEGESTORA are skipped.
            glbSQL = glbSQL & "                 'FROM  '+ @TABELA + 'DESPESA AS DESPESA, '+ @TABELA + 'UNIDADEGESTORA AS UNIDADEGESTORA ' +" & vbNewLine
            glbSQL = glbSQL & "                 'WHERE DESPESA.CDUNIDADEGESTORA = UNIDADEGESTORA.CDUNIDADEGESTORA ' +" & vbNewLine
            ' Rows with category level 1 equal to 7 or 9 are excluded from the primary pass.
            glbSQL = glbSQL & "                 'AND DESPESA.CDCATEGORIANIVEL1 <> 7 ' + " & vbNewLine
            ' A primary expense that has a secondary expense with the same unit and code is left
            ' out here. Its data arrives through the secondary pass instead.
            glbSQL = glbSQL & "                 'AND NOT EXISTS ' +" & vbNewLine
            glbSQL = glbSQL & "                 '(SELECT DESPESASECUNDARIA.CDDESPESA ' +" & vbNewLine
            glbSQL = glbSQL & "                 'FROM ' + @TABELA + 'DESPESASECUNDARIA  AS DESPESASECUNDARIA ' +" & vbNewLine
            glbSQL = glbSQL & "                 'WHERE DESPESASECUNDARIA.CDUNIDADEGESTORA = DESPESA.CDUNIDADEGESTORA ' +" & vbNewLine
            glbSQL = glbSQL & "                 'AND DESPESASECUNDARIA.CDDESPESA = DESPESA.CDDESPESA) ' +" & vbNewLine
            glbSQL = glbSQL & "                 'AND DESPESA.CDCATEGORIANIVEL1 <> 9'" & vbNewLine
            ' For institution type 1, only management units with IDFORMACONTABILIZACAO = 1 are
            ' read. The clause is appended after the cursor text because it extends the final
            ' WHERE.
            glbSQL = glbSQL & "                 IF @IDTIPOINSTITUICAO = 1"
            glbSQL = glbSQL & "                     BEGIN"
            glbSQL = glbSQL & "                         SET @SQL = @SQL  + ' AND UNIDADEGESTORA.IDFORMACONTABILIZACAO = 1'"
            glbSQL = glbSQL & "                     END"
            ' The EXEC only declares the global cursor. It is opened and read in the procedure's
            ' own scope.
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_DESP" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_DESP"
            glbSQL = glbSQL & "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            ' This probe checks whether DESPESA already holds the year and expense code, which
            ' decides between the update and insert branches.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR"
            glbSQL = glbSQL & "         SELECT CDDESPESA FROM DESPESA"
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "         AND CDDESPESA = @CDDESPESA" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN  " & vbNewLine
            ' The formatted CDORGAO is translated into the reduced órgão code stored in DESPESA.
            ' The formatted code itself is never written.
            glbSQL = glbSQL & "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "                 AND CDORGAO = @CDORGAO" & vbNewLine
            glbSQL = glbSQL & " " & vbNewLine
            ' The key columns DTANO and CDDESPESA are used only in the WHERE clause, so an
            ' existing row keeps its identity while all its other fields are refreshed.
            glbSQL = glbSQL & "                 UPDATE DESPESA SET CDFUNCAO = @CDFUNCAO,"
            glbSQL = glbSQL & "                 CDPROGRAMA = @CDPROGRAMA,"
            glbSQL = glbSQL & "                 CDSUBPROGRAMA = @CDSUBPROGRAMA,"
            glbSQL = glbSQL & "                 CDDESTINO = @CDDESTINO,"
            glbSQL = glbSQL & "                 CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE,"
            glbSQL = glbSQL & "                 CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE,"
            glbSQL = glbSQL & "                 CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA,"
            glbSQL = glbSQL & "                 ININCORPORACAOPATRIMONIAL = @ININCORPORACAOPATRIMONIAL,"
            glbSQL = glbSQL & "                 CDFONTERECURSO = @CDFONTERECURSO,"
            glbSQL = glbSQL & "                 CDAPLICACAO = @CDAPLICACAO,"
            glbSQL = glbSQL & "                 CDUNIDADEGESTORA = @CDUNIDADEGESTORA,"
            glbSQL = glbSQL & "                 CDORGAOREDUZIDO = @CDORGAOREDUZIDO"
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "                 AND CDDESPESA = @CDDESPESA" & vbNewLine
            glbSQL = glbSQL & " " & vbNewLine
            ' Each updated row gets a log entry with its year and expense code.
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'DESPESA', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         ELSE " & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "                 AND CDORGAO = @CDORGAO" & vbNewLine
            glbSQL = glbSQL & " " & vbNewLine
            ' New rows receive the same fields as the UPDATE, with the key columns added.
            glbSQL = glbSQL & "                 INSERT INTO DESPESA (DTANO, CDDESPESA, CDORGAOREDUZIDO, CDFUNCAO, CDPROGRAMA, CDSUBPROGRAMA, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, CDCATEGORIAECONOMICA, ININCORPORACAOPATRIMONIAL, CDFONTERECURSO, CDAPLICACAO, CDUNIDADEGESTORA)"
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDDESPESA, @CDORGAOREDUZIDO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA)" & vbNewLine
            glbSQL = glbSQL & " " & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'DESPESA', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' The probe cursor is released on every row because its LOCAL name is declared again
            ' on the next iteration, and a duplicate declaration would fail.
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_DESP"
            glbSQL = glbSQL & "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA" & vbNewLine
            glbSQL = glbSQL & "     END " & vbNewLine
            ' The global cursor is released before the secondary pass and before the next exercise
            ' redeclares it.
            glbSQL = glbSQL & "     Close glbCursor_DESP" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_DESP" & vbNewLine

            ' The secondary pass repeats the mask and cursor construction but reads
            ' DESPESASECUNDARIA.
            glbSQL = glbSQL & "      SET @SQL = 'DECLARE @NRMASCARAORGAO        AS SMALLINT ' +"
            glbSQL = glbSQL & "                 'DECLARE @NRMASCARAUNIDADE      AS SMALLINT ' +"
            glbSQL = glbSQL & "                 'DECLARE @NRMASCARADEPARTAMENTO AS SMALLINT ' +" & vbNewLine
            glbSQL = glbSQL & "                 'SELECT @NRMASCARAORGAO = 2, @NRMASCARAUNIDADE = NRMASCARAUNIDADE, @NRMASCARADEPARTAMENTO = NRMASCARADEPARTAMENTO FROM ' + @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSORCAMENTO ' +" & vbNewLine
            glbSQL = glbSQL & "                 'DECLARE glbCursor_DESPSEC CURSOR GLOBAL FORWARD_ONLY FOR ' +" & vbNewLine
            ' The secondary code is aliased as CDDESPESA so it fits the same FETCH INTO list and
            ' is matched against the DESPESA key.
            glbSQL = glbSQL & "                 'SELECT ' +  @ANO + ' AS DTANO, CDDESPESASECUNDARIA AS CDDESPESA, ' +"
            glbSQL = glbSQL & "                 'CAST(CASE WHEN CDUNIDADE = 0 THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO), '' '', ''0'') " & _
                                                "WHEN (CDUNIDADE > 0) AND (CDDEPARTAMENTO = 0) THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + " & _
                                                "STR(CDUNIDADE, @NRMASCARAUNIDADE), '' '', ''0'') ELSE " & _
                                                "REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + STR(CDUNIDADE, @NRMASCARAUNIDADE) + " & _
                                                "STR(CDDEPARTAMENTO, @NRMASCARADEPARTAMENTO), '' '', ''0'') END AS VARCHAR(12)) AS CDORGAO, ' +" & vbNewLine
            glbSQL = glbSQL & "                 'CDFUNCAO, CDPROGRAMA, CDSUBPROGRAMA, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, '+" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel1, 1), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel2, 1), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel3, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel4, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel5, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel6, 2), '' '', ''0'') + ' +" & vbNewLine
            glbSQL = glbSQL & "                 'REPLACE(STR(CdCategoriaNivel7, 2), '' '', ''0'') AS CATEGORIAECONOMICA, ' +" & vbNewLine
            ' The tripled quotes place the literal ' ' in the dynamic query, so secondary rows
            ' store a single space as the incorporation flag.
            glbSQL = glbSQL & "                 ''' '' AS IDINCORPORACAOPATRIMONIAL, CDFONTERECURSO, CDAPLICACAO, DESPESA.CDUNIDADEGESTORA ' +" & vbNewLine
            glbSQL = glbSQL & "                 'FROM  '+ @TABELA + 'DESPESASECUNDARIA AS DESPESA, '+ @TABELA + 'UNIDADEGESTORA AS UNIDADEGESTORA ' +" & vbNewLine
            glbSQL = glbSQL & "                 'WHERE DESPESA.CDUNIDADEGESTORA = UNIDADEGESTORA.CDUNIDADEGESTORA ' + " & vbNewLine
            ' Unlike the primary pass, this pass excludes only category level 1 equal to 9.
            glbSQL = glbSQL & "                 'AND DESPESA.CDCATEGORIANIVEL1 <> 9 ' " & vbNewLine
            glbSQL = glbSQL & "                 IF @IDTIPOINSTITUICAO = 1" & vbNewLine
            glbSQL = glbSQL & "                     BEGIN" & vbNewLine
            glbSQL = glbSQL & "                         SET @SQL = @SQL  + ' AND UNIDADEGESTORA.IDFORMACONTABILIZACAO = 1'" & vbNewLine
            glbSQL = glbSQL & "                     END" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_DESPSEC" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_DESPSEC"
            glbSQL = glbSQL & "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            ' The probe searches DESPESA itself. A secondary code that equals an existing expense
            ' code for the same year therefore updates that row rather than adding a new one.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR"
            glbSQL = glbSQL & "         SELECT CDDESPESA FROM DESPESA"
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "         AND CDDESPESA = @CDDESPESA" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST"
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN " & vbNewLine
            glbSQL = glbSQL & "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "                 AND CDORGAO = @CDORGAO" & vbNewLine
            glbSQL = glbSQL & " " & vbNewLine
            glbSQL = glbSQL & "                 UPDATE DESPESA SET CDFUNCAO = @CDFUNCAO,"
            glbSQL = glbSQL & "                 CDPROGRAMA = @CDPROGRAMA,"
            glbSQL = glbSQL & "                 CDSUBPROGRAMA = @CDSUBPROGRAMA,"
            glbSQL = glbSQL & "                 CDDESTINO = @CDDESTINO,"
            glbSQL = glbSQL & "                 CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE,"
            glbSQL = glbSQL & "                 CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE,"
            glbSQL = glbSQL & "                 CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA,"
            glbSQL = glbSQL & "                 ININCORPORACAOPATRIMONIAL = @ININCORPORACAOPATRIMONIAL,"
            glbSQL = glbSQL & "                 CDFONTERECURSO = @CDFONTERECURSO,"
            glbSQL = glbSQL & "                 CDAPLICACAO = @CDAPLICACAO,"
            glbSQL = glbSQL & "                 CDUNIDADEGESTORA = @CDUNIDADEGESTORA,"
            glbSQL = glbSQL & "                 CDORGAOREDUZIDO = @CDORGAOREDUZIDO"
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "                 AND CDDESPESA = @CDDESPESA" & vbNewLine
            ' Secondary rows are logged with DSFUNCAO 'DESPESA SECUNDARIA', which separates them
            ' from primary rows in MENSAGEMERRO.
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'DESPESA SECUNDARIA', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         ELSE " & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO"
            glbSQL = glbSQL & "                 AND CDORGAO = @CDORGAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO DESPESA (DTANO, CDDESPESA, CDORGAOREDUZIDO, CDFUNCAO, CDPROGRAMA, CDSUBPROGRAMA, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, CDCATEGORIAECONOMICA, ININCORPORACAOPATRIMONIAL, CDFONTERECURSO, CDAPLICACAO, CDUNIDADEGESTORA)"
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDDESPESA, @CDORGAOREDUZIDO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA)" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'DESPESA SECUNDARIA', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST"
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_DESPSEC"
            glbSQL = glbSQL & "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA" & vbNewLine
            glbSQL = glbSQL & "     END " & vbNewLine
            glbSQL = glbSQL & "     Close glbCursor_DESPSEC" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_DESPSEC" & vbNewLine
            'EXER
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER"
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END " & vbNewLine
            'FINALIZA ATUALIZAÇÃO
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            ' The final marker is written after all exercises, so a run without it in the log did
            ' not reach the end.
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM) VALUES(GETDATE(), 'DESPESA', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " " & vbNewLine
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            ' The outer cursor is closed only after the loop ends, once @@FETCH_STATUS is no
            ' longer 0.
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            ' This call runs the CREATE PROCEDURE text itself. On failure, supRollback is called
            ' and the function returns 0, and at that point the old procedure has already been
            ' dropped.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.AsSR_SNAPSHOT, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            ' True is reached only when both the drop and the create calls succeed.
            funCria_SP_Despesa = True

        Catch ex As Exception

            ' The error is shown to the user as a translated message, and the function returns the
            ' 0 set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

End Module
