' Builds and installs two SQL Server stored procedures that copy economic category codes and
' descriptions from external per-exercise databases into the local CATEGORIAECONOMICA table. For
' each procedure the function first drops any existing procedure of that name and then creates it,
' assembling the T-SQL text in the shared glbSQL string and passing each finished batch to
' supCreateRecordset. The drop must run before the create, because CREATE PROCEDURE fails when the
' name already exists. The first procedure handles exercise years before 2013 and the second
' handles years after 2012. Each procedure loops over years, copies the rows, and logs its
' progress to MENSAGEMERRO.
Option Strict Off
Option Explicit On

Imports System
Imports SULibrary

Partial Public Module modStoredProcedures

    ''' <summary>
    ''' Returns 0 when any step fails or throws. On full success it returns True, which Option
    ''' Strict Off converts to -1 as a Short, so callers should test for a nonzero result rather
    ''' than for 1.
    ''' </summary>
    Public Function funCria_SP_CategoriaEconomica() As Short

        Try
            ' Setting 0 first means every Exit Function below, and the Catch block, leaves the
            ' failure value in place.
            funCria_SP_CategoriaEconomica = 0

            'DROP DA SP
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_CATEGORIAECONOMICA' AND type = 'P')" & vbNewLine
            ' The drop runs only when a procedure of that name exists, so a first install does not
            ' fail on a missing object.
            glbSQL = glbSQL & "    DROP PROCEDURE SP_CATEGORIAECONOMICA" & vbNewLine
            ' If the drop fails, the function stops before either procedure is created, and no
            ' rollback is attempted at this point.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.CTabela, glbPlataforma) Then
                Exit Function
            End If


            'INICIO DO SQL DO FUNCAO
            glbSQL = "CREATE PROCEDURE SP_CATEGORIAECONOMICA AS" & vbNewLine
            '---------------------------------------------------------------------------------------------
            'VARIAVEIS DE INICIALIZACAO
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            ' Holds the database-name prefix read from PARAMETROSATUALIZACAO. It is concatenated
            ' into the three-part source table name used by the dynamic query.
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            '---------------------------------------------------------------------------------------------
            'VARIAVEIS DO CURSOR
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " DECLARE @DTANO               AS INT," & vbNewLine
            ' Receives the code string that the dynamic query assembles from the level columns, so
            ' it is declared as text rather than as a number.
            glbSQL = glbSQL & "     @CDCATEGORIAECONOMICA AS VARCHAR(250)," & vbNewLine
            glbSQL = glbSQL & "     @DSCATEGORIAECONOMICA AS VARCHAR(40)" & vbNewLine
            ' Only the fetch status of the existence cursor matters; the value fetched into this
            ' variable is not read afterwards.
            glbSQL = glbSQL & " DECLARE @EXIST          AS FLOAT" & vbNewLine
            ' Holds the cursor declaration text that EXEC runs, because the source table name is
            ' known only at run time.
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine

            '--------------------------------------------------------------------------
            'INICIALIZA CURSOR
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            ' SET LANGUAGE is appended without a line break, so both SET statements end up on one
            ' line; the leading space keeps them separate statements.
            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            'Insere Log de Execucao
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' Both procedures log with the same DSFUNCAO value 'NATUREZADESPESA', so their start
            ' and end rows in MENSAGEMERRO cannot be told apart by that column.
            glbSQL = glbSQL & " VALUES(GETDATE(), 'NATUREZADESPESA', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine

            '---------------------------------------------------------------------------------------------
            'Cursor para selecionar os exercicios a atualizar
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            ' Only exercise years below 2013 are handled here. The second procedure takes years
            ' above 2012, so each whole-number year is handled by exactly one of the two.
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO WHERE DTANOEXERCICIO < 2013 " & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            ' This priming fetch fills the variables before the loop. The WHILE then runs only
            ' while @@FETCH_STATUS is 0, which means a row was read.
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine

            'Inicia Looping nos Exercicios  '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            ' The year is turned into text so that it can be spliced into the dynamic SELECT as a
            ' literal. For example, 2010 produces "SELECT 2010 AS DTANO", which stamps every
            ' fetched row with that exercise year.
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            '------------------------------------------------------------------------------------
            'TABELA CATEGORIAECONOMICA
            glbSQL = glbSQL & "     SET @TABELA =   @NMBANCOCP + 'CPC.DBO.CATEGORIAECONOMICA'" & vbNewLine
            glbSQL = glbSQL & "  --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The cursor is GLOBAL because it is declared inside EXEC. A LOCAL cursor declared
            ' there would disappear when that inner batch ended, and the OPEN that follows could
            ' not find it. The source is the prefix followed by CPC.DBO.CATEGORIAECONOMICA, a
            ' single table for all years before 2013.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE glbCursor_CATECO CURSOR GLOBAL FORWARD_ONLY FOR" & vbNewLine
            ' The code is built by concatenating the levels: levels 1 and 2 contribute one
            ' character each, and levels 3 to 7 contribute two characters each. For example,
            ' levels 3,1,9,12,0,0,0 give "3"+"1"+"09"+"12"+"00"+"00"+"00" = "310912000000", which
            ' is 12 characters.
            glbSQL = glbSQL & "                 SELECT ' + @ANO + ' AS DTANO, CAST(CDCATEGORIANIVEL1 AS CHAR(01))" & vbNewLine
            glbSQL = glbSQL & "                 + CAST(CDCATEGORIANIVEL2 AS CHAR(01))" & vbNewLine
            glbSQL = glbSQL & "                 + CASE" & vbNewLine
            ' A one-character value gets a leading "0", and a longer value is cast to CHAR(02),
            ' which keeps only its first two characters. If LEN gives 0 or NULL, no WHEN matches,
            ' the CASE yields NULL, and the whole concatenated code becomes NULL.
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL3) = 1 THEN CAST(0 AS VARCHAR(1)) + CAST(CDCATEGORIANIVEL3 AS CHAR(01))" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL3) > 1 THEN  CAST(CDCATEGORIANIVEL3 AS CHAR(02))" & vbNewLine
            glbSQL = glbSQL & "                 End" & vbNewLine
            glbSQL = glbSQL & "                 + CASE" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL4) = 1 THEN CAST(0 AS VARCHAR(1)) + CAST(CDCATEGORIANIVEL4 AS CHAR(01))" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL4) > 1 THEN  CAST(CDCATEGORIANIVEL4 AS CHAR(02))" & vbNewLine
            glbSQL = glbSQL & "                 End" & vbNewLine
            glbSQL = glbSQL & "                 + CASE" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL5) = 1 THEN CAST(0 AS VARCHAR(1)) + CAST(CDCATEGORIANIVEL5 AS CHAR(01))" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL5) > 1 THEN  CAST(CDCATEGORIANIVEL5 AS CHAR(02))" & vbNewLine
            glbSQL = glbSQL & "                 End" & vbNewLine
            glbSQL = glbSQL & "                 + CASE" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL6) = 1 THEN CAST(0 AS VARCHAR(1)) + CAST(CDCATEGORIANIVEL6 AS CHAR(01))" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL6) > 1 THEN  CAST(CDCATEGORIANIVEL6 AS CHAR(02))" & vbNewLine
            glbSQL = glbSQL & "                 End" & vbNewLine
            glbSQL = glbSQL & "                 + CASE" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL7) = 1 THEN CAST(0 AS VARCHAR(1)) + CAST(CDCATEGORIANIVEL7 AS CHAR(01))" & vbNewLine
            glbSQL = glbSQL & "                     WHEN LEN(CDCATEGORIANIVEL7) > 1 THEN  CAST(CDCATEGORIANIVEL7 AS CHAR(02))" & vbNewLine
            glbSQL = glbSQL & "                 End" & vbNewLine
            glbSQL = glbSQL & "                 AS CDCATEGORIAECONOMICA, DSCATECONOMICA" & vbNewLine
            ' The quoted dynamic text closes after "> 2", so only source rows whose first level is
            ' greater than 2 are copied.
            glbSQL = glbSQL & "                 FROM  ' + @TABELA + ' WHERE CDCATEGORIANIVEL1 > 2'" & vbNewLine
            ' After EXEC the cursor exists at connection scope, which is why the outer procedure
            ' can open it by name.
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_CATECO" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_CATECO" & vbNewLine
            glbSQL = glbSQL & "      INTO @DTANO, @CDCATEGORIAECONOMICA, @DSCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --VERIFICA SE A CATEGORIAECONOMICA EXISTE" & vbNewLine
            ' This cursor is declared anew for every source row. It is deallocated before the next
            ' row is fetched, because redeclaring an existing cursor name would fail.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "         SELECT CDCATEGORIAECONOMICA FROM CATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "         AND CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' A fetched row means the pair (DTANO, CDCATEGORIAECONOMICA) is already present, so
            ' only its description is updated. Otherwise a new row is inserted. The pair therefore
            ' acts as the key of this upsert.
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A CATEGORIAECONOMICA, SERÁ ATUALIZADA" & vbNewLine
            glbSQL = glbSQL & "                 UPDATE CATEGORIAECONOMICA SET DSCATEGORIAECONOMICA = @DSCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "                 AND CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' Each update adds one 'ATUALIZACAO' log row that records the year and the code.
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'NATUREZADESPESA', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDCATEGORIAECONOMICA=' + STR(@CDCATEGORIAECONOMICA, 14))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         ELSE -- A CATEGORIAECONOMICA NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO CATEGORIAECONOMICA (DTANO, CDCATEGORIAECONOMICA, DSCATEGORIAECONOMICA)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDCATEGORIAECONOMICA, @DSCATEGORIAECONOMICA)" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' Each insert adds one 'INSERIDO' log row, so the log holds one row per copied
            ' category in addition to the start and end rows.
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'NATUREZADESPESA', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) +  ' CDCATEGORIAECONOMICA=' + STR(@CDCATEGORIAECONOMICA, 14))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            ' Releasing the cursor here lets the next source row declare Cursor_EXIST again under
            ' the same name.
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            ' This advances the dynamic cursor, and the inner loop ends once no more rows are
            ' returned.
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_CATECO" & vbNewLine
            glbSQL = glbSQL & "      INTO @DTANO, @CDCATEGORIAECONOMICA, @DSCATEGORIAECONOMICA" & vbNewLine
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " END --FECHA BEGIN CATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "     Close glbCursor_CATECO" & vbNewLine
            ' The global cursor must be deallocated before the next year, because the next EXEC
            ' declares glbCursor_CATECO again under the same connection-wide name.
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_CATECO" & vbNewLine

            '---------------------------------------------------------------------------------------------
            'FIM DO FOR NEXT EXERCICIO
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            ' The next year is fetched only after the inner cursor has been released, which keeps
            ' the per-year EXEC from colliding with a leftover cursor.
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            'LOG DE TERMINO
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' The end log row is written only after every year has been processed.
            glbSQL = glbSQL & " VALUES(GETDATE(), 'NATUREZADESPESA', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine

            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            ' The year cursor is closed and deallocated once the loop has ended.
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            'FIM DO SQL DA SP
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.CTabela, glbPlataforma) Then
                ' A failed create calls supRollback before leaving with 0. The drop steps leave
                ' without making this call.
                supRollback()   'Desfaz a Transacao
                Exit Function
            End If


            'DROP DA SP
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_CATEGORIAECONOMICA2013' AND type = 'P')" & vbNewLine
            glbSQL = glbSQL & "    DROP PROCEDURE SP_CATEGORIAECONOMICA2013" & vbNewLine
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.CTabela, glbPlataforma) Then
                Exit Function
            End If


            'INICIO DO SQL DO FUNCAO
            glbSQL = "CREATE PROCEDURE SP_CATEGORIAECONOMICA2013 AS" & vbNewLine
            '---------------------------------------------------------------------------------------------
            'VARIAVEIS DE INICIALIZACAO
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            '---------------------------------------------------------------------------------------------
            'VARIAVEIS DO CURSOR
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " DECLARE @DTANO               AS INT," & vbNewLine
            glbSQL = glbSQL & "     @CDCATEGORIAECONOMICA AS VARCHAR(250)," & vbNewLine
            glbSQL = glbSQL & "     @DSCATEGORIAECONOMICA AS VARCHAR(40)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @EXIST          AS FLOAT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine

            '--------------------------------------------------------------------------
            'INICIALIZA CURSOR
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            'Insere Log de Execucao
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'NATUREZADESPESA', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine

            '---------------------------------------------------------------------------------------------
            'Cursor para selecionar os exercicios a atualizar
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            ' This filter takes years above 2012, continuing where the first procedure's filter
            ' stops.
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO WHERE DTANOEXERCICIO > 2012 " & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine

            'Inicia Looping nos Exercicios  '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            '------------------------------------------------------------------------------------
            'TABELA CATEGORIAECONOMICA
            glbSQL = glbSQL & "     SET @TABELA =   @NMBANCOCP + 'cpe' + @ANO + '.DBO.DATAVIEW_NATUREZA_DESPESA'" & vbNewLine
            glbSQL = glbSQL & "  --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE glbCursor_CATECO CURSOR GLOBAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "                 SELECT ' + @ANO + ' AS DTANO, " & vbNewLine
            ' The quotes are doubled because this text sits inside a T-SQL string literal: at run
            ' time the call becomes REPLACE(CDNATUREZADESPESA, '.', ''). This strips the dots, so
            ' "3.1.90" becomes "3190".
            glbSQL = glbSQL & "                 REPLACE(CDNATUREZADESPESA, ''.'', '''') AS CDCATEGORIAECONOMICA, " & vbNewLine
            glbSQL = glbSQL & "                 DSNATUREZADESPESA as DSCATECONOMICA " & vbNewLine
            ' Unlike the first procedure, this one has no WHERE clause, so every row of the view
            ' is copied.
            glbSQL = glbSQL & "                 FROM  ' + @TABELA " & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_CATECO" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_CATECO" & vbNewLine
            glbSQL = glbSQL & "      INTO @DTANO, @CDCATEGORIAECONOMICA, @DSCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --VERIFICA SE A CATEGORIAECONOMICA EXISTE" & vbNewLine
            ' The per-row existence check, upsert and logging are the same as in the first
            ' procedure, keyed by year and code.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "         SELECT CDCATEGORIAECONOMICA FROM CATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "         AND CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' Fetch status 0 selects the update branch, and any other status selects the insert
            ' branch.
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A CATEGORIAECONOMICA, SERÁ ATUALIZADA" & vbNewLine
            glbSQL = glbSQL & "                 UPDATE CATEGORIAECONOMICA SET DSCATEGORIAECONOMICA = @DSCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "                 AND CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'NATUREZADESPESA', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDCATEGORIAECONOMICA=' + STR(@CDCATEGORIAECONOMICA, 14))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         ELSE -- A CATEGORIAECONOMICA NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO CATEGORIAECONOMICA (DTANO, CDCATEGORIAECONOMICA, DSCATEGORIAECONOMICA)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDCATEGORIAECONOMICA, @DSCATEGORIAECONOMICA)" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'NATUREZADESPESA', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) +  ' CDCATEGORIAECONOMICA=' + STR(@CDCATEGORIAECONOMICA, 14))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            ' As before, the cursor is released so that the same name can be declared again for
            ' the next row.
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_CATECO" & vbNewLine
            glbSQL = glbSQL & "      INTO @DTANO, @CDCATEGORIAECONOMICA, @DSCATEGORIAECONOMICA" & vbNewLine
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " END --FECHA BEGIN CATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "     Close glbCursor_CATECO" & vbNewLine
            ' Deallocating per year is required here too, because each year's EXEC redeclares the
            ' same global cursor name.
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_CATECO" & vbNewLine

            '---------------------------------------------------------------------------------------------
            'FIM DO FOR NEXT EXERCICIO
            '---------------------------------------------------------------------------------------------
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            ' This moves on to the next year after 2012, and the outer loop ends when the year
            ' cursor is exhausted.
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            'LOG DE TERMINO
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' The end marker uses the same text as the first procedure's end marker.
            glbSQL = glbSQL & " VALUES(GETDATE(), 'NATUREZADESPESA', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine

            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            'FIM DO SQL DA SP
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.CTabela, glbPlataforma) Then
                ' The same rollback-then-exit path as the first create, leaving the result at 0.
                supRollback()   'Desfaz a Transacao
                Exit Function
            End If

            ' This is reached only when both drops and both creates have succeeded.
            funCria_SP_CategoriaEconomica = True
        Catch ex As Exception
            ' Any exception is shown as a critical message box with the translated error text. The
            ' result keeps the 0 that was set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
