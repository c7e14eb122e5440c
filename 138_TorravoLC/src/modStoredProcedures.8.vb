' Builds and installs on the server a T-SQL procedure named SP_PRINCIPAL, which runs a fixed list
' of other procedures for each exercise year. The shared global glbSQL holds the SQL text and is
' sent twice through supCreateRecordset: first to drop any existing SP_PRINCIPAL, then to create
' the new one. When the generated procedure runs, it resets or creates the MENSAGEMERRO log table
' and checks that every required procedure exists, returning -1 if any is missing. Otherwise it
' walks the PARAMETROSATUALIZACAO rows and, for each year whose CP database exists, runs the
' procedures in order. The function returns -1 on success and 0 on any failure.
Imports SULibrary
Imports [AS].Comum

Public Module modStoredProcedures
    '------------------------------------------------------------------------------------------
    ' FUNÇÃO....: funCria_SP_Principal
    ' DESCRIÇÃO.: Cria a SP Principal, que será responsável por executar todas as SPs
    ' OBSERVAÇÃO: ESTA ROTINA TAMBÉM DEVE SER ALTERADA NO DELPHI
    '------------------------------------------------------------------------------------------
    Public Function funCria_SP_Principal() As Short
        'Na SP não utilizar acentos porque a SP não será criada corretamente. 
        Try
            ' Start at 0 so that every Exit Function and the Catch path return failure; only the
            ' final assignment reports success.
            funCria_SP_Principal = 0
            '--------------------------------------------------
            ' MONTA SQL E EXECUTA
            '--------------------------------------------------
            glbSQL = "IF EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_PRINCIPAL')" & vbNewLine
            glbSQL = glbSQL & "    DROP PROCEDURE SP_PRINCIPAL" & vbNewLine

            ' The drop runs as its own batch because SQL Server requires CREATE PROCEDURE to be
            ' the first statement of a batch. If the drop fails, nothing is created and 0 is
            ' returned.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TP_RS_ABERTURA_SIMPLES, glbPlataforma) Then
                Exit Function
            End If
            '--------------------------------------------------
            glbSQL = "CREATE PROCEDURE SP_PRINCIPAL AS" & vbNewLine
            ' Each row read from PARAMETROSATUALIZACAO fills @DTANOEXERCICIO and @NMBANCOCP.
            ' @LOCERRO stays 0 unless a required procedure is missing, in which case it becomes
            ' -1.
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(130)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @LOCERRO        AS SMALLINT" & vbNewLine


            'ATENÇÃO: NÃO DEVE FUNCIONAR COM DATA BRASIL.
            glbSQL = glbSQL & "SET LANGUAGE us_english"

            ' This line ends in a T-SQL "--" comment, so the vbNewLine after it is required;
            ' without it, the next appended statement would be commented out.
            glbSQL = glbSQL & " SET NOCOUNT ON   -- INIBE RETORNO DA QUANTIDADE DE LINHAS AFETADAS PELOS COMANDOS" & vbNewLine
            ' When the log table exists it is truncated, so each run starts with an empty log and
            ' then records its first message. Otherwise the table is created with the same four
            ' columns that every INSERT below uses.
            glbSQL = glbSQL & " IF EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'MENSAGEMERRO')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         TRUNCATE TABLE MENSAGEMERRO" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'MENSAGEM', 'ELIMINANDO REGISTROS NA TABELA MENSAGEMERRO')" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine
            glbSQL = glbSQL & " Else" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            ' The column widths limit the messages; every DSFUNCAO, TPMENSAGEM and DSMENSAGEM
            ' value written below has to fit within 30, 30 and 200 characters.
            glbSQL = glbSQL & "         CREATE TABLE MENSAGEMERRO(" & vbNewLine
            glbSQL = glbSQL & "         DTEXECUCAO DATETIME," & vbNewLine
            glbSQL = glbSQL & "         DSFUNCAO   VARCHAR(30)," & vbNewLine
            glbSQL = glbSQL & "         TPMENSAGEM VARCHAR(30)," & vbNewLine
            glbSQL = glbSQL & "         DSMENSAGEM VARCHAR(200))" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'MENSAGEM', 'CRIAÇÃO DA TABELA MENSAGEMERRO')" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            ' Each existence check below only logs an ERRO row and sets the flag without stopping,
            ' so one run records every missing procedure, not just the first.
            glbSQL = glbSQL & " SET @LOCERRO = 0  --FALSE" & vbNewLine
            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_OBJETIVO')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_OBJETIVO NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_FUNCAO')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_FUNCAO NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_PROGRAMA')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_PROGRAMA NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_NATUREZACREDITO')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_NATUREZACREDITO NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_SUBPROGRAMA')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_SUBPROGRAMA NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_PROJETOATIVIDADE')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_PROJETOATIVIDADE NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_CATEGORIAECONOMICA')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_CATEGORIAECONOMICA NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine


            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_CATEGORIAECONOMICA2013')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_CATEGORIAECONOMICA2013 NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine


            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_ORGAO')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_ORGAO NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_FONTERECURSO')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_FONTERECURSO NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            ' SP_UNIDADEGESTORA is checked when the system is not integrated with CP, or when it
            ' is integrated with CM. For example, glbinIntegradoCP True with glbInIntegradoCM
            ' False leaves the check out. The flags are read when the procedure is generated, so
            ' changing them later requires running this function again.
            If (Not glbinIntegradoCP) Or glbInIntegradoCM Then
                glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_UNIDADEGESTORA')" & vbNewLine
                glbSQL = glbSQL & "     BEGIN" & vbNewLine
                glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
                glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_UNIDADEGESTORA NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
                glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
                glbSQL = glbSQL & "     End" & vbNewLine
            End If

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_CODIGOAPLICACAO')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_CODIGOAPLICACAO NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_CODIGOAPLICACAO2013')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_CODIGOAPLICACAO2013 NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_DESPESA')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --INSERE NO LOG DE EXECUÇÃO QUE A SP NÃO EXISTE" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_DESPESA NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine


            glbSQL = glbSQL & " IF NOT EXISTS(SELECT NAME FROM SYSOBJECTS WHERE NAME = 'SP_DESPESA2013')" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --INSERE NO LOG DE EXECUÇÃO QUE A SP NÃO EXISTE" & vbNewLine
            glbSQL = glbSQL & "         INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "         VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'STORED PROCEDURE SP_DESPESA2013 NÃO LOCALIZADA NA BASE DE DADOS')" & vbNewLine
            glbSQL = glbSQL & "         SET @LOCERRO = -1" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine

            ' Returns -1 before the cursor is declared, so a failed check leaves no open cursor.
            ' The missing procedures can be found in MENSAGEMERRO.
            glbSQL = glbSQL & " IF @LOCERRO < 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         RETURN @LOCERRO" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine


            ' Each PARAMETROSATUALIZACAO row supplies one exercise year and a database prefix. The
            ' cursor is LOCAL, so it is scoped to this procedure and does not clash with a cursor
            ' of the same name elsewhere.
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            ' This is the usual fetch-before-loop pattern. The WHILE stops once @@FETCH_STATUS is
            ' no longer 0, so an empty PARAMETROSATUALIZACAO table skips the body entirely.
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            glbSQL = glbSQL & "     INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' The start message joins fixed text, the four-digit year and a prefix of up to 130
            ' characters into DSMENSAGEM.
            glbSQL = glbSQL & "     VALUES(GETDATE(), 'PRINCIPAL', 'MENSAGEM', 'INICIO EXECUÇÃO DAS STORE PROCEDURE DO EXERCÍCIO:' + CAST(@DTANOEXERCICIO AS VARCHAR(4)) + ' BANCO:' + CAST(@NMBANCOCP AS VARCHAR(130)))" & vbNewLine
            ' The target database name is the prefix, then 'CPE', then the year. For example,
            ' prefix 'ABC' and year 2015 look for 'ABCCPE2015' in master.dbo.sysdatabases.
            glbSQL = glbSQL & "     IF EXISTS (SELECT NAME FROM MASTER.DBO.SYSDATABASES WHERE NAME =  @NMBANCOCP + 'CPE'+ CAST(@DTANOEXERCICIO AS VARCHAR(4)))" & vbNewLine
            glbSQL = glbSQL & "         BEGIN" & vbNewLine
            ' The procedures run in this exact order and take no arguments, so the current
            ' @DTANOEXERCICIO and @NMBANCOCP are not passed to them.
            glbSQL = glbSQL & "             EXEC SP_OBJETIVO" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_FUNCAO" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_PROGRAMA" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_NATUREZACREDITO" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_SUBPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_PROJETOATIVIDADE" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_CATEGORIAECONOMICA" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_CATEGORIAECONOMICA2013" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_ORGAO" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_FONTERECURSO" & vbNewLine

            ' This must use the same condition as the existence check above; otherwise
            ' SP_UNIDADEGESTORA could be executed without having been checked, or checked but
            ' never run.
            If (Not glbinIntegradoCP) Or glbInIntegradoCM Then
                glbSQL = glbSQL & "             EXEC SP_UNIDADEGESTORA" & vbNewLine
            End If

            glbSQL = glbSQL & "             EXEC SP_CODIGOAPLICACAO" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_CODIGOAPLICACAO2013" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_DESPESA" & vbNewLine
            glbSQL = glbSQL & "             EXEC SP_DESPESA2013" & vbNewLine
            glbSQL = glbSQL & "             INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' Here the prefix is cast to VARCHAR(20), so a prefix longer than 20 characters
            ' appears shortened in the end message, unlike in the start message.
            glbSQL = glbSQL & "             VALUES(GETDATE(), 'PRINCIPAL', 'MENSAGEM', 'FIM EXECUÇÃO DAS STORE PROCEDURE DO EXERCÍCIO:' + CAST(@DTANOEXERCICIO AS VARCHAR(4)) + ' BANCO:' + CAST(@NMBANCOCP AS VARCHAR(20)))" & vbNewLine
            glbSQL = glbSQL & "         END" & vbNewLine
            glbSQL = glbSQL & "     ELSE" & vbNewLine
            glbSQL = glbSQL & "         BEGIN" & vbNewLine
            glbSQL = glbSQL & "             INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' When the year's database is missing, an ERRO row is logged and the loop moves on to
            ' the next PARAMETROSATUALIZACAO row. None of the procedures run for that year.
            glbSQL = glbSQL & "             VALUES(GETDATE(), 'PRINCIPAL', 'ERRO', 'BANCO DE DADOS DO CP NÃO ENCONTRADO: ' + @NMBANCOCP + 'CPE'+ CAST(@DTANOEXERCICIO AS VARCHAR(4)))" & vbNewLine
            glbSQL = glbSQL & "         END" & vbNewLine
            ' This fetch must stay inside the WHILE body; without it @@FETCH_STATUS never changes
            ' and the loop repeats the same row forever.
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            ' The cursor is closed and deallocated only after the loop completes normally. The
            ' early RETURN above happens before the cursor is declared.
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            ' This second batch actually creates the procedure. On failure supRollback is called
            ' and 0 is returned, and by this point the old SP_PRINCIPAL has already been dropped
            ' by the first batch.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TP_RS_ABERTURA_SIMPLES, glbPlataforma) Then
                Call supRollback()
                Exit Function
            End If

            ' -1 is the success value, matching VB's True stored as a Short.
            funCria_SP_Principal = -1

        Catch ex As Exception
            ' Any exception is shown to the user as a translated error message built from Err. The
            ' return value stays 0 because the success assignment was never reached.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function
End Module
