' Installs two stored procedures on the connected database; each copies lookup rows from the
' per-year source databases named in PARAMETROSATUALIZACAO into local tables. Both functions
' follow the same sequence: build a drop statement in the shared glbSQL string and run it, then
' overwrite glbSQL with the full CREATE PROCEDURE text and run that. Each function returns 0 when
' a step fails and True, stored in a Short as -1, when both batches run. The installed procedures
' perform an upsert keyed on the table's code columns. They log a start row, one row per inserted
' or updated record, and an end row into MENSAGEMERRO.
Imports [AS].Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modStoredProcedures

#Region "SP_ATUALIZA Bases CPC -> LC"

    ''' <summary>
    ''' Returns 0 if the drop fails, the create fails or an exception occurs, and -1 on success. It
    ''' must run before SP_NATUREZACREDITO is called, and again whenever the procedure text changes.
    ''' </summary>
    Function funCria_SP_NaturezaCredito() As Short
        Try
            ' The result starts at 0, so every early Exit Function and the Catch block return 0.
            funCria_SP_NaturezaCredito = 0
            'CHECAR SE FUNCAO JA EXISTE NO BANCO DE DADOS
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_NATUREZACREDITO' AND type = 'P')"
            glbSQL += "    DROP PROCEDURE SP_NATUREZACREDITO"
            ' The drop runs as its own batch because CREATE PROCEDURE must be the first statement
            ' in a batch. A failure here exits with 0 and does not call supRollback.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Function
            End If
            'CRIAR FUNCAO
            glbSQL = "CREATE PROCEDURE SP_NATUREZACREDITO AS" & vbNewLine
            glbSQL += " DECLARE @DTANOEXERCICIO        AS SMALLINT" & vbNewLine
            glbSQL += " DECLARE @NMBANCOCP             AS VARCHAR(120)" & vbNewLine
            glbSQL += " DECLARE @ANO                   AS VARCHAR(4)" & vbNewLine
            glbSQL += " DECLARE @CDNATUREZACREDITO     AS SMALLINT," & vbNewLine
            glbSQL += "         @DSNATUREZACREDITO     AS VARCHAR(100)" & vbNewLine
            glbSQL += " DECLARE @EXIST                 AS INT" & vbNewLine
            glbSQL += " DECLARE @SQL                   AS VARCHAR(8000)" & vbNewLine
            glbSQL += " DECLARE @TABELA                AS VARCHAR(120)" & vbNewLine
            ' No line break is appended here, so the next SET statement follows on the same line
            ' of the procedure text. T-SQL accepts both statements on one line.
            glbSQL += "SET LANGUAGE us_english"
            glbSQL += " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            glbSQL += " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL += " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL += " VALUES(GETDATE(), 'NATUREZACREDITO', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            glbSQL += " --SELECIONA OS EXERCÍCIOS" & vbNewLine
            glbSQL += " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            ' Each PARAMETROSATUALIZACAO row supplies a year and a database name prefix. The outer
            ' loop repeats the whole copy once per row. If the table is empty, only the start and
            ' end log rows are written.
            glbSQL += " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbNewLine
            glbSQL += " OPEN Cursor_EXER" & vbNewLine
            glbSQL += " FETCH NEXT" & vbNewLine
            glbSQL += "  From Cursor_EXER" & vbNewLine
            glbSQL += "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL += " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL += " BEGIN" & vbNewLine
            ' The SMALLINT year becomes a four-digit string so it can be joined into database
            ' names. For example, with prefix 'BD' it is used to build 'BD' + 'CPE' + year.
            glbSQL += "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            ' The source table name depends only on the prefix, not the year. A prefix of 'BD'
            ' gives 'BDCPC.DBO.NATUREZACREDITO'.
            glbSQL += "     SET @TABELA =   @NMBANCOCP + 'CPC.DBO.NATUREZACREDITO'" & vbNewLine
            glbSQL += "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The source database name is known only at run time, so the cursor declaration is
            ' built as a string and run with EXEC. It is GLOBAL because a LOCAL cursor declared
            ' inside EXEC would end with that inner batch and would not be visible to the OPEN
            ' that follows.
            glbSQL += "     SET @SQL = 'DECLARE glbCursor_NAT CURSOR GLOBAL FORWARD_ONLY FOR SELECT CDNATUREZACREDITO, DSNATUREZACREDITO  FROM ' + @TABELA + " & vbNewLine
            glbSQL += "     --DEV 25/02/2008 - Sol 86533 - Adiciona a clausula Where para buscar somente naturaza de credito da unidade gestora pai, conforme é realizado no CP" & vbNewLine
            ' The subquery keeps only rows for the lowest CDUNIDADEGESTORA in that year's
            ' UNIDADEGESTORA table, which is the database named by prefix + 'CPE' + year. If that
            ' table is empty, the subquery yields NULL, no row matches, and nothing is copied for
            ' that year.
            glbSQL += "                ' WHERE CDUNIDADEGESTORA = (SELECT TOP 1 CDUNIDADEGESTORA FROM '+ @NMBANCOCP + 'CPE' + @ANO + '.DBO.UNIDADEGESTORA ORDER BY CDUNIDADEGESTORA)'" & vbNewLine
            glbSQL += "     EXEC (@SQL)" & vbNewLine
            glbSQL += "     OPEN glbCursor_NAT" & vbNewLine
            glbSQL += "     FETCH NEXT" & vbNewLine
            glbSQL += "      From glbCursor_NAT" & vbNewLine
            glbSQL += "      INTO  @CDNATUREZACREDITO, @DSNATUREZACREDITO" & vbNewLine
            glbSQL += "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL += "     BEGIN" & vbNewLine
            glbSQL += "         --VERIFICA SE A NATUREZACREDITO EXISTE" & vbNewLine
            ' A new existence cursor is declared for each source row. It is closed and deallocated
            ' at the end of the same iteration, so the next DECLARE with the same name succeeds.
            glbSQL += "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL += "         SELECT CDNATUREZACREDITO FROM NATUREZACREDITO" & vbNewLine
            glbSQL += "         WHERE CDNATUREZACREDITO = @CDNATUREZACREDITO" & vbNewLine
            glbSQL += "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL += "         FETCH NEXT" & vbNewLine
            glbSQL += "          From Cursor_EXIST" & vbNewLine
            glbSQL += "          INTO @EXIST" & vbNewLine
            ' A fetch status of 0 means a row with this code already exists locally. In that case
            ' only the description is overwritten; otherwise a new row is inserted.
            glbSQL += "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL += "             BEGIN  --SE EXISTIR A NATUREZACREDITO, SERÁ ATUALIZADA" & vbNewLine
            glbSQL += "                 UPDATE NATUREZACREDITO SET DSNATUREZACREDITO = @DSNATUREZACREDITO" & vbNewLine
            glbSQL += "                 WHERE CDNATUREZACREDITO = @CDNATUREZACREDITO" & vbNewLine
            glbSQL += "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL += "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' The code is cast to VARCHAR(4) to build the log text. For example, code 12 is logged
            ' as ' CDNATUREZACREDITO=12'.
            glbSQL += "                 VALUES (GETDATE(), 'NATUREZACREDITO', 'ATUALIZACAO', ' CDNATUREZACREDITO=' + CAST(@CDNATUREZACREDITO AS VARCHAR(4)))" & vbNewLine
            glbSQL += "             End" & vbNewLine
            glbSQL += "         ELSE -- A PROGRAMA NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL += "             BEGIN" & vbNewLine
            glbSQL += "                 INSERT INTO NATUREZACREDITO (CDNATUREZACREDITO, DSNATUREZACREDITO)" & vbNewLine
            glbSQL += "                 VALUES (@CDNATUREZACREDITO, @DSNATUREZACREDITO)" & vbNewLine
            glbSQL += "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL += "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL += "                 VALUES (GETDATE(), 'NATUREZACREDITO', 'INSERIDO', ' CDNATUREZACREDITO=' + CAST(@CDNATUREZACREDITO AS VARCHAR(4)))" & vbNewLine
            glbSQL += "             End" & vbNewLine
            glbSQL += "         FETCH NEXT" & vbNewLine
            glbSQL += "          From Cursor_EXIST" & vbNewLine
            glbSQL += "          INTO @EXIST" & vbNewLine
            glbSQL += "         Close Cursor_EXIST" & vbNewLine
            glbSQL += "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL += "     FETCH NEXT" & vbNewLine
            glbSQL += "      From glbCursor_NAT" & vbNewLine
            glbSQL += "      INTO  @CDNATUREZACREDITO, @DSNATUREZACREDITO" & vbNewLine
            glbSQL += "     END --FECHA BEGIN NATUREZACREDITO" & vbNewLine
            ' The global cursor must be closed and deallocated before the next outer fetch. The
            ' next year's EXEC redeclares the same global name, and that declaration fails if the
            ' old cursor still exists.
            glbSQL += "     Close glbCursor_NAT" & vbNewLine
            glbSQL += "     DEALLOCATE glbCursor_NAT" & vbNewLine
            glbSQL += " FETCH NEXT" & vbNewLine
            glbSQL += "  From Cursor_EXER" & vbNewLine
            glbSQL += "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL += " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            glbSQL += " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL += " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL += " VALUES(GETDATE(), 'NATUREZACREDITO', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine
            glbSQL += " SET NOCOUNT OFF" & vbNewLine
            glbSQL += " Close Cursor_EXER" & vbNewLine
            glbSQL += " DEALLOCATE Cursor_EXER" & vbNewLine
            ' The full procedure text runs as the second batch. A failure calls supRollback and
            ' returns 0.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                Exit Function
            End If
            ' Assigning True to a Short stores -1, so callers see -1 for success and 0 for
            ' failure.
            funCria_SP_NaturezaCredito = True
        Catch ex As Exception
            ' The error is shown to the user and the function returns the 0 it was given at the
            ' start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Installs SP_OBJETIVO with the same drop-then-create sequence and the same return values as
    ''' funCria_SP_NaturezaCredito. The key has four columns and the source table is specific to
    ''' each year.
    ''' </summary>
    Function funCria_SP_Objetivo() As Short
        Try
            funCria_SP_Objetivo = 0
            'CHECAR SE FUNCAO JA EXISTE NO BANCO DE DADOS
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_OBJETIVO' AND type = 'P')" & vbNewLine
            glbSQL += "    DROP PROCEDURE SP_OBJETIVO" & vbNewLine
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Function
            End If
            'CRIAR FUNCAO
            glbSQL = "CREATE PROCEDURE SP_OBJETIVO  AS" & vbNewLine
            glbSQL += " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL += " DECLARE @NMBANCOCP      AS VARCHAR(120)" & vbNewLine
            glbSQL += " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            glbSQL += " DECLARE @DTANO               AS INT," & vbNewLine
            glbSQL += "         @CDDESTINO           AS SMALLINT," & vbNewLine
            glbSQL += "         @CDPROJETOATIVIDADE  AS SMALLINT," & vbNewLine
            glbSQL += "         @CDSUBPROJETOSUBATIVIDADE AS SMALLINT," & vbNewLine
            glbSQL += "         @DSOBJETIVO          AS VARCHAR(8000)" & vbNewLine
            glbSQL += " DECLARE @EXIST          AS INT" & vbNewLine
            glbSQL += " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL += " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            ' As in the other procedure, this line has no line break, so SET LANGUAGE and SET
            ' NOCOUNT share one line of the procedure text.
            glbSQL += "SET LANGUAGE us_english"
            glbSQL += " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            glbSQL += " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL += " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL += " VALUES(GETDATE(), 'OBJETIVO', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            glbSQL += " --SELECIONA OS EXERCÍCIOS" & vbNewLine
            glbSQL += " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL += " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbNewLine
            glbSQL += " OPEN Cursor_EXER" & vbNewLine
            glbSQL += " FETCH NEXT" & vbNewLine
            glbSQL += "  FROM Cursor_EXER" & vbNewLine
            glbSQL += "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL += " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL += " BEGIN" & vbNewLine
            glbSQL += " SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            ' Unlike NATUREZACREDITO, the objective table is read from the year database. Prefix
            ' 'BD' with a four-digit year gives 'BD' + 'CPE' + year + '.DBO.OBJETIVO'.
            glbSQL += " SET @TABELA =   @NMBANCOCP + 'CPE' + @ANO + '.DBO.OBJETIVO'" & vbNewLine
            glbSQL += " --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The year is placed into the SELECT as a literal column named DTANO, so every fetched
            ' row carries its exercise year even though the source table is already specific to
            ' that year. DSOBJETIVO is converted to VARCHAR(8000) to fit the variable, and any
            ' longer text is cut to 8000 characters.
            glbSQL += " SET @SQL = 'DECLARE glbCursor_OBJ CURSOR GLOBAL FORWARD_ONLY FOR SELECT ' + @ANO + ' AS DTANO, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, CONVERT(VARCHAR(8000),DSOBJETIVO) FROM ' + @TABELA" & vbNewLine
            glbSQL += " EXEC (@SQL)" & vbNewLine
            glbSQL += " OPEN glbCursor_OBJ" & vbNewLine
            glbSQL += " FETCH NEXT" & vbNewLine
            glbSQL += "  FROM glbCursor_OBJ" & vbNewLine
            glbSQL += "  INTO @DTANO, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @DSOBJETIVO " & vbNewLine
            glbSQL += " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL += " BEGIN" & vbNewLine
            glbSQL += "     --VERIFICA SE A OBJETIVO EXISTE" & vbNewLine
            ' The existence check matches on DTANO, CDDESTINO, CDPROJETOATIVIDADE and
            ' CDSUBPROJETOSUBATIVIDADE. Rows from different years therefore stay separate even
            ' when their other codes are equal.
            glbSQL += "     DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL += "     SELECT CDPROJETOATIVIDADE FROM OBJETIVO" & vbNewLine
            glbSQL += "     WHERE DTANO = @DTANO" & vbNewLine
            glbSQL += "     AND CDDESTINO = @CDDESTINO" & vbNewLine
            glbSQL += "     AND CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE" & vbNewLine
            glbSQL += "     AND CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE" & vbNewLine
            glbSQL += "     OPEN Cursor_EXIST" & vbNewLine
            glbSQL += "     FETCH NEXT" & vbNewLine
            glbSQL += "      FROM Cursor_EXIST" & vbNewLine
            glbSQL += "      INTO @EXIST" & vbNewLine
            ' A fetch status of 0 means a local row with the full key exists, so only DSOBJETIVO
            ' is replaced. Otherwise all five columns are inserted.
            glbSQL += "     IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL += "         BEGIN  --SE EXISTIR A OBJETIVO, SERÁ ATUALIZADA" & vbNewLine
            ' The UPDATE filters on the same key columns as the existence check, so it changes
            ' only the matched row.
            glbSQL += "             UPDATE OBJETIVO SET DSOBJETIVO = @DSOBJETIVO" & vbNewLine
            glbSQL += "             WHERE DTANO = @DTANO" & vbNewLine
            glbSQL += "             AND CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE" & vbNewLine
            glbSQL += "             AND CDDESTINO = @CDDESTINO" & vbNewLine
            glbSQL += "             AND CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE" & vbNewLine
            glbSQL += "             AND CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE" & vbNewLine
            glbSQL += "             --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL += "             INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' Each key part is cast to VARCHAR(4) and joined into the log text. For example, year,
            ' destino 3, projeto 10 and subprojeto 1 produce 'DTANO=' followed by the year, then '
            ' CDPROJETOATIVIDADE=10 CDDESTINO=3 CDPROJETOATIVIDADE=10 CDSUBPROJETOATIVIDADE=1'.
            glbSQL += "             VALUES (GETDATE(), 'OBJETIVO', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDPROJETOATIVIDADE=' + CAST(@CDPROJETOATIVIDADE AS VARCHAR(4)) + ' CDDESTINO=' + CAST(@CDDESTINO AS VARCHAR(4)) + ' CDPROJETOATIVIDADE='+ CAST(@CDPROJETOATIVIDADE AS VARCHAR(4)) + ' CDSUBPROJETOATIVIDADE='+ CAST(@CDSUBPROJETOSUBATIVIDADE AS VARCHAR(4)))" & vbNewLine
            glbSQL += "         END" & vbNewLine
            glbSQL += "     ELSE -- A OBJETIVO NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL += "         BEGIN" & vbNewLine
            glbSQL += "             INSERT INTO OBJETIVO (DTANO, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, DSOBJETIVO)" & vbNewLine
            glbSQL += "             VALUES (@DTANO, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @DSOBJETIVO)" & vbNewLine
            glbSQL += "             --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL += "             INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL += "             VALUES (GETDATE(), 'OBJETIVO', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDPROJETOATIVIDADE=' + CAST(@CDPROJETOATIVIDADE AS VARCHAR(4)) + ' CDDESTINO=' + CAST(@CDDESTINO AS VARCHAR(4)) + ' CDPROJETOATIVIDADE='+ CAST(@CDPROJETOATIVIDADE AS VARCHAR(4)) + ' CDSUBPROJETOATIVIDADE='+ CAST(@CDSUBPROJETOSUBATIVIDADE AS VARCHAR(4)))" & vbNewLine
            glbSQL += "         END" & vbNewLine
            glbSQL += "     FETCH NEXT" & vbNewLine
            glbSQL += "      FROM Cursor_EXIST" & vbNewLine
            glbSQL += "      INTO @EXIST" & vbNewLine
            ' Closing and deallocating inside the loop frees the Cursor_EXIST name for the next
            ' row's DECLARE.
            glbSQL += "     Close Cursor_EXIST" & vbNewLine
            glbSQL += "     DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL += " FETCH NEXT" & vbNewLine
            glbSQL += "  FROM glbCursor_OBJ" & vbNewLine
            glbSQL += "  INTO @DTANO, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @DSOBJETIVO" & vbNewLine
            glbSQL += " END --FECHA BEGIN OBJETIVO" & vbNewLine
            ' The global cursor is released before the next year row is fetched, because the
            ' following EXEC declares glbCursor_OBJ again under the same global name.
            glbSQL += " Close glbCursor_OBJ" & vbNewLine
            glbSQL += " DEALLOCATE glbCursor_OBJ" & vbNewLine
            glbSQL += " FETCH NEXT" & vbNewLine
            glbSQL += "  FROM Cursor_EXER" & vbNewLine
            glbSQL += "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL += " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            glbSQL += " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            ' The final log row is written only after every year has been processed, once the
            ' outer loop ends.
            glbSQL += " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL += " VALUES(GETDATE(), 'OBJETIVO', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine
            glbSQL += " SET NOCOUNT OFF" & vbNewLine
            glbSQL += " Close Cursor_EXER" & vbNewLine
            glbSQL += " DEALLOCATE Cursor_EXER" & vbNewLine
            ' The CREATE batch runs, and on failure supRollback is called and 0 is returned.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                Exit Function
            End If
            ' True stored in the Short result gives -1 for success.
            funCria_SP_Objetivo = True
        Catch ex As Exception
            ' Any exception is reported through a message box, and the function returns 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
#End Region

End Module
