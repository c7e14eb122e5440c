' Installs two SQL Server stored procedures that copy application codes from per-year source
' databases into the CODIGOAPLICACAO table of the current database, with the exercise year
' deciding which procedure handles a row. Each procedure is built as T-SQL text in the shared
' SULibrary.modSULIB.glbSQL string and sent through SULibrary.modSUSQL.supCreateRecordset. Each is
' sent twice, first as an IF EXISTS/DROP batch and then as a CREATE PROCEDURE batch, so the order
' is drop, create, drop, create. SP_CODIGOAPLICACAO covers years before 2013 and takes its filter
' flag from PARAMETROSMOVIMENTO.IDAPLICACAO. SP_CODIGOAPLICACAO2013 covers later years and derives
' the flag from the AUDESP parameter or, when that is not 2, from the PPA parameter table. The
' procedures are only created here, not run, and the function returns a nonzero Short on success
' and 0 when any step fails.
Option Strict Off
Option Explicit On
Partial Module modStoredProcedures

    ''' <summary>
    ''' Returns -1 once both procedures exist, because True converted to Short under Option Strict
    ''' Off is -1. It returns 0 if any drop or create batch is rejected or an exception is thrown,
    ''' so callers should test for nonzero rather than for 1.
    ''' </summary>
    Public Function funCria_SP_CodigoAplicacao() As Short

        ' Exceptions raised while building or sending the batches are caught and shown in a
        ' message box, and the return value then stays at the 0 assigned below.
        Try
            ' Setting 0 first makes every GoTo Err_DB_Initialize exit report failure, because that
            ' label lies past the success assignment at the end.
            funCria_SP_CodigoAplicacao = 0


            ' glbSQL is shared module state, so each batch starts with a plain assignment that
            ' discards earlier text, and the following lines only append to it. Filtering
            ' sysobjects by type 'P' limits the drop to a stored procedure, which lets the
            ' function run again and replace the procedure instead of failing on CREATE.
            SULibrary.modSULIB.glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_CODIGOAPLICACAO' AND type = 'P')" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    DROP PROCEDURE SP_CODIGOAPLICACAO" & vbNewLine
            ' The drop is sent as its own batch because CREATE PROCEDURE must be the first
            ' statement of a batch. If this call fails, neither procedure is created and the
            ' function returns 0.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUMDFRecordSet, SULibrary.modSUSQL.glbPlataforma) Then GoTo Err_DB_Initialize


            ' Everything appended from here down to DEALLOCATE Cursor_EXER becomes the body of
            ' SP_CODIGOAPLICACAO, since a procedure body runs to the end of its batch.
            SULibrary.modSULIB.glbSQL = "CREATE PROCEDURE SP_CODIGOAPLICACAO AS" & vbNewLine
            ' @DTANOEXERCICIO and @NMBANCOCP hold the current exercise row. @ANO is that year as
            ' text and is used both in the source table names and as a literal column in the
            ' dynamic SELECT.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @DTANO          AS INT," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @CDAPLICACAO    AS INT," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @IDAPLICACAO    AS SMALLINT," & vbNewLine
            ' @IDAPLICACAO_PARAMOV keeps the flag read once per exercise. @IDAPLICACAO is reused
            ' as a fetch target and is overwritten by every source row.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @IDAPLICACAO_PARAMOV    AS SMALLINT," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @NMAPLICACAO    AS VARCHAR(255)," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @IDVARIAVEL     AS SMALLINT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @EXIST          AS INT" & vbNewLine
            ' @SQL holds dynamic DECLARE CURSOR text, because the source database name is only
            ' known at run time and cannot be given as a variable in a static query.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            ' SET LANGUAGE us_english fixes the session language for the statements of the
            ' procedure, whatever the caller's login default is.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SET LANGUAGE us_english"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine

            ' This start row and the final row written after the loop bracket the per-code log
            ' rows of one run in MENSAGEMERRO.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " VALUES(GETDATE(), 'CODIGOAPLICACAO', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            ' Only exercises before 2013 are handled here, and the 2013 procedure uses
            ' DTANOEXERCICIO > 2012. For whole years each exercise row therefore falls into
            ' exactly one procedure: 2012 is handled here and 2013 there.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            ' NMPREFIXOBANCOCP is the prefix from which every source database name of that
            ' exercise is built.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO WHERE DTANOEXERCICIO < 2013" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " OPEN Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  FROM Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            ' The outer loop runs once per exercise row. An empty year range in
            ' PARAMETROSATUALIZACAO skips the loop and leaves only the start and final log rows.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     -------------------------- TRATAMENTO DA TABELA PARAMETROSMOVIMENTO " & vbNewLine '*** 94127
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO AO NOME DA TABELA " & vbNewLine
            ' The source name is prefix plus 'CPE' plus year. For a prefix of BASE and the year
            ' 2012 it becomes BASECPE2012.DBO.PARAMETROSMOVIMENTO.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @TABELA = @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSMOVIMENTO' " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The cursor is declared GLOBAL because a LOCAL cursor declared inside EXEC belongs to
            ' that inner batch and is gone when control returns. A GLOBAL cursor can still be
            ' opened and fetched here. Its name must be free, which is why it is deallocated
            ' before the next exercise declares it again.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @SQL = 'DECLARE glbCursor_APLIC_PARMOV CURSOR GLOBAL FORWARD_ONLY FOR SELECT IDAPLICACAO FROM ' + @TABELA" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     EXEC (@SQL)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OPEN glbCursor_APLIC_PARMOV" & vbNewLine
            ' Only the first row of PARAMETROSMOVIMENTO is read, and its IDAPLICACAO becomes the
            ' flag for every code of this exercise.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     FETCH NEXT FROM glbCursor_APLIC_PARMOV" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     INTO @IDAPLICACAO" & vbNewLine
            ' If the table has no rows, the fetch leaves @IDAPLICACAO unchanged, so the value
            ' copied is its earlier one. That value is NULL on the first exercise, and NULL
            ' matches neither 1 nor 2.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @IDAPLICACAO_PARAMOV = @IDAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     -- Pega o proximo." & vbNewLine
            ' This second fetch only moves the cursor. The value it writes into @IDAPLICACAO is
            ' overwritten by the first fetch from glbCursor_APLIC, and the cursor stays open until
            ' after the code loop.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     FETCH NEXT FROM glbCursor_APLIC_PARMOV" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     INTO @IDAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     -------------------------- Solicitação 94127 - FIM TRATAMENTO DA TABELA PARAMETROSMOVIMENTO " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO AO NOME DA TABELA" & vbNewLine
            ' The codes come from the same per-year database as the parameter, for example
            ' BASECPE2012.DBO.CODIGOAPLICACAO.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @TABELA = @NMBANCOCP + 'CPE' + @ANO + '.DBO.CODIGOAPLICACAO'" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The year is placed as a literal first column, so each fetched row carries its
            ' exercise year into @DTANO. For the year 2011 the text reads SELECT 2011 AS DTANO,
            ' CDAPLICACAO, IDAPLICACAO, NMAPLICACAO, IDVARIAVEL FROM
            ' BASECPE2011.DBO.CODIGOAPLICACAO.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @SQL = 'DECLARE glbCursor_APLIC CURSOR GLOBAL FORWARD_ONLY FOR SELECT ' + @ANO + ' AS DTANO, CDAPLICACAO, IDAPLICACAO, NMAPLICACAO, IDVARIAVEL FROM ' + @TABELA" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     EXEC (@SQL)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " " & vbNewLine
            ' The source row's IDAPLICACAO is fetched here but is never written. Only the exercise
            ' flag is stored.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OPEN glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      FROM glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      INTO @DTANO, @CDAPLICACAO, @IDAPLICACAO, @NMAPLICACAO, @IDVARIAVEL" & vbNewLine
            ' The inner loop makes one pass per source code row. An empty source table skips
            ' straight to closing the cursors.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         --VERIFICA SE A DESPESA EXISTE" & vbNewLine
            ' Cursor_EXIST is LOCAL and declared inside the loop, so it must be deallocated at the
            ' end of every pass, or the next DECLARE with the same name fails. It looks for an
            ' existing row with the same DTANO and CDAPLICACAO in the current database.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         SELECT CDAPLICACAO FROM CODIGOAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         AND CDAPLICACAO = @CDAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          INTO @EXIST" & vbNewLine
            ' A status of 0 means a matching row was fetched, so the code is updated. Any other
            ' status means it is missing and is inserted.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             -- Somente atualiza se idAplicacao for do tipo 1 (Codigo Aplicacao) ou 2 (Detalhamento Fonte Recurso)" & vbNewLine
            ' The flag, not the source row, decides whether anything is written. A flag of 0, NULL
            ' or any value other than 1 or 2 skips the code without a log row.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             if (@IDAPLICACAO_PARAMOV = 1) or (@IDAPLICACAO_PARAMOV = 2)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                BEGIN  -- A CODIGOAPLICACAO EXISTE, APENAS ATUALIZO" & vbNewLine
            ' The update keys on the same DTANO and CDAPLICACAO pair the existence check used. It
            ' sets IDAPLICACAO to the flag and copies the name and IDVARIAVEL from the source.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    UPDATE CODIGOAPLICACAO SET  IDAPLICACAO = @IDAPLICACAO_PARAMOV," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    NMAPLICACAO = @NMAPLICACAO," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    IDVARIAVEL = @IDVARIAVEL" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    WHERE DTANO = @DTANO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    AND CDAPLICACAO = @CDAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    --INSERE LOG DE ATUALIZACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' The log text carries the year and code, for example DTANO=2011 CDAPLICACAO=105.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    VALUES (GETDATE(), 'CODIGOAPLICACAO', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDAPLICACAO=' + CAST(@CDAPLICACAO AS VARCHAR(6)))" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                End" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         End" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         Else" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             -- Somente importa se idAplicacao for do tipo 1 (Codigo Aplicacao) ou 2 (Detalhamento Fonte Recurso)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             if (@IDAPLICACAO_PARAMOV = 1) or (@IDAPLICACAO_PARAMOV = 2)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                 BEGIN  --SE NÃO EXISTIR A CODIGOAPLICACAO SERÁ NECESSÁRIO ADICIONAR" & vbNewLine
            ' New rows take their year from the literal column of the source cursor and their
            ' IDAPLICACAO from the exercise flag.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    INSERT INTO CODIGOAPLICACAO (DTANO, CDAPLICACAO, IDAPLICACAO, NMAPLICACAO, IDVARIAVEL)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    VALUES (@DTANO, @CDAPLICACAO, @IDAPLICACAO_PARAMOV, @NMAPLICACAO, @IDVARIAVEL)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    --INSERE LOG DE ATUALIZACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    VALUES (GETDATE(), '@CDAPLICACAO', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDAPLICACAO=' + CAST(@CDAPLICACAO AS VARCHAR(6)))" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                 End" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         End" & vbNewLine
            ' This fetch only advances Cursor_EXIST before it is closed, and its result is not
            ' read.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          INTO @EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         Close Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            ' The code cursor is advanced last, so its @@FETCH_STATUS is the one the inner WHILE
            ' tests, not that of Cursor_EXIST.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      FROM glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          INTO @DTANO, @CDAPLICACAO, @IDAPLICACAO, @NMAPLICACAO, @IDVARIAVEL" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END --FECHA BEGIN DESPESA" & vbNewLine
            ' Both global cursors are closed and deallocated once per exercise, which lets the
            ' dynamic DECLAREs reuse the same names on the next exercise.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     Close glbCursor_APLIC_PARMOV" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     DEALLOCATE glbCursor_APLIC_PARMOV" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     Close glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     DEALLOCATE glbCursor_APLIC" & vbNewLine

            ' Cursor_EXER is advanced last for the same reason, so the outer WHILE sees its status
            ' rather than that of an inner cursor.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  FROM Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " VALUES(GETDATE(), 'CODIGOAPLICACAO', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SET NOCOUNT OFF" & vbNewLine
            ' Cursor_EXER is closed only after the loop, once every exercise has been read.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Close Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine
            ' This batch creates the procedure without running it. If CREATE is rejected, for
            ' example because of a syntax error in the assembled text, supRollback is called and
            ' the function returns 0 before the 2013 procedure is touched.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUMDFRecordSet, SULibrary.modSUSQL.glbPlataforma) Then
                SULibrary.modSUSQL.supRollback()
                GoTo Err_DB_Initialize
            End If

            ' The 2013 procedure follows the same drop-then-create order. If this drop fails,
            ' SP_CODIGOAPLICACAO stays created while the function returns 0.
            SULibrary.modSULIB.glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_CODIGOAPLICACAO2013' AND type = 'P')" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    DROP PROCEDURE SP_CODIGOAPLICACAO2013" & vbNewLine
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUMDFRecordSet, SULibrary.modSUSQL.glbPlataforma) Then GoTo Err_DB_Initialize

            ' SP_CODIGOAPLICACAO2013 has the same structure as the first procedure, except that
            ' the per-exercise flag comes from two parameter sources instead of one.
            SULibrary.modSULIB.glbSQL = "CREATE PROCEDURE SP_CODIGOAPLICACAO2013 AS" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @DTANO          AS INT," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @CDAPLICACAO    AS INT," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @IDAPLICACAO    AS SMALLINT," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @IDAPLICACAO_PARAMOV    AS SMALLINT," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @IDETALHAMENTOFONTERECURSO AS SMALLINT, " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @NMAPLICACAO    AS VARCHAR(255)," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         @IDVARIAVEL     AS SMALLINT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @EXIST          AS INT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SET LANGUAGE us_english"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " VALUES(GETDATE(), 'CODIGOAPLICACAO', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            ' Exercises from 2013 onward are handled here, complementing the < 2013 filter of the
            ' first procedure.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO WHERE DTANOEXERCICIO > 2012 " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " OPEN Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  FROM Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   -- TRATAMENTO DA TABELA PARAMETROSMOVIMENTO  - AUDESP - CÓDIGO APLICAÇÃO    " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO AO NOME DA TABELA   " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @TABELA = @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSMOVIMENTO'   " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   -- Lendo o parâmetro AUDESP Código de Aplicação (1 = Não, 2 = Sim)" & vbNewLine
            ' The first row's IDPLANOCONTASAUDESP is read into @IDAPLICACAO, which serves as a
            ' scratch variable here.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @SQL = 'DECLARE glbCursor_APLIC_PARMOV CURSOR GLOBAL FORWARD_ONLY FOR SELECT IDPLANOCONTASAUDESP FROM ' + @TABELA  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   EXEC (@SQL)  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   OPEN glbCursor_APLIC_PARMOV  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   FETCH NEXT FROM glbCursor_APLIC_PARMOV  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   INTO @IDAPLICACAO  " & vbNewLine
            ' With an AUDESP value of 2 the flag is 1, and the PPA table is not consulted. Any
            ' other AUDESP value leads to the PPA lookup: idUsaDestinacaoRecurso 1 gives flag 2,
            ' and any other value is copied as the flag. For example, AUDESP 1 with PPA 0 gives
            ' flag 0, so no code of that exercise is written.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   IF @IDAPLICACAO = 2  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   BEGIN  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   -- Quando o parâmetro da AUDESP for = 2, na importação dos dados para o LC o campo idAplicacao da Tabela CodigoAplicacao deverá receber 1" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @IDAPLICACAO_PARAMOV = 1 "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   END ELSE BEGIN " & vbNewLine
            ' The PPA database name is the prefix with its last three characters removed, followed
            ' by _ppa. A prefix of ABCXYZ gives ABC_ppa.DBO.ParametrosPPA. The prefix needs at
            ' least three characters, because a negative length makes SUBSTRING raise an error.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @TABELA = substring(@NMBANCOCP, 1, LEN(@NMBANCOCP) - 3) +'_ppa.DBO.ParametrosPPA'   " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   -- Lendo o parâmetro Detalhamento da Fonte de Recurso (0 = Não, 1 = Sim)" & vbNewLine
            ' TOP 1 with ORDER BY dtVigencia DESC picks the latest parameter row whose dtVigencia
            ' is not after the exercise year. For the year 2014 the filter reads dtVigencia <=
            ' 2014.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @SQL = ' DECLARE glbCursor_APLIC_PARPPA CURSOR GLOBAL FORWARD_ONLY FOR select top 1 idUsaDestinacaoRecurso FROM '  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   + @TABELA  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   + ' where dtVigencia <= '  + CAST(@DTANOEXERCICIO AS VARCHAR(4))  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   + ' order by dtVigencia desc '   " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   EXEC (@SQL)  " & vbNewLine
            ' This cursor is declared and opened only on the ELSE path, so its CLOSE and
            ' DEALLOCATE sit inside the same block.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   OPEN glbCursor_APLIC_PARPPA  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   FETCH NEXT FROM glbCursor_APLIC_PARPPA  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   INTO @IDAPLICACAO  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   IF @IDAPLICACAO = 1 " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   BEGIN  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   -- Quando o parâmetro do Detalhamento da Fonte de Recurso for = 1, na importação dos dados para o LC o campo idAplicacao da Tabela CodigoAplicacao deverá receber 2" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @IDAPLICACAO_PARAMOV = 2 "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   END ELSE BEGIN " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   SET @IDAPLICACAO_PARAMOV = @IDAPLICACAO "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   END  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   -- Pega o proximo.  " & vbNewLine
            ' Fetching again after the single TOP 1 row does not change the flag. The cursor is
            ' then freed so the next exercise can declare the name again.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   FETCH NEXT FROM glbCursor_APLIC_PARPPA  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   INTO @IDAPLICACAO  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     Close glbCursor_APLIC_PARPPA" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     DEALLOCATE glbCursor_APLIC_PARPPA" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   END  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   -- Pega o proximo.  " & vbNewLine
            ' As in the first procedure, this fetch only moves the PARAMETROSMOVIMENTO cursor,
            ' which stays open until after the code loop.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   FETCH NEXT FROM glbCursor_APLIC_PARMOV  " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   INTO @IDAPLICACAO  " & vbNewLine
            ' From here on the per-code work matches SP_CODIGOAPLICACAO: the same source table
            ' naming, the existence check, an update or insert only for flags 1 and 2, and one log
            ' row per written code.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO AO NOME DA TABELA" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @TABELA = @NMBANCOCP + 'CPE' + @ANO + '.DBO.CODIGOAPLICACAO'" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     SET @SQL = 'DECLARE glbCursor_APLIC CURSOR GLOBAL FORWARD_ONLY FOR SELECT ' + @ANO + ' AS DTANO, CDAPLICACAO, IDAPLICACAO, NMAPLICACAO, IDVARIAVEL FROM ' + @TABELA" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     EXEC (@SQL)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     OPEN glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      FROM glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      INTO @DTANO, @CDAPLICACAO, @IDAPLICACAO, @NMAPLICACAO, @IDVARIAVEL" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         --VERIFICA SE A DESPESA EXISTE" & vbNewLine
            ' The same LOCAL cursor name is declared on every pass, so the DEALLOCATE at the end
            ' of the pass is required here too.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         SELECT CDAPLICACAO FROM CODIGOAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         AND CDAPLICACAO = @CDAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          INTO @EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             -- Somente atualiza se IDAPLICACAO_PARAMOV for = 1 (Utiliza Plano de Contas AUDESP) ou 2 (Utiliza Detalhamento da Fonte de Recurso) " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             if (@IDAPLICACAO_PARAMOV = 1) or (@IDAPLICACAO_PARAMOV = 2) " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                BEGIN  -- A CODIGOAPLICACAO EXISTE, APENAS ATUALIZO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    UPDATE CODIGOAPLICACAO SET  IDAPLICACAO = @IDAPLICACAO_PARAMOV," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    NMAPLICACAO = @NMAPLICACAO," & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    IDVARIAVEL = @IDVARIAVEL" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    WHERE DTANO = @DTANO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    AND CDAPLICACAO = @CDAPLICACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    --INSERE LOG DE ATUALIZACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    VALUES (GETDATE(), 'CODIGOAPLICACAO', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDAPLICACAO=' + CAST(@CDAPLICACAO AS VARCHAR(6)))" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                End" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         End" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         Else" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         BEGIN" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             -- Somente atualiza se IDAPLICACAO_PARAMOV for = 1 (Utiliza Plano de Contas AUDESP) ou 2 (Utiliza Detalhamento da Fonte de Recurso) " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "             if (@IDAPLICACAO_PARAMOV = 1) or (@IDAPLICACAO_PARAMOV = 2) " & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                 BEGIN  --SE NÃO EXISTIR A CODIGOAPLICACAO SERÁ NECESSÁRIO ADICIONAR" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    INSERT INTO CODIGOAPLICACAO (DTANO, CDAPLICACAO, IDAPLICACAO, NMAPLICACAO, IDVARIAVEL)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    VALUES (@DTANO, @CDAPLICACAO, @IDAPLICACAO_PARAMOV, @NMAPLICACAO, @IDVARIAVEL)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    --INSERE LOG DE ATUALIZACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                    VALUES (GETDATE(), '@CDAPLICACAO', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDAPLICACAO=' + CAST(@CDAPLICACAO AS VARCHAR(6)))" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                 End" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         End" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          INTO @EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         Close Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      FROM glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "          INTO @DTANO, @CDAPLICACAO, @IDAPLICACAO, @NMAPLICACAO, @IDVARIAVEL" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     END --FECHA BEGIN DESPESA" & vbNewLine
            ' The PARAMETROSMOVIMENTO and code cursors are freed per exercise. The PPA cursor was
            ' already freed inside its branch.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     Close glbCursor_APLIC_PARMOV" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     DEALLOCATE glbCursor_APLIC_PARMOV" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     Close glbCursor_APLIC" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "     DEALLOCATE glbCursor_APLIC" & vbNewLine

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FETCH NEXT" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  FROM Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " VALUES(GETDATE(), 'CODIGOAPLICACAO', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SET NOCOUNT OFF" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Close Cursor_EXER" & vbNewLine
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine
            ' If CREATE of the 2013 procedure fails, supRollback is called and the function
            ' returns 0, even though SP_CODIGOAPLICACAO was created earlier.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUMDFRecordSet, SULibrary.modSUSQL.glbPlataforma) Then
                SULibrary.modSUSQL.supRollback()
                GoTo Err_DB_Initialize
            End If
            ' This line is reached only after all four batches succeed, and True is stored in the
            ' Short result as -1.
            funCria_SP_CodigoAplicacao = True
        Catch ex As Exception
            ' The message text is built from the Visual Basic Err object by
            ' supRetornaErroTraduzido. The function then ends with the 0 assigned at the start.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)
        End Try
' Both failure jumps land here and leave with the 0 set at the start, because this label follows
' the success assignment.
Err_DB_Initialize:

    End Function

End Module
