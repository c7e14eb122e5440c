' Installs two SQL Server stored procedures, SP_FONTERECURSO and SP_FUNCAO, by building their
' T-SQL text in the module-level glbSQL string and running it through supCreateRecordset. Each
' installer sends two batches in order: a conditional DROP of any existing procedure, then the
' CREATE PROCEDURE, which SQL Server requires to be the first statement of its own batch. Once
' run, each procedure loops over every row of PARAMETROSATUALIZACAO, reads a per-year source table
' in another database through a dynamically declared global cursor, and upserts into the matching
' local table keyed by year and code. Start, end and every insert or update are logged as rows in
' MENSAGEMERRO. glbSQL is overwritten by each call, so its contents after a call hold only the
' last batch sent.
Imports SULibrary

Partial Public Module modStoredProcedures
    ''' <summary>
    ''' Returns 0 on any failure and -1 on success, the VB True value, so callers can test the
    ''' result as a Boolean.
    ''' </summary>
    Public Function funCria_SP_FonteRecurso() As Int16

        Try

            ' Set first so that every early Exit Function and every caught exception leaves the
            ' result at 0.
            funCria_SP_FonteRecurso = 0

            '***********************************************************************************************************************************
            'APAGA A PROCEDURE SE JÁ EXISTIR
            '***********************************************************************************************************************************

            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_FONTERECURSO' AND type = 'P')" & vbCrLf
            glbSQL = glbSQL & "    DROP PROCEDURE SP_FONTERECURSO" & vbCrLf

            ' If the DROP batch fails, the function returns 0 without calling supRollback, unlike
            ' a failure of the CREATE batch below.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Function
            End If

            '***********************************************************************************************************************************
            'CRIA A PROCEDURE
            '***********************************************************************************************************************************

            glbSQL = "CREATE PROCEDURE SP_FONTERECURSO AS" & vbCrLf
            ' The inline "--" remarks in these DECLARE fragments end with vbCrLf; without the line
            ' break they would comment out whatever fragment is appended next.
            glbSQL = glbSQL & " -- Define as variáveis utilizadas no processamento" & vbCrLf
            glbSQL = glbSQL & " DECLARE @CDFONTERECURSO      AS INT           -- Armazena o conteúdo do campo dsFonteRecurso da tabela FONTERECURSO (LC)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @CDCONVENIO          AS FLOAT " & vbCrLf
            glbSQL = glbSQL & " DECLARE @DSFONTERECURSO      AS VARCHAR(50)   -- Armazena o conteúdo do campo dsFonteRecurso da tabela FONTERECURSO (LC)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @EXERCICIO           AS VARCHAR(4)    -- Armazena o Exercício que será trabalhado (loop interno)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @SQL                 AS VARCHAR(1000) -- Armazena a instrução que gera o cursor Global" & vbCrLf
            glbSQL = glbSQL & " DECLARE @CDFONTERECURSOTCE   AS INT           -- Armazena o conteúdo do campo cdFonteRecursoTC da tabela FONTERECURSO (LC)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @CDORIGEMRECURSO     AS INT           -- Armazena o conteúdo do campo idTIpoVinculo na tabela FONTERECURSO (LC)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130) -- Armazena o nome do banco no CP " & vbCrLf
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120) -- Armazena o nome da Tabela " & vbCrLf
            ' This fragment has no vbCrLf, so SET NOCOUNT ON lands on the same line; T-SQL accepts
            ' that because statements only need whitespace between them.
            glbSQL = glbSQL & "SET LANGUAGE us_english"

            glbSQL = glbSQL & " SET NOCOUNT ON" & vbCrLf
            glbSQL = glbSQL & " -- Insere informações no LOG de atualização" & vbCrLf
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            glbSQL = glbSQL & "      VALUES(GETDATE(), 'FONTERECURSO', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbCrLf
            ' The outer cursor makes one pass per PARAMETROSATUALIZACAO row, giving the exercise
            ' year and the prefix of the source database; if the table is empty, only the start
            ' and end log rows are written.
            glbSQL = glbSQL & "  DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbCrLf
            glbSQL = glbSQL & "  SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbCrLf
            glbSQL = glbSQL & "  OPEN Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & "  FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "   From Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & "   INTO @EXERCICIO, @NMBANCOCP" & vbCrLf
            glbSQL = glbSQL & "  WHILE @@FETCH_STATUS = 0" & vbCrLf
            glbSQL = glbSQL & " BEGIN" & vbCrLf
            ' The three-part name is built from the prefix, so a prefix of 'PM' gives
            ' PMCPC.DBO.FONTERECURSO.
            glbSQL = glbSQL & "    SET @TABELA = @NMBANCOCP + 'CPC.DBO.FONTERECURSO'" & vbCrLf
            glbSQL = glbSQL & "    -- Cria o cursor Global que conterá as informações da tabela FONTERECURSO do CPC (por exercício)" & vbCrLf
            ' Dynamic SQL is needed because the table name varies. The cursor is GLOBAL because a
            ' LOCAL cursor declared inside EXEC would vanish when that batch ends. Fragments 53 to
            ' 56 carry no line breaks, so the select list ends up on one line.
            glbSQL = glbSQL & "    SET @SQL = 'DECLARE glbCursor_FON CURSOR GLOBAL FORWARD_ONLY FOR SELECT CDFONTERECURSO, LEFT(DSFONTERECURSO, 40) AS DSFONTERECURSO,"
            ' Non-numeric CDCONVENIO values are turned into 0, and rows whose CDCONVENIO is a
            ' single dot are excluded by the WHERE clause.
            glbSQL = glbSQL & "        CASE WHEN ISNUMERIC(CDCONVENIO) = 1 THEN CDCONVENIO ELSE 0 END AS CDCONVENIO,"
            glbSQL = glbSQL & "        CDFONTERECURSOTC, IDTIPOVINCULO"
            glbSQL = glbSQL & " FROM ' +" & vbCrLf
            glbSQL = glbSQL & " @TABELA +  ' WHERE CDCONVENIO <> ''.'''" & vbCrLf
            glbSQL = glbSQL & "    EXEC (@SQL)" & vbCrLf
            glbSQL = glbSQL & "    -- Abre o cursor Global para processamento" & vbCrLf
            glbSQL = glbSQL & "    OPEN glbCursor_FON" & vbCrLf
            glbSQL = glbSQL & "    -- Obtém o primeiro registro" & vbCrLf
            glbSQL = glbSQL & "    FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "     From glbCursor_FON" & vbCrLf
            ' The INTO order must match the select list. Source CDFONTERECURSOTC goes to local
            ' CDFONTERECURSOTCESC, and IDTIPOVINCULO goes to CDORIGEMRECURSO.
            glbSQL = glbSQL & "     INTO @CDFONTERECURSO, @DSFONTERECURSO, @CDCONVENIO, @CDFONTERECURSOTCE, @CDORIGEMRECURSO" & vbCrLf
            glbSQL = glbSQL & "    -- Processa todos os registros" & vbCrLf
            glbSQL = glbSQL & "    WHILE @@FETCH_STATUS = 0" & vbCrLf
            glbSQL = glbSQL & "    BEGIN" & vbCrLf
            glbSQL = glbSQL & "          -- Verifica se FONTERECURSO já se encontra cadastrada" & vbCrLf
            ' Upsert keyed by (DTANO, CDFONTERECURSO). A match is updated and logged as
            ' 'ATUALIZACAO'; otherwise the row is inserted and logged as 'INSERIDO'. For year
            ' '2020' and code 101, the log text reads 'DTANO=2020 CDFONTERECURSO=101'.
            glbSQL = glbSQL & "          IF EXISTS(SELECT 'A'" & vbCrLf
            glbSQL = glbSQL & "                      FROM FONTERECURSO" & vbCrLf
            glbSQL = glbSQL & "                     WHERE DTANO = @EXERCICIO" & vbCrLf
            glbSQL = glbSQL & "                       AND CDFONTERECURSO = @CDFONTERECURSO)" & vbCrLf
            glbSQL = glbSQL & "             BEGIN" & vbCrLf
            glbSQL = glbSQL & "                -- Atualiza informações na FONTERECURSO" & vbCrLf
            glbSQL = glbSQL & "                Update FONTERECURSO" & vbCrLf
            glbSQL = glbSQL & "                  SET DSFONTERECURSO = @DSFONTERECURSO, CDCONVENIO = @CDCONVENIO, CDFONTERECURSOTCESC = @CDFONTERECURSOTCE, CDORIGEMRECURSO = @CDORIGEMRECURSO" & vbCrLf
            glbSQL = glbSQL & "                 WHERE DTANO = @EXERCICIO" & vbCrLf
            glbSQL = glbSQL & "                   AND CDFONTERECURSO = @CDFONTERECURSO" & vbCrLf
            glbSQL = glbSQL & "     -- Insere registros na tabela de LOG de atualiação" & vbCrLf
            glbSQL = glbSQL & "                INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            glbSQL = glbSQL & "                     VALUES (GETDATE(), 'FONTERECURSO', 'ATUALIZACAO', 'DTANO=' + CAST(@EXERCICIO AS VARCHAR(4)) + ' CDFONTERECURSO=' + CAST(@CDFONTERECURSO AS VARCHAR(6)))" & vbCrLf
            glbSQL = glbSQL & "             End" & vbCrLf
            glbSQL = glbSQL & "          Else" & vbCrLf
            glbSQL = glbSQL & "             BEGIN" & vbCrLf
            glbSQL = glbSQL & "                -- Insere informações na FONTERECURSO" & vbCrLf
            glbSQL = glbSQL & "                INSERT INTO FONTERECURSO (DTANO, CDFONTERECURSO, DSFONTERECURSO, CDCONVENIO, CDFONTERECURSOTCESC, CDORIGEMRECURSO )" & vbCrLf
            glbSQL = glbSQL & "                     VALUES (@EXERCICIO, @CDFONTERECURSO, @DSFONTERECURSO, @CDCONVENIO, @CDFONTERECURSOTCE, @CDORIGEMRECURSO)" & vbCrLf
            glbSQL = glbSQL & "                -- Insere registros na tabela de LOG de atualiação" & vbCrLf
            glbSQL = glbSQL & "                INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            glbSQL = glbSQL & "                     VALUES (GETDATE(), 'FONTERECURSO', 'INSERIDO', 'DTANO=' + CAST(@EXERCICIO AS VARCHAR(4)) + ' CDFONTERECURSO=' + CAST(@CDFONTERECURSO AS VARCHAR(6)))" & vbCrLf
            glbSQL = glbSQL & "             End" & vbCrLf
            glbSQL = glbSQL & "       -- Obtém o próximo registro" & vbCrLf
            glbSQL = glbSQL & "       FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "        From glbCursor_FON" & vbCrLf
            glbSQL = glbSQL & "        INTO @CDFONTERECURSO, @DSFONTERECURSO, @CDCONVENIO, @CDFONTERECURSOTCE, @CDORIGEMRECURSO" & vbCrLf
            glbSQL = glbSQL & "     End" & vbCrLf
            glbSQL = glbSQL & "    -- Fecha o cursor GLOBAL" & vbCrLf
            ' Closing and deallocating on every pass lets the next EXEC declare glbCursor_FON
            ' again; a global cursor with that name still allocated would make the next DECLARE
            ' fail.
            glbSQL = glbSQL & "    Close glbCursor_FON" & vbCrLf
            glbSQL = glbSQL & "    -- Desaloca os recursos do cursor GLOBAL" & vbCrLf
            glbSQL = glbSQL & "    DEALLOCATE glbCursor_FON" & vbCrLf
            ' Fragments 101 to 103 have no vbCrLf, so this FETCH and the End that closes the outer
            ' loop share one line of the procedure text.
            glbSQL = glbSQL & "    FETCH NEXT "
            glbSQL = glbSQL & "      FROM Cursor_EXER "
            glbSQL = glbSQL & "      INTO @EXERCICIO, @NMBANCOCP "
            glbSQL = glbSQL & " End" & vbCrLf
            glbSQL = glbSQL & " -- Insere informações no LOG de atualização" & vbCrLf
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            glbSQL = glbSQL & "      VALUES(GETDATE(), 'FONTERECURSO', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbCrLf
            ' The outer cursor is released only after the final log row, once the loop has run out
            ' of exercise rows.
            glbSQL = glbSQL & " Close Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbCrLf

            ' Unlike the DROP step, a failed CREATE calls supRollback before returning 0.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            ' Reached only when both batches succeeded.
            funCria_SP_FonteRecurso = -1

        Catch ex As Exception
            ' Exceptions are shown to the user and not rethrown, so the caller only sees the 0 set
            ' at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ' cria SP SP_FUNCAO
    Public Function funCria_SP_Funcao() As Int16

        Try
            funCria_SP_Funcao = 0

            '***********************************************************************************************************************************
            'APAGA A PROCEDURE SE JÁ EXISTIR
            '***********************************************************************************************************************************

            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_FUNCAO' AND type = 'P')" & vbCrLf
            glbSQL = glbSQL & "    DROP PROCEDURE SP_FUNCAO" & vbCrLf

            ' A failed DROP returns 0 without rollback, as in the function above.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Function
            End If

            '***********************************************************************************************************************************
            'CRIA A PROCEDURE
            '***********************************************************************************************************************************

            glbSQL = "CREATE PROCEDURE SP_FUNCAO AS" & vbCrLf
            ' Here the exercise year is read as SMALLINT and converted to text later, while
            ' SP_FONTERECURSO reads it straight into VARCHAR(4).
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbCrLf
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(120)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @DTANO          AS INT," & vbCrLf
            glbSQL = glbSQL & "         @CDFUNCAO       AS SMALLINT," & vbCrLf
            glbSQL = glbSQL & "         @DSFUNCAO       AS VARCHAR(40)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @EXIST          AS INT" & vbCrLf
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbCrLf
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbCrLf
            ' With no vbCrLf here, SET LANGUAGE and SET NOCOUNT ON share one line of the procedure
            ' text.
            glbSQL = glbSQL & "SET LANGUAGE us_english"

            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbCrLf

            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbCrLf
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            glbSQL = glbSQL & " VALUES(GETDATE(), 'FUNCAO', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbCrLf
            glbSQL = glbSQL & " --SELECIONA OS EXERCÍCIOS" & vbCrLf
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbCrLf
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbCrLf
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & " FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbCrLf
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbCrLf
            glbSQL = glbSQL & " BEGIN" & vbCrLf
            ' The year is turned into text so it can be spliced into the dynamic SELECT as a
            ' literal column. For 2021 and prefix 'PM', the statement becomes SELECT 2021 AS
            ' DTANO, CDFUNCAO, DSFUNCAO FROM PMCPC.DBO.FUNCAO, so every fetched row carries the
            ' year in @DTANO.
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbCrLf
            glbSQL = glbSQL & "     SET @TABELA =   @NMBANCOCP + 'CPC.DBO.FUNCAO'" & vbCrLf
            glbSQL = glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbCrLf
            ' GLOBAL scope is needed so the cursor declared inside EXEC is still open for the OPEN
            ' and FETCH that follow.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE glbCursor_OBJ CURSOR GLOBAL FORWARD_ONLY FOR SELECT ' + @ANO + ' AS DTANO, CDFUNCAO, DSFUNCAO FROM ' + @TABELA" & vbCrLf
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbCrLf
            glbSQL = glbSQL & "     OPEN glbCursor_OBJ" & vbCrLf
            glbSQL = glbSQL & "     FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "      FROM glbCursor_OBJ" & vbCrLf
            glbSQL = glbSQL & "      INTO @DTANO, @CDFUNCAO, @DSFUNCAO" & vbCrLf
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbCrLf
            glbSQL = glbSQL & "     BEGIN" & vbCrLf
            glbSQL = glbSQL & "         --VERIFICA SE A FUNCAO EXISTE" & vbCrLf
            ' Existence is tested with a local cursor: @@FETCH_STATUS = 0 after the first fetch
            ' means a row with this (DTANO, CDFUNCAO) pair is already present.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbCrLf
            glbSQL = glbSQL & "         SELECT CDFUNCAO FROM FUNCAO" & vbCrLf
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO" & vbCrLf
            glbSQL = glbSQL & "         AND CDFUNCAO = @CDFUNCAO" & vbCrLf
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbCrLf
            glbSQL = glbSQL & "         FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbCrLf
            glbSQL = glbSQL & "          INTO @EXIST" & vbCrLf
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbCrLf
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A FUNCAO, SERÁ ATUALIZADA" & vbCrLf
            ' Only the description is updated; the year and code are the key and stay unchanged.
            glbSQL = glbSQL & "                 UPDATE FUNCAO SET DSFUNCAO = @DSFUNCAO" & vbCrLf
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO" & vbCrLf
            glbSQL = glbSQL & "                 AND CDFUNCAO = @CDFUNCAO" & vbCrLf
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbCrLf
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            ' Log text pairs the key values. Year 2021 with code 4 gives 'DTANO=2021 CDFUNCAO=4'.
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'FUNCAO', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDFUNCAO=' + CAST(@CDFUNCAO AS VARCHAR(4)))" & vbCrLf
            glbSQL = glbSQL & "             End" & vbCrLf
            glbSQL = glbSQL & "         ELSE -- A FUNCAO NÃO EXISTIR, SERÁ INSERIDA" & vbCrLf
            glbSQL = glbSQL & "             BEGIN" & vbCrLf
            ' A missing function is inserted with the year taken from the source row's literal
            ' DTANO column.
            glbSQL = glbSQL & "                 INSERT INTO FUNCAO (DTANO, CDFUNCAO, DSFUNCAO)" & vbCrLf
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDFUNCAO, @DSFUNCAO)" & vbCrLf
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbCrLf
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'FUNCAO', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDFUNCAO=' + CAST(@CDFUNCAO AS VARCHAR(4)))" & vbCrLf
            glbSQL = glbSQL & "             End" & vbCrLf
            glbSQL = glbSQL & "         FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbCrLf
            glbSQL = glbSQL & "          INTO @EXIST" & vbCrLf
            ' Cursor_EXIST is declared inside the row loop, so it must be closed and deallocated
            ' before the next row declares it again under the same name.
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbCrLf
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbCrLf
            glbSQL = glbSQL & "     FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "      FROM glbCursor_OBJ" & vbCrLf
            glbSQL = glbSQL & "      INTO @DTANO, @CDFUNCAO, @DSFUNCAO" & vbCrLf
            glbSQL = glbSQL & "     END --FECHA BEGIN FUNCAO" & vbCrLf
            ' Releasing glbCursor_OBJ before the next exercise lets the next EXEC redeclare that
            ' global name.
            glbSQL = glbSQL & "     Close glbCursor_OBJ" & vbCrLf
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_OBJ" & vbCrLf
            ' Advancing the outer cursor last ensures each exercise is fully processed before the
            ' next one is read.
            glbSQL = glbSQL & " FETCH NEXT" & vbCrLf
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbCrLf
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbCrLf
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbCrLf
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbCrLf
            glbSQL = glbSQL & " VALUES(GETDATE(), 'FUNCAO', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbCrLf
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbCrLf
            glbSQL = glbSQL & " Close Cursor_EXER" & vbCrLf
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbCrLf

            ' The CREATE batch runs the whole assembled text; on failure supRollback is called and
            ' 0 is returned.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            ' Reached only after both the DROP and CREATE batches succeeded.
            funCria_SP_Funcao = -1

        Catch ex As Exception
            ' The translated error is shown and swallowed, leaving the result at the 0 set on
            ' entry.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function

End Module
