' Rebuilds a set of SQL Server user functions in the program's databases. Each routine places a
' DROP statement in the shared glbSQL, runs it without checking the result, then places the CREATE
' text in glbSQL and returns True only if that create succeeds. Most functions go to the PA or
' Mvto database; the split, month-name and date-text functions go to all six databases through the
' two helpers in the Bases region, which read whatever glbSQL holds at the time. Several created
' functions call others, such as FC_dtMovimento, FC_MesExtenso, FC_SplitString and
' FC_idPlanoContaVigencia, so those must exist in the same database before the callers run.
Imports System.Data.SqlClient
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices

Partial Public Module modQuery

#Region " Funções "

#Region " PPA "

#Region " Status do PPA "

    ''' <summary>
    ''' Creates FC_idStatusPPA in the PA database, a scalar lookup of idStatusPPA in PPAVersao by
    ''' PPA key and version; with no matching row the subquery yields NULL.
    ''' </summary>
    Private Function fun_FC_idStatusPPA() As Boolean

        fun_FC_idStatusPPA = False

        glbSQL = "DROP FUNCTION dbo.FC_idStatusPPA"
        ' The drop's result is discarded, so when the function does not exist yet the create below
        ' still runs.
        Call supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_idStatusPPA(@cdPPA INTEGER, @nrVersao INTEGER) RETURNS INTEGER AS "
        glbSQL = glbSQL & "BEGIN "
        glbSQL = glbSQL & "  RETURN(SELECT idStatusPPA FROM PPAVersao WHERE cdChavePrimaria = @cdPPA AND nrVersao = @nrVersao) "
        glbSQL = glbSQL & "END"

        ' Only the outcome of the CREATE decides the return value; the drop never does.
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_idStatusPPA = True
        End If


    End Function

#End Region

#Region " Status das Alterações Legais "

    ''' <summary>
    ''' Creates FC_InStatusAL, a table of status codes whose contents depend on the bit flag.
    ''' </summary>
    Private Function fun_FC_InStatusAL() As Boolean

        fun_FC_InStatusAL = False

        glbSQL = "DROP FUNCTION dbo.FC_InStatusAL"
        Call supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_InStatusAL(@TodasAprovadas BIT) RETURNS TABLE AS RETURN "
        glbSQL = glbSQL & "("
        glbSQL = glbSQL & "  SELECT cdStatus "
        glbSQL = glbSQL & "  FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        ' The two SELECTs exclude each other through the flag test: 1 returns the codes of the
        ' three listed statuses, 0 returns only 'APROVADAS', and NULL matches neither branch, so
        ' the table is empty.
        glbSQL = glbSQL & "  WHERE @TodasAprovadas = 1 AND dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO') "
        glbSQL = glbSQL & "  UNION "
        glbSQL = glbSQL & "  SELECT cdStatus "
        glbSQL = glbSQL & "  FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL = glbSQL & "  WHERE @TodasAprovadas = 0 AND dsStatus = 'APROVADAS'"
        glbSQL = glbSQL & ");"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_InStatusAL = True
        End If


    End Function

#End Region

#Region " Data do Movimento "

    ''' <summary>
    ''' Creates FC_dtAnoMovimento in the Mvto database, returning as SMALLINT the year of the
    ''' movement date.
    ''' </summary>
    Private Function fun_FC_dtAnoMovimento() As Boolean

        fun_FC_dtAnoMovimento = False

        glbSQL = "DROP FUNCTION dbo.FC_dtAnoMovimento"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_dtAnoMovimento ()"
        glbSQL = glbSQL & " RETURNS SMALLINT "
        glbSQL = glbSQL & " AS"
        glbSQL = glbSQL & "   BEGIN"
        ' Calls FC_dtMovimento, which fun_FC_dtMovimento creates, so that function must exist in
        ' the Mvto database before this one is used; if it returns NULL, the year is NULL too.
        glbSQL = glbSQL & "       RETURN Year(dbo.FC_dtMovimento())"
        glbSQL = glbSQL & "   END"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_dtAnoMovimento = True
        End If

    End Function

    ''' <summary>
    ''' Creates FC_dtMovimento, which reads dtMovimento from the first row returned by
    ''' PARAMETROSMOVIMENTO; an empty table gives NULL.
    ''' </summary>
    Private Function fun_FC_dtMovimento() As Boolean

        fun_FC_dtMovimento = False

        glbSQL = "DROP FUNCTION dbo.FC_dtMovimento"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION [dbo].[FC_dtMovimento] ()"
        glbSQL = glbSQL & " RETURNS DATETIME"
        glbSQL = glbSQL & " AS"
        glbSQL = glbSQL & "   BEGIN"
        glbSQL = glbSQL & "       RETURN"
        glbSQL = glbSQL & "         (SELECT TOP 1"
        glbSQL = glbSQL & "            dtMovimento"
        glbSQL = glbSQL & "          FROM"
        glbSQL = glbSQL & "            PARAMETROSMOVIMENTO)"
        glbSQL = glbSQL & "   END"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_dtMovimento = True
        End If

    End Function

#End Region

#Region " Dias Corridos "

    Private Function fun_FC_DiasCorridos() As Boolean

        fun_FC_DiasCorridos = False

        glbSQL = "DROP FUNCTION FC_DiasCorridos"
        Call supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION FC_DiasCorridos("
        glbSQL = glbSQL & "  @dtInicio DATE,"
        glbSQL = glbSQL & "  @dtFim DATE"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " RETURNS TABLE"
        glbSQL = glbSQL & " AS RETURN ("
        glbSQL = glbSQL & " with DIAS_CORRIDOS as "
        glbSQL = glbSQL & " ( "
        ' The anchor row is always returned, so when @dtFim is earlier than @dtInicio the result
        ' is the single row @dtInicio.
        glbSQL = glbSQL & "   select @dtInicio data "
        glbSQL = glbSQL & "   Union All "
        glbSQL = glbSQL & "   select DATEADD(DAY, 1, dt.data) data "
        glbSQL = glbSQL & "   from DIAS_CORRIDOS dt "
        ' The recursion adds a day while the current date is still before @dtFim, so the last row
        ' equals @dtFim; for day 1 to day 3 the rows are days 1, 2 and 3. Under SQL Server's
        ' default limit of 100 recursions, spans of more than 101 days fail unless the calling
        ' query sets OPTION (MAXRECURSION).
        glbSQL = glbSQL & "   Where DATEDIFF(DAY, dt.data, @dtFim) > 0  "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " select data "
        glbSQL = glbSQL & " From DIAS_CORRIDOS) "

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_DiasCorridos = True
        End If

    End Function

#End Region

#Region " Parâmetros do PPA "

    Private Function fun_FC_ParametroPPA() As Boolean

        fun_FC_ParametroPPA = False

        glbSQL = "DROP FUNCTION dbo.FC_ParametroPPA"
        Call supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_ParametroPPA(@cdPPA INTEGER) RETURNS TABLE AS RETURN "
        glbSQL = glbSQL & "("
        glbSQL = glbSQL & "  SELECT TOP 1 * FROM ParametrosPPA "
        ' The bounds are built as month/day/year text; a year value of Y gives '01/01/Y' and
        ' '12/31/Y', both inclusive under BETWEEN.
        glbSQL = glbSQL & "  WHERE dtVigencia BETWEEN '01/01/' + CONVERT(VARCHAR, dbo.FC_dtAnoPPA(@cdPPA, 1)) AND '12/31/' + CONVERT(VARCHAR, dbo.FC_dtAnoPPA(@cdPPA, 4)) "
        ' TOP 1 after this ordering picks the lowest nrMascaraUnidade and, among ties, the latest
        ' dtVigencia.
        glbSQL = glbSQL & "  ORDER BY nrMascaraUnidade, dtVigencia DESC "
        glbSQL = glbSQL & ");"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_ParametroPPA = True
        End If


    End Function

#End Region

#Region " Grupos "

#Region " Grupo Ativo "

    ''' <summary>
    ''' Creates FC_idPlanoContaVigencia, which returns the vigência whose dtReferencia is the latest
    ''' one on or before the given date; a date before every row gives NULL.
    ''' </summary>
    Private Function fun_FC_idPlanoContaVigencia() As Boolean

        fun_FC_idPlanoContaVigencia = False

        glbSQL = "DROP FUNCTION dbo.FC_idPlanoContaVigencia"
        Call supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_idPlanoContaVigencia(@dtReferencia DATETIME) RETURNS INT AS BEGIN RETURN(SELECT TOP 1 idPlanoContaVigencia FROM PPAPlanoContaVigencia WHERE dtReferencia <= @dtReferencia ORDER BY dtReferencia DESC) END"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_idPlanoContaVigencia = True
        End If


    End Function

#End Region

    ''' <summary>
    ''' Creates the PA version of FC_GrupoAssuntoConta, the distinct accounting accounts of a group
    ''' subject code as of a reference date; the return value stays at its default False unless the
    ''' create succeeds.
    ''' </summary>
    Private Function fun_FC_GrupoAssuntoConta() As Boolean

        Call supCreateRecordset("DROP FUNCTION dbo.FC_GrupoAssuntoConta", 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        ' The query keeps only the plan version from FC_idPlanoContaVigencia at the reference
        ' date, group type 3 and situation 0. The first correlated subquery keeps each subject
        ' code's latest group change on or before the date. The second keeps each account's latest
        ' occurrence on or before the date. The join to PPAPlanoConta drops accounts absent from
        ' that table.
        If supCreateRecordset("CREATE FUNCTION dbo.FC_GrupoAssuntoConta(@cdGrupoAssunto INT, @dtReferencia DATETIME) RETURNS TABLE AS RETURN" & _
                              "( SELECT DISTINCT PPAGC.cdContaContabil" & _
                              " FROM PPAPlanoContaGrupos PPG, " & _
                              "      PPAGrupoAssunto PPGA, " & _
                              "      PPAPlanoContaGruposContas PPAGC, " & _
                              "      PPAPlanoContaOcorrencia PPACO, " & _
                              "      PPAPlanoConta PPAC" & _
                              " WHERE PPGA.idGrupoAssunto = PPG.idGrupoAssunto " & _
                              "   AND PPAGC.idPlanoContaGrupos = PPG.idPlanoContaGrupos " & _
                              "   AND PPG.idPlanoContaVigencia = dbo.FC_idPlanoContaVigencia(@dtReferencia)" & _
                              "   AND PPGA.idTipoGrupoAssunto = " & 3 & _
                              "   AND PPACO.cdContaContabil = PPAGC.cdContaContabil " & _
                              "   AND PPG.idSituacao = 0 " & _
                              "   AND PPGA.cdGrupoAssunto = @cdGrupoAssunto" & _
                              "   AND PPAC.cdContaContabil = PPACO.cdContaContabil" & _
                              "    AND PPG.dtAlteracao = (" & _
                              "                             SELECT MAX(dtAlteracao)" & _
                              "                             FROM PPAPlanoContaGrupos PCG" & _
                              "                                LEFT JOIN PPAGrupoAssunto Grupo ON Grupo.idGrupoAssunto = PCG.idGrupoAssunto" & _
                              "                             WHERE PCG.idPlanoContaVigencia = PPG.idPlanoContaVigencia" & _
                              "                               AND PCG.idGrupoAssunto = Grupo.idGrupoAssunto" & _
                              "                               AND Grupo.cdGrupoAssunto = PPGA.cdGrupoAssunto" & _
                              "                               AND PCG.dtAlteracao <= @dtReferencia )" & _
                              " AND PPACO.dtAlteracao = (Select Max(dtAlteracao) " & _
                              "                     from  PPAPlanoContaOcorrencia PCO " & _
                              "                     where PCO.cdContaContabil = PPACO.cdContaContabil " & _
                              "                     and PCO.dtAlteracao <= @dtReferencia" & _
                              "));", _
                              0, _
                              glbDataBasePA, _
                              glbDataBasePAODBC, _
                              TipoRecordset.dbOpenTable, _
                              glbPlataforma) = True Then

            fun_FC_GrupoAssuntoConta = True

        End If

    End Function

    ''' <summary>
    ''' Creates an FC_GrupoAssuntoConta of the same name in the Mvto database, with only the subject
    ''' code as parameter; it forwards to the PA database's two-parameter version.
    ''' </summary>
    Private Function fun_FC_GrupoAssuntoConta2() As Boolean

        fun_FC_GrupoAssuntoConta2 = False

        glbSQL = "DROP FUNCTION dbo.FC_GrupoAssuntoConta"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        ' The PA database name is glbPrefixoPPA followed by 'PPA', and the reference date is fixed
        ' to the last day of glbExercicio; an exercise year of 2023 gives '12/31/2023'. The PA
        ' function must already exist for calls to succeed.
        glbSQL = "CREATE FUNCTION dbo.FC_GrupoAssuntoConta(@cdGrupoAssunto INT) RETURNS TABLE AS RETURN (SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.FC_GrupoAssuntoConta(@cdGrupoAssunto, '12/31/" & glbExercicio & "'));"


        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_GrupoAssuntoConta2 = True
        End If


    End Function

#End Region

#End Region

#Region " Bases "

    ''' <summary>
    ''' Runs the current glbSQL against the CP, ST, OR, TC, PA and Mvto databases in that order,
    ''' passing 128 and ignoring every result, so a failure in one database does not skip the rest;
    ''' used for the drops.
    ''' </summary>
    Private Sub subExecutaTodaBaseSemErro()
        supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenTable, glbPlataforma)
        supCreateRecordset(glbSQL, 128, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.dbOpenTable, glbPlataforma)
        supCreateRecordset(glbSQL, 128, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.dbOpenTable, glbPlataforma)
        supCreateRecordset(glbSQL, 128, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenTable, glbPlataforma)
        supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Runs the current glbSQL against the same six databases with 0 and returns True only if all
    ''' six succeed.
    ''' </summary>
    Private Function fun_ExecutaTodaBase() As Boolean

        fun_ExecutaTodaBase = False
        ' AndAlso stops at the first failure, so later databases are not attempted while earlier
        ' ones keep the new object.
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True _
        AndAlso supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True _
        AndAlso supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True _
        AndAlso supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True _
        AndAlso supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True _
        AndAlso supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_ExecutaTodaBase = True
        End If

    End Function

#End Region

#Region " Strings "

    ''' <summary>
    ''' Creates FC_SplitString in all six databases, a table function that splits text on a
    ''' one-character delimiter into rows of Item.
    ''' </summary>
    Private Function fun_FC_SplitString() As Boolean

        fun_FC_SplitString = False

        glbSQL = "DROP FUNCTION dbo.FC_SplitString"

        ' The helper reads glbSQL, so the DROP text must be assigned before this call and the
        ' CREATE text only after it.
        Call subExecutaTodaBaseSemErro()


        glbSQL = "CREATE FUNCTION dbo.FC_SplitString(@String VARCHAR(1000), @Delimitador CHAR(1)) "
        glbSQL = glbSQL & "RETURNS @Tabela TABLE (Item VARCHAR(1000)) AS "
        glbSQL = glbSQL & "BEGIN"
        ' NULL input returns an empty table.
        glbSQL = glbSQL & "  IF @String IS NULL RETURN"
        glbSQL = glbSQL & "  DECLARE @Inicio INTEGER,"
        glbSQL = glbSQL & "          @Posicao INTEGER"
        ' A leading delimiter produces a NULL first item, and scanning starts after it; ',a' gives
        ' NULL then 'a'.
        glbSQL = glbSQL & "  IF SUBSTRING(@String, 1, 1) = @Delimitador"
        glbSQL = glbSQL & "  BEGIN"
        glbSQL = glbSQL & "     SET @Inicio = 2"
        glbSQL = glbSQL & "     INSERT INTO @Tabela VALUES (NULL)"
        glbSQL = glbSQL & "  END"
        glbSQL = glbSQL & "  ELSE"
        glbSQL = glbSQL & "     SET @Inicio = 1"
        ' Each pass finds the next delimiter from @Inicio, treating the end of the text as one
        ' when none is left. Worked case 'a,,b': positions 2, 3 and end give 'a', NULL and 'b'. A
        ' trailing delimiter adds no empty item: 'a,' gives only 'a'.
        glbSQL = glbSQL & "  WHILE NOT @Inicio > LEN(@String)"
        glbSQL = glbSQL & "  BEGIN"
        glbSQL = glbSQL & "     SET @Posicao = CHARINDEX(@Delimitador, @String, @Inicio)"
        glbSQL = glbSQL & "     IF @Posicao = 0"
        glbSQL = glbSQL & "        SET @Posicao = LEN(@String) + 1"
        ' Two adjacent delimiters leave a zero-length segment, which is stored as NULL rather than
        ' an empty string.
        glbSQL = glbSQL & "     IF @Posicao - @Inicio > 0"
        glbSQL = glbSQL & "        INSERT INTO @Tabela VALUES (SUBSTRING(@String, @Inicio, @Posicao-@Inicio))"
        glbSQL = glbSQL & "     ELSE"
        glbSQL = glbSQL & "        INSERT INTO @Tabela VALUES (NULL)"
        ' Steps past the delimiter just found, so the loop ends once @Inicio passes the last
        ' character.
        glbSQL = glbSQL & "     SET @Inicio = @Posicao + 1"
        glbSQL = glbSQL & "  END"
        glbSQL = glbSQL & "  RETURN "
        glbSQL = glbSQL & "END"

        If fun_ExecutaTodaBase() = True Then
            fun_FC_SplitString = True
        End If

    End Function

    Private Function fun_FC_RangeData() As Boolean

        glbSQL = "DROP FUNCTION dbo.FC_RangeData"
        Call supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_RangeData(@dtInicial DATETIME, @dtFinal DATETIME) " & _
            "RETURNS @tbRetorno TABLE (Data DATETIME) AS BEGIN " & _
            " DECLARE @dtTemp DATETIME" & _
            "  SET @dtTemp = @dtInicial" & _
            "  IF @dtFinal < @dtInicial RETURN" & _
            "  WHILE @dtTemp <= @dtFinal" & _
            "  BEGIN" & _
            "     INSERT INTO @tbRetorno VALUES (@dtTemp)" & _
            "     SET @dtTemp = @dtTemp + 1" & _
            "  END" & _
            "  RETURN END"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_RangeData = True
        End If

    End Function

#End Region

#Region " Unidade Gestora "

    ''' <summary>
    ''' Creates FC_UGVinculada in the Mvto database. It lists, one row each, the unit codes stored
    ''' as text in inGrupoUnidadeGestora for a group code.
    ''' </summary>
    Private Function fun_FC_UGVinculada() As Boolean

        fun_FC_UGVinculada = False

        glbSQL = "DROP FUNCTION dbo.FC_UGVinculada"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma)


        glbSQL = "CREATE FUNCTION dbo.FC_UGVinculada(@cdUG INTEGER) "
        glbSQL = glbSQL & "RETURNS @Tabela TABLE (cdUG VARCHAR(1000)) AS "
        glbSQL = glbSQL & "BEGIN "
        glbSQL = glbSQL & "  DECLARE"
        glbSQL = glbSQL & "  @StringIn VARCHAR(1000),"
        glbSQL = glbSQL & "  @Temp INTEGER"

        ' An unknown group code leaves @StringIn NULL, and FC_SplitString then returns no rows.
        glbSQL = glbSQL & "  SET @StringIn = (SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = @cdUG)"
        ' Strips the parentheses around the list, so '(10,20)' becomes '10,20' and the split below
        ' gives rows '10' and '20'; spaces after commas stay part of the item.
        glbSQL = glbSQL & "  SET @StringIn = REPLACE(REPLACE(@StringIn, '(', ''), ')', '')"

        ' Separa por vírgula
        glbSQL = glbSQL & "  INSERT INTO @Tabela"
        ' FC_SplitString must exist in the Mvto database, which fun_FC_SplitString provides.
        glbSQL = glbSQL & "  SELECT Item "
        glbSQL = glbSQL & "  FROM FC_SplitString(@StringIn, ',')"

        glbSQL = glbSQL & "  RETURN "
        glbSQL = glbSQL & "END"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_UGVinculada = True
        End If


    End Function

#End Region

#Region " Data "

    ''' <summary>
    ''' Creates FC_MesExtenso in all six databases, mapping 1 to 12 to Portuguese month names; any
    ''' other value, or NULL, returns NULL because the CASE has no ELSE.
    ''' </summary>
    Private Function fun_FC_MesExtenso() As Boolean

        fun_FC_MesExtenso = False

        glbSQL = "DROP FUNCTION dbo.FC_MesExtenso"

        Call subExecutaTodaBaseSemErro()

        glbSQL = "CREATE FUNCTION dbo.FC_MesExtenso(@Mes SMALLINT) RETURNS VARCHAR(10) " & _
            "AS " & _
            "BEGIN " & _
            "RETURN(SELECT " & _
            "CASE @Mes " & _
            "  WHEN 1 THEN 'Janeiro' " & _
            "  WHEN 2 THEN 'Fevereiro' " & _
            "  WHEN 3 THEN 'Março' " & _
            "  WHEN 4 THEN 'Abril' " & _
            "  WHEN 5 THEN 'Maio' " & _
            "  WHEN 6 THEN 'Junho' " & _
            "  WHEN 7 THEN 'Julho' " & _
            "  WHEN 8 THEN 'Agosto' " & _
            "  WHEN 9 THEN 'Setembro' " & _
            "  WHEN 10 THEN 'Outubro' " & _
            "  WHEN 11 THEN 'Novembro' " & _
            "  WHEN 12 THEN 'Dezembro' " & _
            "END)" & _
            " END"

        If fun_ExecutaTodaBase() = True Then
            fun_FC_MesExtenso = True
        End If

    End Function

    ''' <summary>
    ''' Creates FC_MesAnoExtenso in all six databases. It builds '&lt;month name&gt; de
    ''' &lt;year&gt;', so month 3 of 2024 gives 'Março de 2024'. It calls FC_MesExtenso, which must
    ''' be created in each database first.
    ''' </summary>
    Private Function fun_FC_MesAnoExtenso() As Boolean

        fun_FC_MesAnoExtenso = False

        glbSQL = "DROP FUNCTION dbo.FC_MesAnoExtenso"

        Call subExecutaTodaBaseSemErro()

        glbSQL = "CREATE FUNCTION dbo.FC_MesAnoExtenso(@Data DATETIME) RETURNS VARCHAR(20) " & _
            "AS " & _
            "BEGIN " & _
            "RETURN(SELECT " & _
            "dbo.FC_MesExtenso(DATEPART(MONTH, @Data)) + ' de ' + " & _
            "DATENAME(YEAR, @Data))" & _
            " END"

        If fun_ExecutaTodaBase() = True Then
            fun_FC_MesAnoExtenso = True
        End If

    End Function

    ''' <summary>
    ''' Creates FC_DiaMesAnoExtenso in all six databases. It prefixes the day number without a
    ''' leading zero to FC_MesAnoExtenso, so day 5 gives '5 de Março de 2024'. The longest result,
    ''' for example '28 de Fevereiro de 2024', fits in VARCHAR(25).
    ''' </summary>
    Private Function fun_FC_DiaMesAnoExtenso() As Boolean

        fun_FC_DiaMesAnoExtenso = False

        glbSQL = "DROP FUNCTION dbo.FC_DiaMesAnoExtenso"

        Call subExecutaTodaBaseSemErro()

        glbSQL = "CREATE FUNCTION dbo.FC_DiaMesAnoExtenso(@Data DATETIME) RETURNS VARCHAR(25) " & _
            "AS " & _
            "BEGIN " & _
            "RETURN(SELECT " & _
            "DATENAME(DAY, @Data) + ' de ' + " & _
            "dbo.FC_MesAnoExtenso(@Data))" & _
            " END"

        If fun_ExecutaTodaBase() = True Then
            fun_FC_DiaMesAnoExtenso = True
        End If

    End Function

#End Region

#Region " Programa "

    ''' <summary>
    ''' Creates FC_cdProgramaFormatado in the Mvto database, which left-pads the program code with
    ''' zeros. The width is 2 digits when idPortaria42 of the first ParametrosMovimento row is 1,
    ''' and 3 otherwise, including NULL: 7 gives '07' or '007'. Longer codes keep only their
    ''' rightmost digits, so 1234 gives '234' at width 3.
    ''' </summary>
    Private Function fun_FC_cdProgramaFormatado() As Boolean

        fun_FC_cdProgramaFormatado = False

        glbSQL = "DROP FUNCTION dbo.FC_cdProgramaFormatado"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_cdProgramaFormatado(@cdPrograma SMALLINT) RETURNS VARCHAR(20) AS BEGIN " & _
            " RETURN(" & _
            "  CASE (SELECT TOP 1 idPortaria42 FROM ParametrosMovimento)" & _
            "  WHEN 1 THEN" & _
            "     RIGHT('000' + CONVERT(VARCHAR, @cdPrograma), 2)" & _
            "  ELSE" & _
            "     RIGHT('000' + CONVERT(VARCHAR, @cdPrograma), 3)" & _
            "  END)" & _
            " END"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_cdProgramaFormatado = True
        End If

    End Function

    ''' <summary>
    ''' Creates FC_cdSubprogramaFormatado in the Mvto database with the same rule, using 3 digits
    ''' when idPortaria42 is 1 and 4 otherwise: 45 gives '045' or '0045', and 12345 at width 4 gives
    ''' '2345'.
    ''' </summary>
    Private Function fun_FC_cdSubprogramaFormatado() As Boolean

        fun_FC_cdSubprogramaFormatado = False

        glbSQL = "DROP FUNCTION dbo.FC_cdSubprogramaFormatado"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_cdSubprogramaFormatado(@cdSubPrograma SMALLINT) RETURNS VARCHAR(20) AS BEGIN " & _
            " RETURN(" & _
            "  CASE (SELECT TOP 1 idPortaria42 FROM ParametrosMovimento)" & _
            "  WHEN 1 THEN" & _
            "     RIGHT('0000' + CONVERT(VARCHAR, @cdSubPrograma), 3)" & _
            "  ELSE" & _
            "     RIGHT('0000' + CONVERT(VARCHAR, @cdSubPrograma), 4)" & _
            "  END)" & _
            " END"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenTable, glbPlataforma) = True Then
            fun_FC_cdSubprogramaFormatado = True
        End If

    End Function

#End Region

#End Region

End Module
