' Builds and installs two stored procedures, SP_SUBPROGRAMA and SP_UNIDADEGESTORA, that copy rows
' from the CP databases into the local SUBPROGRAMA and unit tables. Each function follows the same
' two-step sequence through the shared glbSQL buffer. First it sends a conditional DROP, then it
' assembles the full CREATE PROCEDURE text and sends it through supCreateRecordset with the same
' global connection settings. The generated procedures walk PARAMETROSATUALIZACAO one exercise at
' a time and open a dynamic cursor on the CP database named by that exercise's prefix. They then
' update or insert each source row locally and log every step to MENSAGEMERRO.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports Torravo.LC.modTabelasLCNumeroControleGestor
Imports Torravo.LC.modTabelasLCGrupoNumeroControleGestor
Imports [AS].Comum
Imports SULibrary
Imports LC.Resources
Imports LC

Partial Public Module modStoredProcedures
    ''' <summary>
    ''' Returns a Short that stays 0 unless both the DROP and the CREATE batches succeed. Callers
    ''' should therefore test for non-zero rather than for 1.
    ''' </summary>
    Public Function funCria_SP_SubPrograma() As Short
        'Esta função cria no banco de dados a procedure que será executada pelo LC
        ' para a atualização da tabela SUBPROGRAMA.
        Try

            funCria_SP_SubPrograma = 0

            ' The old procedure is dropped first because CREATE PROCEDURE fails when the name
            ' already exists. If this DROP batch fails, the function leaves with 0 and never
            ' builds the new text.
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_SUBPROGRAMA' AND type = 'P')" & vbNewLine
            glbSQL = glbSQL & "     DROP PROCEDURE SP_SUBPROGRAMA" & vbNewLine

            'Se  nao foi executado com sucesso então ...
            If Not supCreateRecordset(glbSQL, _
                                    512, _
                                    glbDatabase, _
                                    glbDataBaseODBC, _
                                    TipoRecordset.adOpenForwardOnly, _
                                    glbPlataforma) Then Exit Function

            ''Monta o comando SQL da STORED PROCEDURE
            glbSQL = "CREATE PROCEDURE SP_SUBPROGRAMA AS" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP      AS VARCHAR(120)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO            AS VARCHAR(4)" & vbNewLine
            ' @DTANO receives the exercise year that the dynamic SELECT below injects as a literal
            ' column, so it is declared separately from the SMALLINT loop variable.
            glbSQL = glbSQL & " DECLARE @DTANO          AS INT," & vbNewLine
            glbSQL = glbSQL & "     @CDSUBPROGRAMA      AS INT," & vbNewLine
            glbSQL = glbSQL & "     @DSSUBPROGRAMA      AS VARCHAR(40)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @EXIST          AS INT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @SQL            AS VARCHAR(8000)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA         AS VARCHAR(120)" & vbNewLine
            ' This piece has no line break, but the next piece starts with a space, so both SET
            ' statements end up on one line as separate statements.
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            ' Every run is bracketed by an INICIO and a FINAL row in MENSAGEMERRO, with one
            ' ATUALIZACAO or INSERIDO row per source record in between.
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(" & "GETDATE(), 'SUBPROGRAMA', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " --SELECIONA OS EXERCÍCIOS" & vbNewLine
            ' Each row of PARAMETROSATUALIZACAO is one pass: an exercise year plus the prefix that
            ' names the CP database to read.
            glbSQL = glbSQL & " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " OPEN Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & " BEGIN" & vbNewLine
            glbSQL = glbSQL & "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) --CONCATENA O ANO DO EXERCICIO" & vbNewLine
            ' The source table here is not per year. For example, prefix ABC gives
            ' ABCCPC.DBO.SUBPROGRAMA for every exercise, and only the DTANO literal distinguishes
            ' the passes.
            glbSQL = glbSQL & "     SET @TABELA =   @NMBANCOCP + 'CPC.DBO.SUBPROGRAMA'" & vbNewLine
            glbSQL = glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' The cursor must be GLOBAL because it is declared inside EXEC, and a LOCAL cursor
            ' would vanish when that dynamic batch ends. With @ANO = '2013', the text becomes
            ' SELECT 2013 AS DTANO, CDSUBPROGRAMA, DSSUBPROGRAMA FROM ABCCPC.DBO.SUBPROGRAMA.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE glbCursor_SUBPROG CURSOR GLOBAL FORWARD_ONLY FOR SELECT ' + @ANO + ' AS DTANO, CDSUBPROGRAMA, DSSUBPROGRAMA  FROM ' + @TABELA" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_SUBPROG" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_SUBPROG" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDSUBPROGRAMA, @DSSUBPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         --VERIFICA SE A SUBPROGRAMA EXISTE" & vbNewLine
            ' Cursor_EXIST is declared, used and deallocated once per source row, so the same name
            ' can be declared again on the next iteration.
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "         SELECT CDSUBPROGRAMA FROM SUBPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "         WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "         AND CDSUBPROGRAMA = @CDSUBPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' A successful fetch means the key (DTANO, CDSUBPROGRAMA) already exists. In that case
            ' only the description is rewritten and the key columns are left untouched.
            glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A SUBPROGRAMA, SERÁ ATUALIZADA" & vbNewLine
            glbSQL = glbSQL & "                 UPDATE SUBPROGRAMA SET DSSUBPROGRAMA = @DSSUBPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "                 WHERE DTANO = @DTANO" & vbNewLine
            glbSQL = glbSQL & "                 AND CDSUBPROGRAMA = @CDSUBPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' The log text records the key. For example, year 2013 and code 15 produce DTANO=2013
            ' CDSUBPROGRAMA=15.
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'SUBPROGRAMA', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDSUBPROGRAMA=' + CAST(@CDSUBPROGRAMA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         ELSE -- A SUBPROGRAMA NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO SUBPROGRAMA (DTANO, CDSUBPROGRAMA, DSSUBPROGRAMA)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (@DTANO, @CDSUBPROGRAMA, @DSSUBPROGRAMA)" & vbNewLine
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'SUBPROGRAMA', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDSUBPROGRAMA=' + CAST(@CDSUBPROGRAMA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             End" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' Closing and deallocating here is required before the next DECLARE of Cursor_EXIST in
            ' the following iteration.
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_SUBPROG" & vbNewLine
            glbSQL = glbSQL & "      INTO  @DTANO, @CDSUBPROGRAMA, @DSSUBPROGRAMA" & vbNewLine
            glbSQL = glbSQL & "     END --FECHA BEGIN SUBPROGRAMA" & vbNewLine
            ' The global cursor must be deallocated before the next exercise, because the next
            ' EXEC declares the same global name again.
            glbSQL = glbSQL & "     Close glbCursor_SUBPROG" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_SUBPROG" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'SUBPROGRAMA', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            ' The second call sends the CREATE batch. On failure, supRollback runs and the
            ' function returns 0, with the DROP already applied.
            If Not supCreateRecordset(glbSQL, _
                                        512, _
                                        glbDatabase, _
                                        glbDataBaseODBC, _
                                        TipoRecordset.adOpenForwardOnly, _
                                        glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            ' Under Option Strict Off, True converts to -1 in the Short result.
            funCria_SP_SubPrograma = True
            'Fim se  nao foi executado com sucesso 

        Catch e As Exception
            ' Any exception is shown through supSMsgBox with the translated Err text, and the
            ' function keeps its 0 result.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Works like funCria_SP_SubPrograma, but glbInIntegradoCM is read while the SQL text is built.
    ''' The generated procedure therefore keeps the table name and the year limit chosen at creation
    ''' time, and a later change to that flag takes effect only after this function runs again.
    ''' </summary>
    Public Function funCria_SP_UnidadeGestora() As Short
        'Esta função cria no banco de dados a procedure que será executada pelo LC
        ' para a atualização da tabela UNIDADE GESTORA.
        Dim stTipoUG As String = ""
        Try

            ' Starting at 0 makes every early Exit Function and the exception path report failure.
            funCria_SP_UnidadeGestora = 0

            ' The old procedure is dropped so the CREATE below does not collide with an existing
            ' SP_UNIDADEGESTORA.
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_UNIDADEGESTORA' AND type = 'P')" & vbNewLine
            glbSQL = glbSQL & "    DROP PROCEDURE SP_UNIDADEGESTORA" & vbNewLine
            'Se  nao foi executado com sucesso então ...
            If Not supCreateRecordset(glbSQL, _
                                    512, _
                                    glbDatabase, _
                                    glbDataBaseODBC, _
                                    TipoRecordset.adOpenForwardOnly, _
                                    glbPlataforma) Then Exit Function

            ''Monta o comando SQL da STORED PROCEDURE
            glbSQL = "CREATE PROCEDURE SP_UNIDADEGESTORA     AS" & vbNewLine
            glbSQL = glbSQL & " DECLARE @DTANOEXERCICIO      AS SMALLINT" & vbNewLine
            glbSQL = glbSQL & " DECLARE @NMBANCOCP           AS VARCHAR(130)" & vbNewLine
            glbSQL = glbSQL & " DECLARE @ANO                 AS VARCHAR(4)" & vbNewLine
            ' @CDUNIDADEGESTORA through @NRCNPJ receive the six columns of the dynamic cursor, in
            ' the order they are fetched.
            glbSQL = glbSQL & " DECLARE @DTANO               AS INT," & vbNewLine
            glbSQL = glbSQL & "     @CDUNIDADEGESTORA        AS SMALLINT," & vbNewLine
            glbSQL = glbSQL & "     @DSUNIDADEGESTORA        AS VARCHAR(40)," & vbNewLine
            glbSQL = glbSQL & "     @IDTIPOINSTITUICAO       AS SMALLINT," & vbNewLine
            glbSQL = glbSQL & "     @CDUNIDADEGESTORATCE     AS VARCHAR(11)," & vbNewLine
            glbSQL = glbSQL & "     @IDSITUACAO              AS SMALLINT, " & vbNewLine
            glbSQL = glbSQL & "     @NRCNPJ                  AS MONEY" & vbNewLine 'Proj018277
            glbSQL = glbSQL & " DECLARE @EXIST               AS INT " & vbNewLine
            glbSQL = glbSQL & " DECLARE @SGUF                AS VARCHAR(2) " & vbNewLine
            glbSQL = glbSQL & " DECLARE @SQL                 AS VARCHAR(8000) " & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELA              AS VARCHAR(120) " & vbNewLine
            glbSQL = glbSQL & " DECLARE @TIPOINSTITUICAO     AS SMALLINT " & vbNewLine
            glbSQL = glbSQL & " DECLARE @TIPOINSTITUICAOX    AS SMALLINT " & vbNewLine
            glbSQL = glbSQL & " DECLARE @TABELALC            AS VARCHAR(120) " & vbNewLine
            glbSQL = glbSQL & "SET LANGUAGE us_english"
            glbSQL = glbSQL & " SET NOCOUNT ON   -- Inibe retorno da quantidade de linhas afetadas pelos comandos" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(" & "GETDATE(), 'UNIDADEGESTORA', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbNewLine

            ' stTipoUG is concatenated as a literal table name into the UPDATE and INSERT below:
            ' UNIDADEGESTORA normally, and UNIDADEGESTORALC when glbInIntegradoCM is non-zero.
            stTipoUG = "UNIDADEGESTORA"
            If glbInIntegradoCM <> 0 Then stTipoUG = "UNIDADEGESTORALC"
            glbSQL = glbSQL & " SELECT @TABELALC = idIntegracao  " & vbNewLine
            glbSQL = glbSQL & " FROM IntegraParametrosLCCM WHERE idIntegracao = 2 " & vbNewLine
            glbSQL = glbSQL & " IF @TABELALC = 2 " & vbNewLine
            glbSQL = glbSQL & "    SET @TABELALC = 'UNIDADEGESTORALC' " & vbNewLine
            glbSQL = glbSQL & " ELSE " & vbNewLine
            glbSQL = glbSQL & "    SET @TABELALC = 'UNIDADEGESTORA' " & vbNewLine
            glbSQL = glbSQL & "" & vbNewLine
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
            ' Unlike SUBPROGRAMA, units come from one CP database per exercise. For example,
            ' prefix ABC and year 2013 give ABCCPC2013 style naming:
            ' ABCCPE2013.DBO.UNIDADEGESTORA.
            glbSQL = glbSQL & "     SET @TABELA =   @NMBANCOCP + 'CPE'+ @ANO +'.DBO.UNIDADEGESTORA'" & vbNewLine
            glbSQL = glbSQL & " -- BUSCA TIPO INSTITUICAO DO CP" & vbNewLine
            ' Reads idTipoInstituicao from the CPC PARAMETROS table of the same prefix. The cursor
            ' is GLOBAL so it survives the EXEC, and only the first row fetched is used.
            glbSQL = glbSQL & " SET @SQL = 'DECLARE Cursor_CPC CURSOR GLOBAL FORWARD_ONLY FOR " & _
                              " SELECT idTipoInstituicao FROM " & _
                              "' + @NMBANCOCP + 'CPC.DBO.PARAMETROS'" & vbNewLine
            glbSQL = glbSQL & " EXEC (@SQL)" & vbNewLine
            ' These three pieces have no line breaks, but each starts with spaces, so OPEN and
            ' FETCH stay separate statements on one line.
            glbSQL = glbSQL & "  OPEN Cursor_CPC"
            glbSQL = glbSQL & "  FETCH NEXT"
            glbSQL = glbSQL & "   From Cursor_CPC"
            glbSQL = glbSQL & "   INTO @TIPOINSTITUICAO" & vbNewLine
            glbSQL = glbSQL & "   IF  @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            ' @TIPOINSTITUICAOX is assigned only when that fetch returns a row. Otherwise it keeps
            ' the value from the previous exercise, or NULL on the first one.
            glbSQL = glbSQL & "         SET  @TIPOINSTITUICAOX = @TIPOINSTITUICAO" & vbNewLine
            glbSQL = glbSQL & "     End" & vbNewLine
            glbSQL = glbSQL & "    Close Cursor_CPC" & vbNewLine
            glbSQL = glbSQL & "    DEALLOCATE Cursor_CPC" & vbNewLine
            glbSQL = glbSQL & "     --CRIA UM CURSOR GLOBAL DIRETO DO BANCO DO CP PARA ATUALIZAR A TABELA DO LC" & vbNewLine
            ' Inside this dynamic string, doubled quotes such as ''PR'' become single quotes when
            ' the string is executed.
            glbSQL = glbSQL & "     SET @SQL = 'DECLARE glbCursor_GEST CURSOR GLOBAL FORWARD_ONLY FOR '+" & vbNewLine
            glbSQL = glbSQL & "     'SELECT CDUNIDADEGESTORA, DSUNIDADEGESTORA, IDSITUACAO, '+"
            glbSQL = glbSQL & "     'IDTIPOINSTITUICAO, '+" & vbNewLine
            ' For the listed UFs, the TCE code is taken from the first 11 characters of
            ' TC_NRREGISTRO. For any other UF, CDUNIDADEGESTORATCE is cast to VARCHAR(11), so both
            ' branches yield the same width as @CDUNIDADEGESTORATCE.
            glbSQL = glbSQL & "     'CASE (SELECT SGUF FROM PREFEITURA) '+" & vbNewLine
            glbSQL = glbSQL & "     '   WHEN ''PR'' THEN LEFT(TC_NRREGISTRO, 11) '+" & vbNewLine
            glbSQL = glbSQL & "     '   WHEN ''ES'' THEN LEFT(TC_NRREGISTRO, 11) '+" & vbNewLine
            glbSQL = glbSQL & "     '   WHEN ''RJ'' THEN LEFT(TC_NRREGISTRO, 11) '+" & vbNewLine
            glbSQL = glbSQL & "     '   WHEN ''PA'' THEN LEFT(TC_NRREGISTRO, 11) '+" & vbNewLine
            glbSQL = glbSQL & "     '   WHEN ''RR'' THEN LEFT(TC_NRREGISTRO, 11) '+" & vbNewLine
            glbSQL = glbSQL & "     '   ELSE CAST(CDUNIDADEGESTORATCE AS VARCHAR(11)) '+" & vbNewLine
            glbSQL = glbSQL & "     'END AS CDUNIDADEGESTORATCE '+" & vbNewLine
            ' Only units with code below 9998 are copied. For example, 9997 is read, while 9998
            ' and 9999 are never fetched.
            glbSQL = glbSQL & "     ', NRCNPJ FROM ' + @TABELA + ' WHERE cdUnidadeGestora < 9998 '" & vbNewLine
            ' When the CP institution type is 1, the SELECT is narrowed further to rows with
            ' IDFORMACONTABILIZACAO = 1.
            glbSQL = glbSQL & "     IF @TIPOINSTITUICAOX = 1" & vbNewLine
            glbSQL = glbSQL & "         BEGIN" & vbNewLine
            glbSQL = glbSQL & "             SET @SQL = @SQL  + ' AND IDFORMACONTABILIZACAO = 1'" & vbNewLine
            glbSQL = glbSQL & "         END" & vbNewLine
            glbSQL = glbSQL & "     EXEC (@SQL)" & vbNewLine
            glbSQL = glbSQL & "     OPEN glbCursor_GEST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_GEST" & vbNewLine
            ' The INTO list must follow the SELECT column order exactly, because FETCH assigns by
            ' position. IDSITUACAO comes third, before IDTIPOINSTITUICAO.
            glbSQL = glbSQL & "      INTO  @CDUNIDADEGESTORA, @DSUNIDADEGESTORA, @IDSITUACAO, @IDTIPOINSTITUICAO, @CDUNIDADEGESTORATCE, @NRCNPJ " & vbNewLine
            glbSQL = glbSQL & "     WHILE @@FETCH_STATUS = 0" & vbNewLine
            glbSQL = glbSQL & "     BEGIN" & vbNewLine
            glbSQL = glbSQL & "         -- BUSCA A UF PARA SABER SE É (PR)" & vbNewLine
            glbSQL = glbSQL & "         SET @SGUF = (SELECT SGUF FROM PREFEITURA)" & vbNewLine
            glbSQL = glbSQL & "         --VERIFICA SE A UNIDADEGESTORA EXISTE" & vbNewLine
            glbSQL = glbSQL & "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR" & vbNewLine
            glbSQL = glbSQL & "         SELECT CDUNIDADEGESTORA FROM UNIDADEGESTORA" & vbNewLine
            glbSQL = glbSQL & "         WHERE DTANO = @DTANOEXERCICIO" & vbNewLine
            glbSQL = glbSQL & "         AND CDUNIDADEGESTORA = @CDUNIDADEGESTORA" & vbNewLine
            glbSQL = glbSQL & "         OPEN Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            ' With glbInIntegradoCM non-zero, existing units are updated only for exercises up to
            ' 2012. For example, an existing unit in 2012 is updated, while one in 2013 falls
            ' through to the ELSE IF below.
            If glbInIntegradoCM <> 0 Then
                glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0 and @DTANOEXERCICIO <= 2012" & vbNewLine
            Else
                glbSQL = glbSQL & "         IF @@FETCH_STATUS = 0" & vbNewLine
            End If
            glbSQL = glbSQL & "             BEGIN  --SE EXISTIR A UNIDADE GESTORA, SERÁ ATUALIZADA" & vbNewLine
            ' The update sets description, institution type, TCE code and CNPJ. IDSITUACAO is
            ' added only in the integrated variant.
            glbSQL = glbSQL & "                  UPDATE  " & stTipoUG & " SET DSUNIDADEGESTORA = @DSUNIDADEGESTORA," & vbNewLine
            glbSQL = glbSQL & "                  IDTIPOINSTITUICAO = @IDTIPOINSTITUICAO," & vbNewLine
            glbSQL = glbSQL & "                  CDUGTCE = @CDUNIDADEGESTORATCE" & vbNewLine
            If glbInIntegradoCM <> 0 Then
                glbSQL = glbSQL & "                  ,IDSITUACAO = @IDSITUACAO" & vbNewLine
            End If
            glbSQL = glbSQL & "                  , NRCNPJ = @NRCNPJ" & vbNewLine
            glbSQL = glbSQL & "                  WHERE DTANO = @DTANOEXERCICIO" & vbNewLine
            glbSQL = glbSQL & "                  AND CDUNIDADEGESTORA = @CDUNIDADEGESTORA" & vbNewLine
            glbSQL = glbSQL & "                  " & vbLf
            glbSQL = glbSQL & "                 --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & "                 VALUES (GETDATE(), 'UNIDADEGESTORA', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANOEXERCICIO AS VARCHAR(4)) + ' CDUNIDADEGESTORA=' + CAST(@CDUNIDADEGESTORA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             END" & vbNewLine

            ' In the integrated variant, the insert also requires year <= 2012. A 2013 row
            ' therefore matches neither branch and is left untouched, whether or not it exists.
            If glbInIntegradoCM <> 0 Then
                glbSQL = glbSQL & "         ELSE IF @DTANOEXERCICIO <= 2012 -- A UNIDADEGESTORA NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            Else
                glbSQL = glbSQL & "         ELSE -- A UNIDADEGESTORA NÃO EXISTIR, SERÁ INSERIDA" & vbNewLine
            End If

            glbSQL = glbSQL & "             BEGIN" & vbNewLine
            ' Unlike the update, the insert always fills IDSITUACAO, whichever variant is
            ' generated.
            glbSQL = glbSQL & "                   INSERT INTO " & stTipoUG & " (DTANO, CDUNIDADEGESTORA, DSUNIDADEGESTORA, IDTIPOINSTITUICAO, CDUGTCE "
            glbSQL = glbSQL & "                                                    ,IDSITUACAO  "
            glbSQL = glbSQL & "  , NRCNPJ)" & vbNewLine
            glbSQL = glbSQL & "                   VALUES (@DTANOEXERCICIO, @CDUNIDADEGESTORA, @DSUNIDADEGESTORA, @IDTIPOINSTITUICAO, @CDUNIDADEGESTORATCE"
            glbSQL = glbSQL & "                         ,@IDSITUACAO "
            glbSQL = glbSQL & "  , @NRCNPJ)" & vbNewLine
            glbSQL = glbSQL & "                --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & "                INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            ' The log row records the key as DTANO=year CDUNIDADEGESTORA=code, with the same
            ' format as the update log.
            glbSQL = glbSQL & "                VALUES (GETDATE(), 'UNIDADEGESTORA', 'INSERIDO', 'DTANO=' + CAST(@DTANOEXERCICIO AS VARCHAR(4)) + ' CDUNIDADEGESTORA=' + CAST(@CDUNIDADEGESTORA AS VARCHAR(6)))" & vbNewLine
            glbSQL = glbSQL & "             END" & vbNewLine
            glbSQL = glbSQL & "         FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "          FROM Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "          INTO @EXIST" & vbNewLine
            glbSQL = glbSQL & "         Close Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "         DEALLOCATE Cursor_EXIST" & vbNewLine
            glbSQL = glbSQL & "     FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "      FROM glbCursor_GEST" & vbNewLine
            glbSQL = glbSQL & "      INTO @CDUNIDADEGESTORA, @DSUNIDADEGESTORA, @IDSITUACAO, @IDTIPOINSTITUICAO, @CDUNIDADEGESTORATCE, @NRCNPJ " & vbNewLine
            glbSQL = glbSQL & "     END --FECHA BEGIN UNIDADEGESTORA" & vbNewLine
            ' Deallocating the global cursor here lets the next exercise's EXEC declare
            ' glbCursor_GEST again.
            glbSQL = glbSQL & "     Close glbCursor_GEST" & vbNewLine
            glbSQL = glbSQL & "     DEALLOCATE glbCursor_GEST" & vbNewLine
            glbSQL = glbSQL & " FETCH NEXT" & vbNewLine
            glbSQL = glbSQL & "  FROM Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbNewLine
            glbSQL = glbSQL & " END --FECHA BEGIN LCINTEGRACP" & vbNewLine
            glbSQL = glbSQL & " --INSERE LOG DE ATUALIZACAO" & vbNewLine
            glbSQL = glbSQL & " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)" & vbNewLine
            glbSQL = glbSQL & " VALUES(GETDATE(), 'UNIDADEGESTORA', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbNewLine
            glbSQL = glbSQL & " SET NOCOUNT OFF" & vbNewLine
            glbSQL = glbSQL & " Close Cursor_EXER" & vbNewLine
            glbSQL = glbSQL & " DEALLOCATE Cursor_EXER" & vbNewLine

            ' Sends the CREATE batch. On failure, supRollback runs and the function returns 0
            ' after the old procedure has already been dropped.
            If Not supCreateRecordset(glbSQL, _
                                        512, _
                                        glbDatabase, _
                                        glbDataBaseODBC, _
                                        TipoRecordset.adOpenForwardOnly, _
                                        glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            ' True is stored as -1 in the Short result under Option Strict Off.
            funCria_SP_UnidadeGestora = True
            'Fim se  nao foi executado com sucesso 

        Catch e As Exception
            ' Exceptions are reported through supSMsgBox with the translated Err text, and the
            ' result stays 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

End Module
