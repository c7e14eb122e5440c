' Installs SP_ORGAO, a stored procedure that copies the organ, unit and department tree from a
' per-year budget database into the ORGAO table of the current database. funCria_SP_Orgao sends
' two statements in order through supCreateRecordset, using the shared connection globals
' glbDatabase, glbDataBaseODBC and glbPlataforma. The first drops any existing procedure and the
' second creates it from text built up in the shared glbSQL string. The function returns -1 when
' both statements succeed and 0 otherwise. It only creates the procedure and never runs it.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Partial Public Module modStoredProcedures
#Region "Constantes"


#End Region
    Public Function funCria_SP_Orgao() As Int16

        Try
            ' Preset to 0 so that an early Exit Function or a caught exception both report failure
            ' to the caller.
            funCria_SP_Orgao = 0

            ' Dropping first lets the later CREATE PROCEDURE run again on a database that already
            ' has the procedure, which CREATE alone would reject. sysobjects type 'P' restricts
            ' the match to stored procedures.
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_ORGAO' AND type = 'P')" & vbNewLine
            glbSQL = glbSQL & "    DROP PROCEDURE SP_ORGAO" & vbNewLine
            ' If the drop fails, the function stops before building the CREATE text and returns 0.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, AD_STATIC_CURSOR, glbPlataforma) Then Exit Function

            ' From here glbSQL holds the procedure body as a single batch. Every piece is
            ' concatenated, so a missing space or vbNewLine between pieces changes the SQL that
            ' gets compiled.
            glbSQL = "CREATE PROCEDURE SP_ORGAO AS" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANO          AS INT," & vbNewLine
            glbSQL = glbSQL & "         @CDORGAO        AS VARCHAR(12)," & vbNewLine
            glbSQL = glbSQL & "         @NAORGAO        AS VARCHAR(40)," & vbNewLine
            glbSQL = glbSQL & "         @NMORGAO        AS VARCHAR(40)," & vbNewLine
            glbSQL = glbSQL & "         @CDORGAOPAI     AS VARCHAR(12)," & vbNewLine
            glbSQL = glbSQL & "         @SGORGAO        AS VARCHAR(1)," & vbNewLine
            glbSQL = glbSQL & "         @NRNIVEL        AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @CDORGAOREDUZIDO AS INT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @EXERCICIO      AS INT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @EXIST          AS INT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @USATERCEIRONIVEL AS SMALLINT --Utiliza terceiro nível" & vbNewLine
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            ' One start row and one end row go to MENSAGEMERRO for each run, with an ATUALIZACAO
            ' or INSERIDO row for every organ in between, so that table serves as the run log.
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'ORGAO', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " --SELECIONA OS EXERCÍCIOS" & vbNewLine
            ' Each row of PARAMETROSATUALIZACAO is one exercise: a year plus the prefix of the
            ' budget database that holds that year's data.
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            ' The source database name is the prefix followed by 'CPE' and the four-digit year.
            ' Because it changes per exercise, every read from it below goes through dynamic SQL.
            glbSQL = glbSQL & "     SET @TABELA = @NMBANCOCP + 'CPE' + @ANO + '.DBO.ORGAOUNIDADE'" & vbNewLine
            ' The cursor is declared inside EXEC, so it must be GLOBAL. A LOCAL cursor would
            ' disappear when the dynamic batch ends, and the OPEN that follows could not see it.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE GLBCursor_TERCEIRONIVEL CURSOR GLOBAL FORWARD_ONLY FOR SELECT (CASE WHEN NRMASCARADEPARTAMENTO > 0 AND IDUSADEPARTAMENTO = ''S'' THEN -1 ELSE 0 END) FROM ' + @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSORCAMENTO '" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN GLBCursor_TERCEIRONIVEL" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT FROM GLBCursor_TERCEIRONIVEL" & vbNewLine
            ' @USATERCEIRONIVEL becomes -1 only when the year uses a department mask width above
            ' zero and IDUSADEPARTAMENTO is 'S'. If the parameter table has no row, the FETCH
            ' assigns nothing and the variable keeps its earlier value.
            glbSQL = glbSQL & "     INTO @USATERCEIRONIVEL" & vbNewLine
            glbSQL = glbSQL & "     Close GLBCursor_TERCEIRONIVEL" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE GLBCursor_TERCEIRONIVEL" & vbNewLine
            glbSQL = glbSQL & "  --SELECIONA E INSERE A MÁSCARA DO ÓRGÃOS PRO EXERCÍCIO " & vbNewLine
            ' Checks whether MASCARA already has a row for this exercise. The year is concatenated
            ' as a number, so no quotes are needed.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE GLBCursor_MASC CURSOR GLOBAL FORWARD_ONLY FOR SELECT EXERCICIO FROM MASCARA WHERE EXERCICIO ='+ @ANO" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN GLBCursor_MASC" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "     FROM GLBCursor_MASC" & vbNewLine
            glbSQL = glbSQL & "      INTO @EXERCICIO" & vbNewLine
            ' A mask row is inserted only when the check cursor returned no row, so rerunning the
            ' procedure does not duplicate it.
            glbSQL = glbSQL & "      IF NOT @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "         BEGIN" & vbNewLine
            glbSQL = glbSQL & "             SET @SQL =  'INSERT INTO MASCARA (EXERCICIO, DSMASCARA) (SELECT ' + @ANO +' AS EXERCICIO, ' +" & vbNewLine
            ' The mask is always two '#' for the organ, then one '#' per unit digit and one per
            ' department digit. With unit width 3 and department width 2 it becomes '##.###.##'.
            glbSQL = glbSQL & "                         'REPLICATE(''#'', 2) + ''.''+  REPLICATE(''#'', NRMASCARAUNIDADE) + ''.'' + REPLICATE(''#'', NRMASCARADEPARTAMENTO) AS DSMASCARA ' +" & vbNewLine
            glbSQL = glbSQL & "                         'FROM '+ @NMBANCOCP + 'CPE' + @ANO +'.DBO.PARAMETROSORCAMENTO )'" & vbNewLine
            glbSQL = glbSQL & "             EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "         END" & vbNewLine
            glbSQL = glbSQL & "     CLOSE GLBCursor_MASC" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE GLBCursor_MASC" & vbNewLine
            glbSQL = glbSQL & "     -- Obtém os parâmetros de formatação da máscara" & vbNewLine
            ' The mask widths are read in the same dynamic batch that declares glbCursor_ORG. The
            ' cursor's query picks up their values when it is declared, and the OPEN runs later,
            ' outside that batch.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE @NRMASCARAORGAO        AS SMALLINT ' +" & vbNewLine
            glbSQL = glbSQL & "                'DECLARE @NRMASCARAUNIDADE      AS SMALLINT ' +" & vbNewLine
            glbSQL = glbSQL & "                'DECLARE @NRMASCARADEPARTAMENTO AS SMALLINT ' +" & vbNewLine
            glbSQL = glbSQL & "                'SELECT @NRMASCARAORGAO = 2, @NRMASCARAUNIDADE = NRMASCARAUNIDADE, @NRMASCARADEPARTAMENTO = NRMASCARADEPARTAMENTO FROM ' + @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSORCAMENTO ' +" & vbNewLine
            glbSQL = glbSQL & "     -- Declara o cursor global com os dados do CP" & vbNewLine
            glbSQL = glbSQL & "                'DECLARE glbCursor_ORG CURSOR GLOBAL FORWARD_ONLY FOR ' +" & vbNewLine
            glbSQL = glbSQL & "                'SELECT ' +  @ANO + ' AS DTANO, ' +" & vbNewLine
            ' STR right-aligns each part to its mask width and REPLACE turns the padding spaces
            ' into zeros. With unit width 3 and department width 2, organ 5, unit 12, department 0
            ' gives ' 5' + ' 12', which becomes '05012'. STR returns asterisks if a code has more
            ' digits than its width.
            glbSQL = glbSQL & "                'CAST(CASE WHEN CDUNIDADE = 0 THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO), '' '', ''0'') WHEN (CDUNIDADE > 0) AND (CDDEPARTAMENTO = 0) THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + STR(CDUNIDADE, @NRMASCARAUNIDADE), '' '', ''0'') ELSE REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + STR(CDUNIDADE, @NRMASCARAUNIDADE) + STR(CDDEPARTAMENTO, @NRMASCARADEPARTAMENTO), '' '', ''0'') END AS VARCHAR(12)) AS CDORGAO, ' +" & vbNewLine
            glbSQL = glbSQL & "                'DSORGAOUNIDADE AS NAORGAO, ' +" & vbNewLine
            glbSQL = glbSQL & "                'DSORGAOUNIDADE AS NMORGAO, ' +" & vbNewLine
            ' The parent is the code of the level above: '0' for an organ, the two-digit organ for
            ' a unit, and organ plus unit for a department. In the example above the parent is
            ' '05'.
            glbSQL = glbSQL & "                'CAST(CASE WHEN CDUNIDADE = 0 THEN ''0'' WHEN (CDUNIDADE > 0) AND (CDDEPARTAMENTO = 0) THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO), '' '', ''0'') ELSE REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + STR(CDUNIDADE, @NRMASCARAUNIDADE), '' '', ''0'') END AS VARCHAR(12)) AS CDORGAOPAI, ' +" & vbNewLine
            glbSQL = glbSQL & "                '''0'' AS SGORGAO, ' +" & vbNewLine
            ' Level 1 is an organ (unit 0), level 2 is a unit without a department, and level 3 is
            ' a department.
            glbSQL = glbSQL & "                'CASE WHEN CDUNIDADE = 0 THEN  1 WHEN CDUNIDADE > 0 AND CDDEPARTAMENTO = 0 THEN  2 WHEN CDDEPARTAMENTO > 0 THEN 3 END AS NRNIVEL ' +" & vbNewLine
            glbSQL = glbSQL & "                'FROM  ' + @TABELA + " & vbNewLine
            ' Only source rows with IDSITUACAO = 0 are copied.
            glbSQL = glbSQL & "                ' WHERE IDSITUACAO = 0 '" & vbNewLine
            ' When the year does not use the third level, departments are left out, so only levels
            ' 1 and 2 reach ORGAO.
            glbSQL = glbSQL & "                IF NOT @USATERCEIRONIVEL = -1" & vbNewLine
            glbSQL = glbSQL & "                  BEGIN" & vbNewLine
            glbSQL = glbSQL & "                    SET @SQL = @SQL + ' AND CDDEPARTAMENTO = 0'" & vbNewLine
            glbSQL = glbSQL & "                  END" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_ORG" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_ORG" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDORGAO, @NAORGAO, @NMORGAO, @CDORGAOPAI, @SGORGAO, @NRNIVEL" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --VERIFICA SE O ORGAO EXISTE" & vbNewLine
            ' The existence check is keyed on year plus formatted code, so a code that already
            ' exists is updated in place and any other code is inserted.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "         SELECT CDORGAO FROM ORGAO" & vbNewLine
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "         AND CDORGAO = @CDORGAO" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A ORGAO, SERÁ ATUALIZADA" & vbNewLine
            glbSQL = glbSQL & "                 UPDATE ORGAO SET NAORGAO = @NAORGAO," & vbNewLine
            glbSQL = glbSQL & "                 NMORGAO = @NMORGAO," & vbNewLine
            glbSQL = glbSQL & "                 CDORGAOPAI = @CDORGAOPAI," & vbNewLine
            glbSQL = glbSQL & "                 SGORGAO = @SGORGAO," & vbNewLine
            glbSQL = glbSQL & "                 NRNIVEL = @NRNIVEL" & vbNewLine
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "                 AND CDORGAO = @CDORGAO" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'ORGAO', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDORGAO=' + CAST(@CDORGAO AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         ELSE -- A ORGAO NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 -- Obtém a última seqüência do código reduzido (por Ano)" & vbNewLine
            ' The short code continues per year from the highest existing value. The first organ
            ' of a year gets 1, because COALESCE turns the empty MAX into 0.
            glbSQL = glbSQL & "                 SELECT @CDORGAOREDUZIDO = COALESCE(MAX(CDORGAOREDUZIDO), 0) + 1" & vbNewLine
            glbSQL = glbSQL & "                   FROM ORGAO" & vbNewLine
            glbSQL = glbSQL & "                  WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO ORGAO (DTANO, CDORGAO, NAORGAO, NMORGAO, CDORGAOPAI, SGORGAO, NRNIVEL, CDORGAOREDUZIDO)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDORGAO, @NAORGAO, @NMORGAO, @CDORGAOPAI, @SGORGAO, @NRNIVEL, @CDORGAOREDUZIDO)" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'ORGAO', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDORGAO=' + CAST(@CDORGAO AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' Cursor_EXIST is LOCAL and declared again on every pass of the organ loop, so it must
            ' be closed and deallocated here before the next DECLARE with the same name.
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_ORG" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDORGAO, @NAORGAO, @NMORGAO, @CDORGAOPAI, @SGORGAO, @NRNIVEL" & vbNewLine
            glbSQL = glbSQL & "     END --FECHA BEGIN ORGAO" & vbNewLine
            ' The global organ cursor is released before the next exercise, which declares it
            ' again under the same name.
            glbSQL = glbSQL & "     Close glbCursor_ORG" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_ORG" & vbNewLine

            ' Advancing the exercise cursor last makes each year's mask, organ and log work finish
            ' before the next year starts.
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine

            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'ORGAO', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine

            ' The exercise cursor is released only after the final log row, when no more years
            ' remain.
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            ' Sends the assembled CREATE PROCEDURE text. On failure supRollback is called and the
            ' function returns 0, with the old procedure already dropped.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, AD_STATIC_CURSOR, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            ' -1 is the success value for callers of this function.
            funCria_SP_Orgao = -1

        Catch ex As Exception
            ' Errors are shown to the user through the translated message instead of being
            ' rethrown, and the function then returns the 0 set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
End Module
