' Installs two SQL Server stored procedures that copy rows from databases named by
' PARAMETROSATUALIZACAO into the local PROGRAMA and PROJETOATIVIDADE tables. Each function first
' drops any existing procedure of that name. It then sends the CREATE PROCEDURE text as a second,
' separate command through supCreateRecordset, using the shared glbSQL buffer and the module's
' global connection settings. Each generated procedure walks PARAMETROSATUALIZACAO and opens a
' dynamically declared cursor on a remote table for each row. It then inserts or updates every
' fetched row, logging the start, the end and each change in MENSAGEMERRO. The functions only
' create the procedures; they never run them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modStoredProcedures

    ''' <summary>
    ''' Returns -1 only when both the drop and the create succeed, and 0 otherwise. glbSQL is
    ''' overwritten, so any text a caller left in it is lost.
    ''' </summary>
    Public Function funCria_SP_Programa() As Short

        Try
            ' Starting at 0 means every exit through Erro or the Catch block reports failure,
            ' since only the success path assigns -1.
            funCria_SP_Programa = 0

            ' The drop must be sent as its own command before the create. CREATE PROCEDURE fails
            ' when a procedure of that name already exists, and it must be the first statement of
            ' its batch, so the two cannot share one command text.
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_PROGRAMA' AND type = 'P')"
            glbSQL = glbSQL & "    DROP PROCEDURE SP_PROGRAMA"

            ' The parentheses around glbSQL pass the value of an expression rather than the
            ' variable itself, so the callee cannot change the shared buffer even through a ByRef
            ' parameter. A failure here returns 0 without calling supRollback.
            If Not supCreateRecordset((glbSQL), 512, glbDatabase, glbDataBaseODBC, TipoRecordset.vbRSSnapshot, glbPlataforma) Then GoTo Erro

            ' From here on the text is only assembled; nothing reaches the server until the call
            ' below. Each piece ends with vbNewLine so that the inline "--" comments inside the
            ' T-SQL stop at the line break instead of swallowing the statements that follow.
            glbSQL = "CREATE PROCEDURE SP_PROGRAMA AS" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(120)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANO          AS INT," & vbNewLine
            glbSQL = glbSQL & "         @CDPROGRAMA     AS SMALLINT," & vbNewLine
            glbSQL = glbSQL & "         @DSPROGRAMA     AS VARCHAR(40)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @EXIST          AS INT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            ' No line break follows this piece, so SET LANGUAGE and SET NOCOUNT end up on one
            ' line. That works only while the next piece carries no code after its trailing "--"
            ' comment.
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            ' The start row and the final row in MENSAGEMERRO bracket every insert and update row
            ' written in the loops. A run can therefore be read back from the log by DSFUNCAO
            ' 'PROGRAMA'.
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'PROGRAMA', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " --SELECIONA OS EXERCÍCIOS" & vbNewLine
            ' Runs one iteration per row of PARAMETROSATUALIZACAO, each giving an exercise year
            ' and the prefix put in front of the source database name. If the table is empty, the
            ' loop body never runs and only the two bracketing log rows are written.
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            ' The source table name carries no year here. Every exercise row with the same prefix
            ' therefore reads the same table, and the copies differ only in the DTANO stamped on
            ' them. Example: prefix 'ABC' gives ABCCPC.DBO.PROGRAMA.
            glbSQL = glbSQL & "     SET @TABELA =   @NMBANCOCP + 'CPC.DBO.PROGRAMA'" & vbNewLine
            glbSQL = glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The year is spliced into the SELECT as a literal. For @DTANOEXERCICIO 2010 the
            ' dynamic text reads "SELECT 2010 AS DTANO, CDPROGRAMA, DSPROGRAMA FROM ...", so every
            ' fetched row carries that year. The cursor must be GLOBAL, because a LOCAL cursor
            ' declared inside EXEC belongs to that batch and would be gone when OPEN runs.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE glbCursor_PROG CURSOR GLOBAL FORWARD_ONLY FOR SELECT ' + @ANO + ' AS DTANO, CDPROGRAMA, DSPROGRAMA  FROM ' + @TABELA" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_PROG" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_PROG" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDPROGRAMA, @DSPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --VERIFICA SE A PROGRAMA EXISTE" & vbNewLine
            ' This DECLARE runs once per fetched source row, so the cursor must be closed and
            ' deallocated at the end of each pass. Declaring a cursor name that still exists
            ' raises an error on the next row.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "         SELECT CDPROGRAMA FROM PROGRAMA" & vbNewLine
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "         AND CDPROGRAMA = @CDPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' A successful fetch means a row with the same DTANO and CDPROGRAMA already exists.
            ' Only its description is replaced; the key columns stay as they are.
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A PROGRAMA, SERÁ ATUALIZADA" & vbNewLine
            glbSQL = glbSQL & "                 UPDATE PROGRAMA SET DSPROGRAMA = @DSPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "                 AND CDPROGRAMA = @CDPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' For year 2010 and program 15 the logged text reads "DTANO=2010 CDPROGRAMA=15".
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'PROGRAMA', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDPROGRAMA=' + CAST(@CDPROGRAMA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            ' No match means a new row is written, with the key and the description copied from
            ' the source.
            glbSQL = glbSQL & "         ELSE -- A PROGRAMA NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO PROGRAMA (DTANO, CDPROGRAMA, DSPROGRAMA)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDPROGRAMA, @DSPROGRAMA)" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'PROGRAMA', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDPROGRAMA=' + CAST(@CDPROGRAMA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' Closing and deallocating here frees the name Cursor_EXIST before the next source row
            ' is fetched.
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_PROG" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDPROGRAMA, @DSPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "     END --FECHA BEGIN PROGRAMA" & vbNewLine
            ' The global cursor is dropped after each exercise so that the next EXEC can declare
            ' the same name for the next row of PARAMETROSATUALIZACAO.
            glbSQL = glbSQL & "     Close glbCursor_PROG" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_PROG" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'PROGRAMA', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            ' Cursor_EXER is released only after the final log row, once the outer loop has run
            ' out of exercises.
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            ' Only a failure of the create step calls supRollback before leaving with 0.
            If Not supCreateRecordset((glbSQL), 512, glbDatabase, glbDataBaseODBC, TipoRecordset.vbRSSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Erro
            End If

            ' -1 is the VB value of True, so callers can test the Short result as a Boolean.
            funCria_SP_Programa = -1

            Exit Function

' Reached only by GoTo after a failed call; the function exits with the 0 set at the start.
Erro:
            Exit Function
        Catch ex As System.Exception
            ' Any exception shows a translated message with style 16 and leaves the return value
            ' at 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Follows the same pattern as funCria_SP_Programa, but for SP_PROJETOATIVIDADE, whose key
    ''' spans four columns and whose source database name depends on the year. Returns -1 on success
    ''' and 0 on any failure.
    ''' </summary>
    Public Function funCria_SP_ProjetoAtividade() As Short

        Try
            funCria_SP_ProjetoAtividade = 0

            ' Both drop pieces end with vbNewLine; the batch still holds only the existence check
            ' and the drop.
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_PROJETOATIVIDADE' AND type = 'P')" & vbNewLine
            glbSQL = glbSQL & "    DROP PROCEDURE SP_PROJETOATIVIDADE" & vbNewLine

            ' A failed drop returns 0 without calling supRollback, and the create is never
            ' attempted.
            If Not supCreateRecordset((glbSQL), 512, glbDatabase, glbDataBaseODBC, TipoRecordset.vbRSSnapshot, glbPlataforma) Then GoTo Erro

            glbSQL = "CREATE PROCEDURE SP_PROJETOATIVIDADE AS" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANO                AS INT," & vbNewLine
            glbSQL = glbSQL & "     @CDDESTINO                AS SMALLINT," & vbNewLine
            glbSQL = glbSQL & "     @CDPROJETOATIVIDADE       AS INT," & vbNewLine
            glbSQL = glbSQL & "     @CDSUBPROJETOSUBATIVIDADE AS SMALLINT," & vbNewLine
            glbSQL = glbSQL & "     @DSPROJETOATIVIDADE       AS VARCHAR(40)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @EXIST          AS INT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'PROJETOATIVIDADE', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " --SELECIONA OS EXERCÍCIOS" & vbNewLine
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            ' Here the year is part of the database name, so each exercise reads its own database.
            ' Example: prefix 'ABC' with year 2010 gives ABCCPE2010.DBO.PROJETOATIVIDADE.
            glbSQL = glbSQL & "     SET @TABELA =   @NMBANCOCP + 'CPE' + @ANO +'.DBO.PROJETOATIVIDADE'" & vbNewLine
            glbSQL = glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The same GLOBAL-cursor rule applies as in SP_PROGRAMA, and the literal year becomes
            ' DTANO for every row. The column order in this SELECT must match the variable list in
            ' both FETCH INTO statements.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE glbCursor_PROJATI CURSOR GLOBAL FORWARD_ONLY FOR SELECT ' + @ANO + ' AS DTANO, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, DSPROJETOATIVIDADE  FROM ' + @TABELA" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_PROJATI" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_PROJATI" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @DSPROJETOATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --VERIFICA SE A PROJETOATIVIDADE EXISTE" & vbNewLine
            ' A row matches only when DTANO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE and
            ' CDDESTINO are all equal. The UPDATE is limited by the same four columns, so source
            ' rows differing in any one of them are inserted as separate records.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "         SELECT CDPROJETOATIVIDADE FROM PROJETOATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "         AND CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "         AND CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "         AND CDDESTINO = @CDDESTINO" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A PROJETOATIVIDADE, SERÁ ATUALIZADA" & vbNewLine
            ' Only DSPROJETOATIVIDADE is overwritten; the four key columns are left unchanged.
            glbSQL = glbSQL & "                 UPDATE PROJETOATIVIDADE SET DSPROJETOATIVIDADE = @DSPROJETOATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "                 AND CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "                 AND CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "                 AND CDDESTINO = @CDDESTINO" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' With year 2010, activity 1001, sub-activity 2 and destination 3, the logged text is
            ' "DTANO=2010 CDPROJETOATIVIDADE=1001 CDSUBPROJETOSUBATIVIDADE=2 CDDESTINO=3".
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'PROJETOATIVIDADE', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDPROJETOATIVIDADE=' + CAST(@CDPROJETOATIVIDADE AS VARCHAR(6)) + ' CDSUBPROJETOSUBATIVIDADE='+ CAST(@CDSUBPROJETOSUBATIVIDADE AS VARCHAR(4)) + ' CDDESTINO=' + CAST(@CDDESTINO AS VARCHAR(4)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         ELSE -- A PROJETOATIVIDADE NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO PROJETOATIVIDADE (DTANO, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, DSPROJETOATIVIDADE)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @DSPROJETOATIVIDADE)" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'PROJETOATIVIDADE', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDPROJETOATIVIDADE=' + CAST(@CDPROJETOATIVIDADE AS VARCHAR(6))+ ' CDSUBPROJETOSUBATIVIDADE='+ CAST(@CDSUBPROJETOSUBATIVIDADE AS VARCHAR(4)) + ' CDDESTINO=' + CAST(@CDDESTINO AS VARCHAR(4)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' Released per source row, so the DECLARE above can run again for the next fetched
            ' row.
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_PROJATI" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @DSPROJETOATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "     END --FECHA BEGIN PROJETOATIVIDADE" & vbNewLine
            ' Released per exercise so that the next EXEC can redeclare glbCursor_PROJATI for the
            ' next year's database.
            glbSQL = glbSQL & "     Close glbCursor_PROJATI" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_PROJATI" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'PROJETOATIVIDADE', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            ' Cursor_EXER stays open until after the final log row, as in SP_PROGRAMA.
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            ' A failed create rolls back and returns 0; only this step calls supRollback.
            If Not supCreateRecordset((glbSQL), 512, glbDatabase, glbDataBaseODBC, TipoRecordset.vbRSSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Erro
            End If

            ' Reached only when both commands succeeded.
            funCria_SP_ProjetoAtividade = -1

            Exit Function

Erro:
            Exit Function
        Catch ex As System.Exception
            ' Shows the translated error with style 16; the function still returns the 0 set at
            ' the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function


End Module
