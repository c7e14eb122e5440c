' Generates and installs a SQL Server stored procedure, SP_DESPESA2013, that copies expense
' records from per-year source databases into the local DESPESA table. The VB function only
' assembles and submits text. It drops any existing procedure in one supCreateRecordset call, then
' builds the whole CREATE PROCEDURE body in the shared glbSQL string and submits it in a second
' call. The procedure it defines walks each exercise year above 2012 listed in
' PARAMETROSATUALIZACAO. For each year it reads primary and then secondary expenses through
' dynamically built global cursors, and updates the matching DESPESA row or inserts a new one.
' Start, finish, each update and each insert are logged into MENSAGEMERRO.
Imports SULibrary
Imports SUControls.modControls
Imports [AS].PainelProcesso
Imports SUControls.Paineis.painelProcesso
Imports System.Data.SqlClient

Partial Public Module modStoredProcedures

    ''' <summary>
    ''' Returns 0 when the drop or create call fails or an exception is caught, and True otherwise.
    ''' Because the result is Int16, True is stored as -1, so callers see 0 for failure and -1 for
    ''' success.
    ''' </summary>
    Public Function funCria_SP_Despesa2013() As Int16
        Try
            ' Set first so that each early Exit Function and the Catch path leave the result at 0.
            funCria_SP_Despesa2013 = 0

            ' CREATE PROCEDURE must be the first statement of its batch, so the conditional drop
            ' is sent as its own call before the body is built.
            glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_DESPESA2013' AND type = 'P')"
            glbSQL += "    DROP PROCEDURE SP_DESPESA2013"
            ' A failed drop ends the function with 0, and the create is not attempted.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then Exit Function

            ' From here glbSQL holds the whole procedure body, sent as one batch. Many pieces
            ' carry no vbCrLf, so the leading space in each piece is what separates tokens, and it
            ' must be kept when editing.
            glbSQL = "CREATE PROCEDURE SP_DESPESA2013 AS"
            glbSQL += " DECLARE @DTANOEXERCICIO AS SMALLINT" & vbCrLf
            glbSQL += " DECLARE @NMBANCOCP      AS VARCHAR(140)" & vbCrLf
            glbSQL += " DECLARE @ANO            AS VARCHAR(4)" & vbCrLf
            ' The INTO lists below must match the cursor column order exactly: 14 columns for
            ' primary expenses, and 15 with @CD_DESPESA_PRINCIPAL for secondary ones.
            glbSQL += " DECLARE @DTANO          AS INT," & vbCrLf
            glbSQL += "     @CDDESPESA                  AS INT,"
            glbSQL += "     @CDORGAO                    AS VARCHAR(12),"
            glbSQL += "     @CDORGAOREDUZIDO            AS VARCHAR(6),"
            glbSQL += "     @CDFUNCAO                   AS SMALLINT,"
            glbSQL += "     @CDPROGRAMA                 AS SMALLINT,"
            glbSQL += "     @CDSUBPROGRAMA              AS SMALLINT,"
            glbSQL += "     @CDDESTINO                  AS SMALLINT,"
            glbSQL += "     @CDPROJETOATIVIDADE         AS SMALLINT,"
            glbSQL += "     @CDSUBPROJETOSUBATIVIDADE   AS SMALLINT,"
            glbSQL += "     @CDCATEGORIAECONOMICA       AS VARCHAR(12),"
            glbSQL += "     @ININCORPORACAOPATRIMONIAL  AS VARCHAR(1),"
            glbSQL += "     @CDFONTERECURSO             AS INT,"
            glbSQL += "     @CDAPLICACAO                AS INT,"
            glbSQL += "     @CDUNIDADEGESTORA           AS SMALLINT,"
            glbSQL += "     @TIPOINSTITUICAO            AS SMALLINT,"
            glbSQL += "     @IDTIPOINSTITUICAO          AS SMALLINT,"
            glbSQL += "     @CD_DESPESA_PRINCIPAL       AS INT"
            glbSQL += " DECLARE @EXIST          AS INT" & vbCrLf
            ' Holds each dynamic statement. Text beyond 8000 characters is cut off on assignment,
            ' so added columns or joins must keep the generated query under that size.
            glbSQL += " DECLARE @SQL            AS VARCHAR(8000)" & vbCrLf
            glbSQL += " DECLARE @TABELA         AS VARCHAR(120)" & vbCrLf
            ' NOCOUNT suppresses the row-count messages of the many per-row statements the loops
            ' run.
            glbSQL += "SET LANGUAGE us_english"
            glbSQL += " SET NOCOUNT ON  " & vbCrLf
            ' Start marker in the log table. The matching FINAL ATUALIZACAO row is written only
            ' after the year loop finishes.
            glbSQL += " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL += " VALUES(GETDATE(), 'DESPESA2013', 'MENSAGEM', 'INICIO ATUALIZACAO')" & vbCrLf
            ' Outer loop, one iteration per row with DTANOEXERCICIO above 2012. Each row gives the
            ' year and the name prefix of the databases holding that year's data.
            glbSQL += " DECLARE Cursor_EXER CURSOR LOCAL FORWARD_ONLY FOR"
            glbSQL += " SELECT DTANOEXERCICIO, NMPREFIXOBANCOCP FROM PARAMETROSATUALIZACAO WHERE DTANOEXERCICIO > 2012" & vbCrLf
            glbSQL += " OPEN Cursor_EXER" & vbCrLf
            glbSQL += " FETCH NEXT" & vbCrLf
            glbSQL += "  FROM Cursor_EXER"
            glbSQL += "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbCrLf
            glbSQL += " WHILE @@FETCH_STATUS = 0" & vbCrLf
            glbSQL += " BEGIN" & vbCrLf
            glbSQL += "     SET @ANO = CAST(@DTANOEXERCICIO AS VARCHAR(4)) " & vbCrLf
            ' Builds the three-part prefix of the year's source database. For prefix P and year
            ' 2014 it yields PCPE2014.DBO., and table names such as DESPESA are appended directly
            ' to it.
            glbSQL += "     SET @TABELA = @NMBANCOCP + 'CPE' + @ANO +'.DBO.'" & vbCrLf
            ' The cursor is declared inside EXEC because the database name is known only at run
            ' time. It must be GLOBAL, since a LOCAL cursor declared in EXEC is gone when EXEC
            ' returns, and the OPEN below would fail.
            glbSQL += " SET @SQL = 'DECLARE Cursor_CPC CURSOR GLOBAL FORWARD_ONLY FOR  SELECT idTipoInstituicao FROM ' + @NMBANCOCP + 'CPC.DBO.PARAMETROS'" & vbCrLf
            glbSQL += " EXEC (@SQL)" & vbCrLf
            glbSQL += "  OPEN Cursor_CPC"
            glbSQL += "  FETCH NEXT"
            glbSQL += "   From Cursor_CPC"
            glbSQL += "   INTO @TIPOINSTITUICAO" & vbCrLf
            ' Only the first PARAMETROS row is read. When there is none, @IDTIPOINSTITUICAO keeps
            ' the value from the previous year's iteration, or NULL on the first.
            glbSQL += "   IF  @@FETCH_STATUS = 0" & vbCrLf
            glbSQL += "     BEGIN" & vbCrLf
            glbSQL += "         SET  @IDTIPOINSTITUICAO = @TIPOINSTITUICAO" & vbCrLf
            glbSQL += "     End" & vbCrLf
            ' Releasing the cursor here lets the same global name be declared again in the next
            ' year's iteration.
            glbSQL += "    Close Cursor_CPC" & vbCrLf
            glbSQL += "    DEALLOCATE Cursor_CPC" & vbCrLf
            ' The mask variables are declared inside the dynamic text because the procedure's own
            ' variables are not visible within EXEC. Unit and department widths come from the
            ' year's PARAMETROSORCAMENTO, while the organ width is fixed at 2.
            glbSQL += "     SET @SQL =  'DECLARE @NRMASCARAORGAO        AS SMALLINT ' +"
            glbSQL += "                 'DECLARE @NRMASCARAUNIDADE      AS SMALLINT ' +"
            glbSQL += "                 'DECLARE @NRMASCARADEPARTAMENTO AS SMALLINT ' +"
            glbSQL += "                 'SELECT @NRMASCARAORGAO = 2, @NRMASCARAUNIDADE = NRMASCARAUNIDADE, @NRMASCARADEPARTAMENTO = NRMASCARADEPARTAMENTO FROM ' + @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSORCAMENTO ' + " & vbCrLf
            glbSQL += "                 'DECLARE glbCursor_DESP CURSOR GLOBAL FORWARD_ONLY FOR ' +" & vbCrLf
            ' The year is pasted in as a literal, so each cursor row carries it as DTANO, e.g.
            ' SELECT 2014 AS DTANO.
            glbSQL += "                 'SELECT ' +  @ANO + ' AS DTANO, CDDESPESA, ' +" & vbCrLf
            ' Builds the composite organ code that is matched against ORGAO below. STR
            ' right-aligns each number in the given width, and REPLACE turns the padding spaces
            ' into zeros. With CDORGAO 3, unit width 2 and CDUNIDADE 5, the result is 0305 when
            ' CDDEPARTAMENTO is 0. With department width 3 and CDDEPARTAMENTO 7 it becomes
            ' 0305007. A number wider than its mask comes out of STR as asterisks.
            glbSQL += "                 'CAST(CASE WHEN CDUNIDADE = 0 THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO), '' '', ''0'') WHEN (CDUNIDADE > 0) AND (CDDEPARTAMENTO = 0) THEN REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + STR(CDUNIDADE, @NRMASCARAUNIDADE), '' '', ''0'') ELSE REPLACE(STR(CDORGAO, @NRMASCARAORGAO) + STR(CDUNIDADE, @NRMASCARAUNIDADE) + STR(CDDEPARTAMENTO, @NRMASCARADEPARTAMENTO), '' '', ''0'') END AS VARCHAR(12)) AS CDORGAO, ' +"
            glbSQL += "                 'CDFUNCAO, CDPROGRAMA, CDSUBPROGRAMA, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, '+" & vbCrLf
            ' The economic category joins seven levels at widths 1,1,2,2,2,2,2, which is 12
            ' characters in all and fits @CDCATEGORIAECONOMICA. Levels 3,3,90,39,0,0,0 give
            ' 339039000000.
            glbSQL += "                 'REPLACE(STR(CdCategoriaNivel1, 1), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(CdCategoriaNivel2, 1), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(CdCategoriaNivel3, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(CdCategoriaNivel4, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(CdCategoriaNivel5, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(CdCategoriaNivel6, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(CdCategoriaNivel7, 2), '' '', ''0'') AS CATEGORIAECONOMICA, ' +" & vbCrLf
            ' A missing application row leaves D.CDAPLICACAO NULL. It is replaced by '0', which
            ' becomes 0 when fetched into the INT variable.
            glbSQL += "                 'IDINCORPORACAOPATRIMONIAL, CDFONTERECURSO, ISNULL(D.CDAPLICACAO,''0'') AS CDAPLICACAO, DESPESA.CDUNIDADEGESTORA ' +" & vbCrLf
            glbSQL += "                 'FROM  '+ @TABELA + 'DESPESA AS DESPESA ' + " & vbCrLf
            glbSQL += "                 'INNER JOIN ' + @TABELA + 'UNIDADEGESTORA AS UNIDADEGESTORA ON DESPESA.CDUNIDADEGESTORA = UNIDADEGESTORA.CDUNIDADEGESTORA ' +" & vbCrLf
            glbSQL += "                 'LEFT JOIN ' + @TABELA + 'DATAVIEW_CODIGO_APLICACAO as D ON DESPESA.cdAplicacao = D.idCodigoAplicacao ' +" & vbCrLf
            ' Although this is a LEFT JOIN, the idTipo <> 1 condition in WHERE drops rows with no
            ' matching nature, because a comparison with NULL is not true.
            glbSQL += "                 ' LEFT JOIN ' + @TABELA + 'DATAVIEW_NATUREZA_DESPESA AS DATAVIEW_NATUREZA_DESPESA ' +" & vbCrLf
            glbSQL += "                 '   ON DESPESA.idNaturezaDespesa = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa ' +" & vbCrLf
            ' Primary expenses exclude first-level categories 7 and 9, and any expense that also
            ' has a DESPESASECUNDARIA row with the same managing unit and code.
            glbSQL += "                 'WHERE DESPESA.CDCATEGORIANIVEL1 <> 7 ' + " & vbCrLf
            glbSQL += "                 'AND NOT EXISTS ' +" & vbCrLf
            glbSQL += "                 '(SELECT DESPESASECUNDARIA.CDDESPESA ' +" & vbCrLf
            glbSQL += "                 'FROM ' + @TABELA + 'DESPESASECUNDARIA  AS DESPESASECUNDARIA ' +" & vbCrLf
            glbSQL += "                 'WHERE DESPESASECUNDARIA.CDUNIDADEGESTORA = DESPESA.CDUNIDADEGESTORA ' +" & vbCrLf
            glbSQL += "                 'AND DESPESASECUNDARIA.CDDESPESA = DESPESA.CDDESPESA) ' +" & vbCrLf
            glbSQL += "                 'AND DESPESA.CDCATEGORIANIVEL1 <> 9 ' + " & vbCrLf
            glbSQL += "                 'AND DATAVIEW_NATUREZA_DESPESA.idTipo <> 1'" & vbCrLf
            ' The extra filter is appended after the query text, so it lands at the end of the
            ' WHERE clause. It applies only when the institution type read above is 1.
            glbSQL += "                 IF @IDTIPOINSTITUICAO = 1"
            glbSQL += "                     BEGIN"
            glbSQL += "                         SET @SQL = @SQL  + ' AND UNIDADEGESTORA.IDFORMACONTABILIZACAO = 1'"
            glbSQL += "                     END"
            ' Running the text declares glbCursor_DESP in the global scope, so the procedure can
            ' open it right after EXEC.
            glbSQL += "     EXEC (@SQL)" & vbCrLf
            glbSQL += "     OPEN glbCursor_DESP" & vbCrLf
            glbSQL += "     FETCH NEXT" & vbCrLf
            glbSQL += "      FROM glbCursor_DESP"
            glbSQL += "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA" & vbCrLf
            glbSQL += "     WHILE @@FETCH_STATUS = 0" & vbCrLf
            glbSQL += "     BEGIN" & vbCrLf
            ' Cursor_EXIST is declared, used and deallocated within each iteration, because
            ' declaring a name that still exists would fail on the next row. It only tests whether
            ' DESPESA already holds this year and code.
            glbSQL += "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR"
            glbSQL += "         SELECT CDDESPESA FROM DESPESA"
            glbSQL += "         WHERE DTANO = @DTANO"
            glbSQL += "         AND CDDESPESA = @CDDESPESA" & vbCrLf
            glbSQL += "         OPEN Cursor_EXIST" & vbCrLf
            glbSQL += "         FETCH NEXT" & vbCrLf
            glbSQL += "          FROM Cursor_EXIST" & vbCrLf
            glbSQL += "          INTO @EXIST" & vbCrLf
            ' Found: the row is updated in place. CDORGAOREDUZIDO is looked up by year and
            ' composite organ code; when ORGAO has no match, the SELECT leaves the variable
            ' holding the previous record's value.
            glbSQL += "         IF @@FETCH_STATUS = 0" & vbCrLf
            glbSQL += "             BEGIN  " & vbCrLf
            glbSQL += "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL += "                 WHERE DTANO = @DTANO"
            glbSQL += "                 AND CDORGAO = @CDORGAO" & vbCrLf
            glbSQL += " " & vbCrLf
            glbSQL += "                 UPDATE DESPESA SET CDFUNCAO = @CDFUNCAO,"
            glbSQL += "                 CDPROGRAMA = @CDPROGRAMA,"
            glbSQL += "                 CDSUBPROGRAMA = @CDSUBPROGRAMA,"
            glbSQL += "                 CDDESTINO = @CDDESTINO,"
            glbSQL += "                 CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE,"
            glbSQL += "                 CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE,"
            glbSQL += "                 CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA,"
            glbSQL += "                 ININCORPORACAOPATRIMONIAL = @ININCORPORACAOPATRIMONIAL,"
            glbSQL += "                 CDFONTERECURSO = @CDFONTERECURSO,"
            glbSQL += "                 CDAPLICACAO = @CDAPLICACAO,"
            glbSQL += "                 CDUNIDADEGESTORA = @CDUNIDADEGESTORA,"
            glbSQL += "                 CDORGAOREDUZIDO = @CDORGAOREDUZIDO"
            glbSQL += "                 WHERE DTANO = @DTANO"
            glbSQL += "                 AND CDDESPESA = @CDDESPESA" & vbCrLf
            glbSQL += " " & vbCrLf
            glbSQL += "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            ' The message identifies the record, for example DTANO=2014 CDDESPESA=123.
            glbSQL += "                 VALUES (GETDATE(), 'DESPESA2013', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbCrLf
            glbSQL += "             End" & vbCrLf
            ' Not found: a new row is inserted with the same values. CODIGO_DESPESA_PRINCIPAL is
            ' not among the columns written for primary expenses.
            glbSQL += "         ELSE " & vbCrLf
            glbSQL += "             BEGIN" & vbCrLf
            glbSQL += "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL += "                 WHERE DTANO = @DTANO"
            glbSQL += "                 AND CDORGAO = @CDORGAO" & vbCrLf
            glbSQL += " " & vbCrLf
            glbSQL += "                 INSERT INTO DESPESA (DTANO, CDDESPESA, CDORGAOREDUZIDO, CDFUNCAO, CDPROGRAMA, CDSUBPROGRAMA, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, CDCATEGORIAECONOMICA, ININCORPORACAOPATRIMONIAL, CDFONTERECURSO, CDAPLICACAO, CDUNIDADEGESTORA)"
            glbSQL += "                 VALUES (@DTANO, @CDDESPESA, @CDORGAOREDUZIDO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA)" & vbCrLf
            glbSQL += " " & vbCrLf
            glbSQL += "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL += "                 VALUES (GETDATE(), 'DESPESA2013', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbCrLf
            glbSQL += "             End" & vbCrLf
            glbSQL += "         FETCH NEXT" & vbCrLf
            glbSQL += "          FROM Cursor_EXIST" & vbCrLf
            glbSQL += "          INTO @EXIST" & vbCrLf
            glbSQL += "         Close Cursor_EXIST" & vbCrLf
            glbSQL += "         DEALLOCATE Cursor_EXIST" & vbCrLf
            glbSQL += "     FETCH NEXT" & vbCrLf
            glbSQL += "      FROM glbCursor_DESP"
            glbSQL += "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA" & vbCrLf
            glbSQL += "     END " & vbCrLf
            ' The primary cursor is released before the secondary one is declared, and so that the
            ' next year can declare glbCursor_DESP again.
            glbSQL += "     Close glbCursor_DESP" & vbCrLf
            glbSQL += "     DEALLOCATE glbCursor_DESP" & vbCrLf
            ' Second pass, for secondary expenses, built the same way with the same masks, organ
            ' code and category formatting. Rows come from DESPESASECUNDARIA, whose
            ' CDDESPESASECUNDARIA becomes the CDDESPESA stored locally.
            glbSQL += "      SET @SQL = 'DECLARE @NRMASCARAORGAO        AS SMALLINT ' +"
            glbSQL += "                 'DECLARE @NRMASCARAUNIDADE      AS SMALLINT ' +"
            glbSQL += "                 'DECLARE @NRMASCARADEPARTAMENTO AS SMALLINT ' +" & vbCrLf
            glbSQL += "                 'SELECT @NRMASCARAORGAO = 2, @NRMASCARAUNIDADE = NRMASCARAUNIDADE, @NRMASCARADEPARTAMENTO = NRMASCARADEPARTAMENTO FROM ' + @NMBANCOCP + 'CPE' + @ANO + '.DBO.PARAMETROSORCAMENTO ' +" & vbCrLf
            glbSQL += "                 'DECLARE glbCursor_DESPSEC CURSOR GLOBAL FORWARD_ONLY FOR ' +" & vbCrLf
            glbSQL += "                 'SELECT ' +  @ANO + ' AS DTANO, CDDESPESASECUNDARIA AS CDDESPESA, ' +"
            glbSQL += "                 'CAST(CASE WHEN DESPESA.CDUNIDADE = 0 THEN REPLACE(STR(DESPESA.CDORGAO, @NRMASCARAORGAO), '' '', ''0'') WHEN (DESPESA.CDUNIDADE > 0) AND (DESPESA.CDDEPARTAMENTO = 0) THEN REPLACE(STR(DESPESA.CDORGAO, @NRMASCARAORGAO) + STR(DESPESA.CDUNIDADE, @NRMASCARAUNIDADE), '' '', ''0'') ELSE REPLACE(STR(DESPESA.CDORGAO, @NRMASCARAORGAO) + STR(DESPESA.CDUNIDADE, @NRMASCARAUNIDADE) + STR(DESPESA.CDDEPARTAMENTO, @NRMASCARADEPARTAMENTO), '' '', ''0'') END AS VARCHAR(12)) AS CDORGAO, ' +" & vbCrLf
            glbSQL += "                 'DESPESA.CDFUNCAO, DESPESA.CDPROGRAMA, DESPESA.CDSUBPROGRAMA, DESPESA.CDDESTINO, DESPESA.CDPROJETOATIVIDADE, DESPESA.CDSUBPROJETOSUBATIVIDADE, '+" & vbCrLf
            glbSQL += "                 'REPLACE(STR(DESPESA.CdCategoriaNivel1, 1), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(DESPESA.CdCategoriaNivel2, 1), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(DESPESA.CdCategoriaNivel3, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(DESPESA.CdCategoriaNivel4, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(DESPESA.CdCategoriaNivel5, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(DESPESA.CdCategoriaNivel6, 2), '' '', ''0'') + ' +" & vbCrLf
            glbSQL += "                 'REPLACE(STR(DESPESA.CdCategoriaNivel7, 2), '' '', ''0'') AS CATEGORIAECONOMICA, ' +" & vbCrLf
            ' The tripled and doubled quotes produce a one-space string literal in the dynamic
            ' query, so each secondary record gets a blank incorporation flag.
            glbSQL += "                 ''' '' AS IDINCORPORACAOPATRIMONIAL, DESPESA.CDFONTERECURSO, ISNULL(D.CDAPLICACAO,''0'') AS CDAPLICACAO, DESPESA.CDUNIDADEGESTORA ' +" & vbCrLf
            ' Each secondary row carries the code of its primary expense, found by joining on code
            ' and managing unit. Secondary rows with no such primary expense are dropped by the
            ' inner join.
            glbSQL += "                 ',DP.cdDespesa as CODIGO_DESPESA_PRINCIPAL ' +" & vbCrLf
            glbSQL += "                 'FROM  '+ @TABELA + 'DESPESASECUNDARIA AS DESPESA ' + " & vbCrLf
            glbSQL += "                 'INNER JOIN ' + @TABELA + 'DESPESA DP ON DP.cdDespesa = DESPESA.cdDespesa AND DP.cdUnidadeGestora = DESPESA.cdUnidadeGestora ' + " & vbCrLf
            glbSQL += "                 'INNER JOIN ' + @TABELA + 'UNIDADEGESTORA AS UNIDADEGESTORA ON DESPESA.CDUNIDADEGESTORA = UNIDADEGESTORA.CDUNIDADEGESTORA ' +" & vbCrLf
            glbSQL += "                 'LEFT JOIN ' + @TABELA + 'DATAVIEW_CODIGO_APLICACAO as D ON DESPESA.cdAplicacao = D.idCodigoAplicacao ' +" & vbCrLf
            ' Secondary rows are filtered only on first-level category 9, with no nature or idTipo
            ' condition. The institution-type filter is appended as in the first pass.
            glbSQL += "                 'WHERE DESPESA.CDCATEGORIANIVEL1 <> 9 ' " & vbCrLf
            glbSQL += "                 IF @IDTIPOINSTITUICAO = 1" & vbCrLf
            glbSQL += "                     BEGIN" & vbCrLf
            glbSQL += "                         SET @SQL = @SQL  + ' AND UNIDADEGESTORA.IDFORMACONTABILIZACAO = 1'" & vbCrLf
            glbSQL += "                     END" & vbCrLf
            glbSQL += "     EXEC (@SQL)" & vbCrLf
            glbSQL += "     OPEN glbCursor_DESPSEC" & vbCrLf
            glbSQL += "     FETCH NEXT" & vbCrLf
            glbSQL += "      FROM glbCursor_DESPSEC"
            glbSQL += "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA, @CD_DESPESA_PRINCIPAL" & vbCrLf
            glbSQL += "     WHILE @@FETCH_STATUS = 0" & vbCrLf
            glbSQL += "     BEGIN" & vbCrLf
            ' Secondary records use the same DESPESA table and the same year-and-code existence
            ' test. A secondary code equal to a code already stored for that year therefore
            ' updates that row instead of adding one.
            glbSQL += "         DECLARE Cursor_EXIST CURSOR LOCAL FORWARD_ONLY FOR"
            glbSQL += "         SELECT CDDESPESA FROM DESPESA"
            glbSQL += "         WHERE DTANO = @DTANO"
            glbSQL += "         AND CDDESPESA = @CDDESPESA" & vbCrLf
            glbSQL += "         OPEN Cursor_EXIST" & vbCrLf
            glbSQL += "         FETCH NEXT" & vbCrLf
            glbSQL += "          FROM Cursor_EXIST"
            glbSQL += "          INTO @EXIST" & vbCrLf
            glbSQL += "         IF @@FETCH_STATUS = 0" & vbCrLf
            glbSQL += "             BEGIN " & vbCrLf
            glbSQL += "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL += "                 WHERE DTANO = @DTANO"
            glbSQL += "                 AND CDORGAO = @CDORGAO" & vbCrLf
            glbSQL += " " & vbCrLf
            glbSQL += "                 UPDATE DESPESA SET CDFUNCAO = @CDFUNCAO,"
            glbSQL += "                 CDPROGRAMA = @CDPROGRAMA,"
            glbSQL += "                 CDSUBPROGRAMA = @CDSUBPROGRAMA,"
            glbSQL += "                 CDDESTINO = @CDDESTINO,"
            glbSQL += "                 CDPROJETOATIVIDADE = @CDPROJETOATIVIDADE,"
            glbSQL += "                 CDSUBPROJETOSUBATIVIDADE = @CDSUBPROJETOSUBATIVIDADE,"
            glbSQL += "                 CDCATEGORIAECONOMICA = @CDCATEGORIAECONOMICA,"
            glbSQL += "                 ININCORPORACAOPATRIMONIAL = @ININCORPORACAOPATRIMONIAL,"
            glbSQL += "                 CDFONTERECURSO = @CDFONTERECURSO,"
            glbSQL += "                 CDAPLICACAO = @CDAPLICACAO,"
            glbSQL += "                 CDUNIDADEGESTORA = @CDUNIDADEGESTORA,"
            glbSQL += "                 CDORGAOREDUZIDO = @CDORGAOREDUZIDO,"
            ' Unlike the primary pass, the update and the insert here also set
            ' CODIGO_DESPESA_PRINCIPAL. The log entries use the function name DESPESA
            ' SECUNDARIA2013.
            glbSQL += "                 CODIGO_DESPESA_PRINCIPAL = @CD_DESPESA_PRINCIPAL"
            glbSQL += "                 WHERE DTANO = @DTANO"
            glbSQL += "                 AND CDDESPESA = @CDDESPESA" & vbCrLf
            glbSQL += "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL += "                 VALUES (GETDATE(), 'DESPESA SECUNDARIA2013', 'ATUALIZACAO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbCrLf
            glbSQL += "             End" & vbCrLf
            glbSQL += "         ELSE " & vbCrLf
            glbSQL += "             BEGIN" & vbCrLf
            glbSQL += "                 SELECT @CDORGAOREDUZIDO = CDORGAOREDUZIDO FROM ORGAO"
            glbSQL += "                 WHERE DTANO = @DTANO"
            glbSQL += "                 AND CDORGAO = @CDORGAO" & vbCrLf
            glbSQL += "                 INSERT INTO DESPESA (DTANO, CDDESPESA, CDORGAOREDUZIDO, CDFUNCAO, CDPROGRAMA, CDSUBPROGRAMA, CDDESTINO, CDPROJETOATIVIDADE, CDSUBPROJETOSUBATIVIDADE, CDCATEGORIAECONOMICA, ININCORPORACAOPATRIMONIAL, CDFONTERECURSO, CDAPLICACAO, CDUNIDADEGESTORA, CODIGO_DESPESA_PRINCIPAL)"
            glbSQL += "                 VALUES (@DTANO, @CDDESPESA, @CDORGAOREDUZIDO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA, @CD_DESPESA_PRINCIPAL)" & vbCrLf
            glbSQL += "                 INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM)"
            glbSQL += "                 VALUES (GETDATE(), 'DESPESA SECUNDARIA2013', 'INSERIDO', 'DTANO=' + CAST(@DTANO AS VARCHAR(4)) + ' CDDESPESA=' + CAST(@CDDESPESA AS VARCHAR(6)))" & vbCrLf
            glbSQL += "             End" & vbCrLf
            glbSQL += "         FETCH NEXT" & vbCrLf
            glbSQL += "          FROM Cursor_EXIST"
            glbSQL += "          INTO @EXIST" & vbCrLf
            glbSQL += "         Close Cursor_EXIST" & vbCrLf
            glbSQL += "         DEALLOCATE Cursor_EXIST" & vbCrLf
            glbSQL += "     FETCH NEXT" & vbCrLf
            glbSQL += "      FROM glbCursor_DESPSEC"
            glbSQL += "      INTO @DTANO, @CDDESPESA, @CDORGAO, @CDFUNCAO, @CDPROGRAMA, @CDSUBPROGRAMA, @CDDESTINO, @CDPROJETOATIVIDADE, @CDSUBPROJETOSUBATIVIDADE, @CDCATEGORIAECONOMICA, @ININCORPORACAOPATRIMONIAL, @CDFONTERECURSO, @CDAPLICACAO, @CDUNIDADEGESTORA, @CD_DESPESA_PRINCIPAL" & vbCrLf
            glbSQL += "     END " & vbCrLf
            glbSQL += "     Close glbCursor_DESPSEC" & vbCrLf
            glbSQL += "     DEALLOCATE glbCursor_DESPSEC" & vbCrLf
            ' Moves to the next exercise year; the outer loop ends when no rows remain.
            glbSQL += " FETCH NEXT" & vbCrLf
            glbSQL += "  FROM Cursor_EXER"
            glbSQL += "  INTO @DTANOEXERCICIO, @NMBANCOCP" & vbCrLf
            glbSQL += " END " & vbCrLf
            glbSQL += " --INSERE LOG DE ATUALIZACAO" & vbCrLf
            ' Final marker, written once after all years. Cursor_EXER is closed only after it, at
            ' the very end of the procedure.
            glbSQL += " INSERT INTO MENSAGEMERRO (DTEXECUCAO, DSFUNCAO, TPMENSAGEM, DSMENSAGEM) VALUES(GETDATE(), 'DESPESA2013', 'MENSAGEM', 'FINAL ATUALIZACAO')" & vbCrLf
            glbSQL += " " & vbCrLf
            glbSQL += " SET NOCOUNT OFF" & vbCrLf
            glbSQL += " Close Cursor_EXER" & vbCrLf
            glbSQL += " DEALLOCATE Cursor_EXER" & vbCrLf

            ' This call only defines the procedure and does not run it against the expense data.
            ' On failure supRollback is called and the function returns 0.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            ' Reached only when both the drop and the create calls succeed.
            funCria_SP_Despesa2013 = True
        Catch ex As Exception
            ' The translated error text is shown through supSMsgBox, and the function returns the
            ' 0 set at entry.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
End Module
