' Installs a set of SQL Server user-defined functions into the database reached through
' glbDataBasePA and glbDataBasePAODBC, each by dropping any existing definition and then issuing a
' CREATE FUNCTION. Every builder except Fun_FC_PPAOrgaoUnidadeReferencia assembles its statement
' in the shared glbSQL string, runs it through supCreateRecordset and returns True only when the
' create call reports success; that one sends literal text through supExecutaSQL instead. Because
' each builder overwrites glbSQL, after a call it holds only the last statement run. The created
' functions pick the latest-dated version of PPA rows, map management units between exercises and
' decide which LDO records count for a data position; FC_ValidaPosicaoLDO calls FC_BuscaVersaoLDO
' and FC_InStatusAL, which must exist in the database whenever it is evaluated.
Imports System.Data.OleDb

Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SUColor
Imports SUGrid
Imports SULibrary.modSUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUTab
Imports SUTextBox
Imports VBLibrary.modVBConstantes
Imports VBLibrary.modVBLIB
Imports VBLibrary.modVBQuery


Partial Public Module modQuery


    Private Function fun_FC_PPAProjetoAtividade() As Boolean

        ' Starts at False so any path that does not reach a successful create reports failure.
        fun_FC_PPAProjetoAtividade = False
        'Apaga Function
        glbSQL = "DROP FUNCTION FC_PPAProjetoAtividade"
        ' The drop's outcome is discarded, so a drop that fails because the function does not
        ' exist yet does not stop the create below; dropping first is needed because CREATE
        ' FUNCTION fails when a function of that name already exists.
        If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then
        End If

        ' Fragments are concatenated with no separator, so each keeps its own leading space;
        ' removing one would glue SQL tokens together.
        glbSQL = "CREATE FUNCTION FC_PPAProjetoAtividade("
        glbSQL = glbSQL + "  @cdPPA INTEGER,"
        glbSQL = glbSQL + "  @nrVersao INTEGER"
        glbSQL = glbSQL + " )"
        glbSQL = glbSQL + " RETURNS TABLE"
        glbSQL = glbSQL + " AS RETURN ("
        glbSQL = glbSQL + "  SELECT PPAProjetoAtividade.* "
        glbSQL = glbSQL + "  FROM "
        ' Derived table FONTE holds one row per key with the latest qualifying date. Example: a
        ' key with rows dated 2019, 2021 and 2024 and a PPA whose dtFinalPPA is 2022 keeps only
        ' 2021, since YEAR of the 2024 row exceeds 2022.
        glbSQL = glbSQL + "     (SELECT MAX(PA.dtAlteracao) dtAlteracao, "
        glbSQL = glbSQL + "        PA.cdProjetoAtividade, "
        glbSQL = glbSQL + "        PA.cdSubProjetoSubAtividade, "
        glbSQL = glbSQL + "        PA.cdDestino "
        glbSQL = glbSQL + "     FROM PPAProjetoAtividade PA "
        ' The PPA join only supplies dtFinalPPA; if no PPA row has @cdPPA as its key, the join
        ' yields nothing and the function returns an empty table.
        glbSQL = glbSQL + "        INNER JOIN PPA PPA ON PPA.cdChavePrimaria = @cdPPA "
        glbSQL = glbSQL + "     WHERE PA.cdChavePrimaria = 0 "
        glbSQL = glbSQL + "        AND PA.nrVersao = 0 "
        glbSQL = glbSQL + "        AND YEAR(PA.dtAlteracao) <= PPA.dtFinalPPA "
        glbSQL = glbSQL + "     GROUP BY PA.cdProjetoAtividade, "
        glbSQL = glbSQL + "        PA.cdSubProjetoSubAtividade, "
        glbSQL = glbSQL + "        PA.cdDestino) FONTE "
        ' Joining back on date plus all three key columns recovers the complete row for the chosen
        ' date; if two rows share that key and date, both are returned.
        glbSQL = glbSQL + "     INNER JOIN PPAProjetoAtividade ON PPAProjetoAtividade.dtAlteracao = FONTE.dtAlteracao "
        glbSQL = glbSQL + "        AND PPAProjetoAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade "
        glbSQL = glbSQL + "        AND PPAProjetoAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
        glbSQL = glbSQL + "        AND PPAProjetoAtividade.cdDestino = FONTE.cdDestino "
        ' Repeated here because the join back matches only on date and key, so without it rows of
        ' other cdChavePrimaria or nrVersao values with the same date and key would also come
        ' through.
        glbSQL = glbSQL + "  WHERE PPAProjetoAtividade.cdChavePrimaria = 0 "
        glbSQL = glbSQL + "     AND PPAProjetoAtividade.nrVersao = 0"
        glbSQL = glbSQL + " );"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) = True Then
            fun_FC_PPAProjetoAtividade = True
        End If

    End Function

    ''' <summary>
    ''' Creates the scalar function funRetornacdUGRetencao, which picks the management unit code to
    ''' use for a unit in a movement year from the accounting form in force for it that year.
    ''' </summary>
    Private Function fun_FC_RetornacdUGRetencao() As Boolean

        fun_FC_RetornacdUGRetencao = False
        ' Apaga Function
        glbSQL = "DROP FUNCTION funRetornacdUGRetencao "
        If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then
        End If

        ' vbNewLine is inserted only in a couple of places; elsewhere the fragments rely on their
        ' own leading and trailing spaces to stay separated.
        glbSQL = "CREATE FUNCTION dbo.funRetornacdUGRetencao (@parcdUnidadeGestora AS INTEGER, @dtAnoMovimento as INTEGER ) RETURNS INTEGER AS " & vbNewLine
        glbSQL = glbSQL + " BEGIN "
        glbSQL = glbSQL + " DECLARE @idFormaContabilizacaoUG INTEGER, " + vbNewLine
        glbSQL = glbSQL + "         @UGRetencao INTEGER; "
        ' Takes idFormaContabilizacao from the unit's row whose dtVigencia equals the latest
        ' active validity date with a year not after @dtAnoMovimento; SET from a subquery raises a
        ' runtime error if more than one row matches, so two rows for the same unit with that same
        ' date make the call fail.
        glbSQL = glbSQL + "         SET @idFormaContabilizacaoUG = ( "
        glbSQL = glbSQL + "                 SELECT A.idFormaContabilizacao "
        glbSQL = glbSQL + "                   FROM PPAUnidadeGestora A "
        glbSQL = glbSQL + "                  WHERE A.cdUnidadeGestora = @parcdUnidadeGestora "
        glbSQL = glbSQL + "                    AND A.dtVigencia = (SELECT MAX(dtVigencia) "
        glbSQL = glbSQL + "                                          FROM PPAUnidadeGestora B "
        glbSQL = glbSQL + "                                         WHERE A.cdUnidadeGestora = B.cdUnidadeGestora "
        ' The idSituacao filter sits only in the inner MAX, so it chooses the date; the outer row
        ' matched on that date is not itself filtered by situation.
        glbSQL = glbSQL + "                                           AND B.idSituacao = 0  "
        glbSQL = glbSQL + "                                           AND YEAR(B.dtVigencia) <= @dtAnoMovimento "
        glbSQL = glbSQL + "                                       ) "
        glbSQL = glbSQL + "                 ) "
        ' Forms 2 and 3 keep the unit's own code. Any other value, including NULL when no validity
        ' row qualifies, goes to ELSE because a comparison with NULL is not true.
        glbSQL = glbSQL + "         IF (@idFormaContabilizacaoUG = 2) OR (@idFormaContabilizacaoUG = 3)"
        glbSQL = glbSQL + "              SET @UGRetencao = @parcdUnidadeGestora"
        glbSQL = glbSQL + "         ELSE "
        ' Fallback is the lowest cdUnidadeGestora in the whole table, e.g. unit 7 with form 1 in a
        ' table holding codes 1, 5 and 7 yields 1.
        glbSQL = glbSQL + "              SET @UGRetencao = ( SELECT TOP 1 cdUnidadeGestora FROM PPAUnidadeGestora ORDER BY cdUnidadeGestora ) "
        glbSQL = glbSQL + "        RETURN @UGRetencao"
        glbSQL = glbSQL + " END "
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) = True Then
            fun_FC_RetornacdUGRetencao = True
        End If

    End Function

    Private Function fun_FC_RetornacdUGExercicioAnterior() As Boolean

        fun_FC_RetornacdUGExercicioAnterior = False
        ' Apaga Function
        glbSQL = "DROP FUNCTION FC_UGExercicioAnterior"
        If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION dbo.FC_UGExercicioAnterior (@cdUnidadeGestora AS INTEGER, @dtExercicio as INTEGER ) RETURNS TABLE AS RETURN"
        glbSQL = glbSQL + " ("
        ' The first SELECT's alias names the single output column cdUnidadeGestora for both halves
        ' of the union.
        glbSQL = glbSQL + "  SELECT cdUnidadeGestoraDE cdUnidadeGestora"
        glbSQL = glbSQL + "    FROM PPADEPARAUnidadeGestora"
        glbSQL = glbSQL + "   WHERE cdUnidadeGestoraPARA = @cdUnidadeGestora"
        ' Reads the mapping one exercise back: for @dtExercicio 2024 only rows with dtExercicio
        ' 2023 count, so a mapping from DE 7 to PARA 10 makes unit 10 return 7 and 10.
        glbSQL = glbSQL + "     AND dtExercicio = @dtExercicio - 1"
        ' UNION ALL keeps duplicates, so a mapping whose DE and PARA are the same code returns
        ' that code twice, and the unit itself is present even when no mapping rows exist.
        glbSQL = glbSQL + "   UNION ALL"
        glbSQL = glbSQL + "  SELECT @cdUnidadeGestora "
        glbSQL = glbSQL + ");"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) = True Then
            fun_FC_RetornacdUGExercicioAnterior = True
        End If

    End Function

    ''' <summary>
    ''' Creates FC_PPAOrgaoUnidadeAnoReferencia, the same latest-row selection over organ, unit and
    ''' department keys, bounded by a year passed directly rather than by a PPA's end year, and
    ''' returns what supExecutaSQL reports for the create.
    ''' </summary>
    Private Function Fun_FC_PPAOrgaoUnidadeReferencia() As Boolean
        ' The drop's result is ignored so an absent function does not prevent the create.
        supExecutaSQL("DROP FUNCTION FC_PPAOrgaoUnidadeAnoReferencia", 128, glbDataBasePAODBC)

        ' idSituacao = 0 is tested after the latest date is chosen, so a key whose newest row is
        ' not in situation 0 drops out entirely instead of falling back to an older row; the same
        ' holds in FC_PPAOrgaoUnidade when its filter is added.
        Return supExecutaSQL("CREATE FUNCTION FC_PPAOrgaoUnidadeAnoReferencia(" _
                           & "  @AnoReferencia INTEGER" _
                           & " )" _
                           & " RETURNS TABLE" _
                           & " AS RETURN (" _
                           & "  SELECT PPAOrgaoUnidade.* " _
                           & "    FROM " _
                           & "     (SELECT MAX(OU.dtAlteracao) dtAlteracao, " _
                           & "        OU.cdOrgao, " _
                           & "        OU.cdUnidade, " _
                           & "        OU.cdDepartamento " _
                           & "     FROM PPAOrgaoUnidade OU " _
                           & "     WHERE OU.cdChavePrimaria = 0 " _
                           & "       AND OU.nrVersao = 0 " _
                           & "       AND YEAR(OU.dtAlteracao) <= @AnoReferencia" _
                           & "     GROUP BY OU.cdOrgao, " _
                           & "              OU.cdUnidade, " _
                           & "              OU.cdDepartamento) FONTE " _
                           & "   INNER JOIN PPAOrgaoUnidade ON PPAOrgaoUnidade.dtAlteracao = FONTE.dtAlteracao " _
                           & "          AND PPAOrgaoUnidade.cdOrgao = FONTE.cdOrgao " _
                           & "          AND PPAOrgaoUnidade.cdUnidade = FONTE.cdUnidade " _
                           & "          AND PPAOrgaoUnidade.cdDepartamento = FONTE.cdDepartamento " _
                           & "   WHERE PPAOrgaoUnidade.cdChavePrimaria = 0 " _
                           & "     AND PPAOrgaoUnidade.nrVersao = 0" _
                           & "     AND PPAOrgaoUnidade.idSituacao = 0" _
                           & " );", 512, glbDataBasePAODBC)

    End Function

    Private Function fun_FC_PPAOrgaoUnidade() As Boolean

        fun_FC_PPAOrgaoUnidade = False
        'Apaga Function
        glbSQL = "DROP FUNCTION FC_PPAOrgaoUnidade"
        If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_PPAOrgaoUnidade("
        glbSQL = glbSQL + "  @cdPPA INTEGER,"
        glbSQL = glbSQL + "  @nrVersao INTEGER"
        glbSQL = glbSQL + " )"
        glbSQL = glbSQL + " RETURNS TABLE"
        glbSQL = glbSQL + " AS RETURN ("
        glbSQL = glbSQL + "  SELECT PPAOrgaoUnidade.* "
        glbSQL = glbSQL + "  FROM "
        glbSQL = glbSQL + "     (SELECT MAX(OU.dtAlteracao) dtAlteracao, "
        glbSQL = glbSQL + "        OU.cdOrgao, "
        glbSQL = glbSQL + "        OU.cdUnidade, "
        glbSQL = glbSQL + "        OU.cdDepartamento "
        glbSQL = glbSQL + "     FROM PPAOrgaoUnidade OU "
        ' As in FC_PPAProjetoAtividade, a missing PPA row for @cdPPA empties the result.
        glbSQL = glbSQL + "        INNER JOIN PPA ON PPA.cdChavePrimaria = @cdPPA "
        glbSQL = glbSQL + "     WHERE OU.cdChavePrimaria = 0 "
        glbSQL = glbSQL + "        AND OU.nrVersao = 0 "
        glbSQL = glbSQL + "        AND YEAR(OU.dtAlteracao) <= PPA.dtFinalPPA "
        glbSQL = glbSQL + "     GROUP BY OU.cdOrgao, "
        glbSQL = glbSQL + "        OU.cdUnidade, "
        glbSQL = glbSQL + "        OU.cdDepartamento) FONTE "
        glbSQL = glbSQL + "     INNER JOIN PPAOrgaoUnidade ON PPAOrgaoUnidade.dtAlteracao = FONTE.dtAlteracao "
        glbSQL = glbSQL + "        AND PPAOrgaoUnidade.cdOrgao = FONTE.cdOrgao "
        glbSQL = glbSQL + "        AND PPAOrgaoUnidade.cdUnidade = FONTE.cdUnidade "
        glbSQL = glbSQL + "        AND PPAOrgaoUnidade.cdDepartamento = FONTE.cdDepartamento "
        glbSQL = glbSQL + "  WHERE PPAOrgaoUnidade.cdChavePrimaria = 0 "
        glbSQL = glbSQL + "     AND PPAOrgaoUnidade.nrVersao = 0"
        ' The situation filter is added only when PPAOrgaoUnidade has an idSituacao column in the
        ' PA database, so the generated function compiles against schemas without that column.
        If fugExisteCampoTabela("idSituacao", "PPAOrgaoUnidade", enuBancoFinanceira.PA) Then
            glbSQL = glbSQL + "     AND PPAOrgaoUnidade.idSituacao = 0"
        End If
        ' The closing parenthesis is appended after the optional filter so the statement is
        ' complete either way.
        glbSQL = glbSQL + " );"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) = True Then
            fun_FC_PPAOrgaoUnidade = True
        End If

    End Function


    ''' <summary>
    ''' Creates FC_ValidaCondicaoLDO, a BIT function that returns 1 when a record's type is the one
    ''' that counts for the requested data position, PPA status and version, and 0 otherwise.
    ''' </summary>
    Private Function fun_FC_ValidaCondicaoLDO() As Boolean

        fun_FC_ValidaCondicaoLDO = False
        'Apaga Function
        glbSQL = "DROP FUNCTION FC_ValidaCondicaoLDO"
        If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_ValidaCondicaoLDO("
        glbSQL = glbSQL + "  @cdTipoRegistroValidar INTEGER,"
        glbSQL = glbSQL + "  @nrVersaoValidar INTEGER,"
        glbSQL = glbSQL + "  @nrVersao INTEGER,"
        glbSQL = glbSQL + "  @cdPosicaoDados INTEGER,"
        glbSQL = glbSQL + "  @idStatusPPA Integer"
        glbSQL = glbSQL + "  )"
        glbSQL = glbSQL + " RETURNS BIT"
        glbSQL = glbSQL + " AS"
        glbSQL = glbSQL + " BEGIN"
        ' Codes are resolved by description through DATAVIEW_POSICAO_DADOS and
        ' DATAVIEW_TIPO_REGISTRO; a description with no row compares as NULL and never matches,
        ' while one matching several rows makes the scalar subquery raise an error.
        glbSQL = glbSQL + "  DECLARE @Retorno BIT;"
        glbSQL = glbSQL + " "
        glbSQL = glbSQL + "  SET @Retorno = 0"
        ' Inicial position: with a status other than 1 only ENVIADO_LEGISLATIVO records count,
        ' with status 1 only APROVADO_LEGISLATIVO; a NULL @idStatusPPA takes the ELSE branch
        ' because NULL <> 1 is not true.
        glbSQL = glbSQL + "  IF (@cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Inicial'))"
        glbSQL = glbSQL + "  BEGIN"
        glbSQL = glbSQL + "     IF (@idStatusPPA <> 1)"
        glbSQL = glbSQL + "     BEGIN"
        glbSQL = glbSQL + "        IF (@cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO'))"
        glbSQL = glbSQL + "           SET @Retorno = 1;"
        glbSQL = glbSQL + "     END;"
        glbSQL = glbSQL + "     ELSE"
        glbSQL = glbSQL + "     BEGIN"
        glbSQL = glbSQL + "        IF (@cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL = glbSQL + "           SET @Retorno = 1;"
        glbSQL = glbSQL + "     END;"
        glbSQL = glbSQL + "  END;"
        ' EspecificaAcumulada with a status other than 1 accepts approved records of other
        ' versions and sent records of the current version. Example: @nrVersaoValidar 3, @nrVersao
        ' 5 and APROVADO gives 1; versions 5 and 5 with APROVADO gives 0.
        glbSQL = glbSQL + "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada')"
        glbSQL = glbSQL + "  BEGIN"
        glbSQL = glbSQL + "     IF @idStatusPPA <> 1"
        glbSQL = glbSQL + "     BEGIN"
        glbSQL = glbSQL + "        IF (@nrVersaoValidar <> @nrVersao AND @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL = glbSQL + "           OR (@nrVersaoValidar = @nrVersao AND @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO'))"
        glbSQL = glbSQL + "           SET @Retorno = 1;"
        glbSQL = glbSQL + "     END;"
        glbSQL = glbSQL + "     ELSE"
        glbSQL = glbSQL + "     BEGIN;"
        glbSQL = glbSQL + "        IF @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO')"
        glbSQL = glbSQL + "           SET @Retorno = 1;"
        glbSQL = glbSQL + "     END;"
        glbSQL = glbSQL + "  END;"
        ' AtualizadaEspecial and Atualizada accept only approved records, whatever the version or
        ' status.
        glbSQL = glbSQL + "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'AtualizadaEspecial')"
        glbSQL = glbSQL + "  BEGIN;"
        glbSQL = glbSQL + "     IF @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO')"
        glbSQL = glbSQL + "        SET @Retorno = 1;"
        glbSQL = glbSQL + "  END;"
        glbSQL = glbSQL + "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada')"
        glbSQL = glbSQL + "  BEGIN;"
        glbSQL = glbSQL + "     IF @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO')"
        glbSQL = glbSQL + "        SET @Retorno = 1;"
        glbSQL = glbSQL + "  END;"
        glbSQL = glbSQL + "  "
        ' Any position not handled above, such as Especifica, leaves @Retorno at 0.
        glbSQL = glbSQL + "  RETURN(@Retorno);"
        glbSQL = glbSQL + " End"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) = True Then
            fun_FC_ValidaCondicaoLDO = True
        End If

    End Function

    ''' <summary>
    ''' Creates FC_ValidaPosicaoLDO, a BIT function that returns 1 when a record's change date and
    ''' status fit the data position, measured against the latest change date of the LDO version
    ''' chosen by FC_BuscaVersaoLDO.
    ''' </summary>
    Private Function fun_FC_ValidaPosicaoLDO() As Boolean

        fun_FC_ValidaPosicaoLDO = False
        'Apaga Function
        glbSQL = "DROP FUNCTION FC_ValidaPosicaoLDO"
        If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_ValidaPosicaoLDO("
        glbSQL = glbSQL + "  @dtAlteracaoValidar DATE,"
        glbSQL = glbSQL + "  @idStatusPPAValidar INTEGER,"
        glbSQL = glbSQL + "  @nrVersaoValidar INTEGER,"
        glbSQL = glbSQL + "  @nrVersao INTEGER,"
        glbSQL = glbSQL + "  @dtAnoReferencia INTEGER,"
        glbSQL = glbSQL + "  @cdPosicaoDados INTEGER,"
        glbSQL = glbSQL + "  @TodasAprovadas BIT,"
        glbSQL = glbSQL + "  @idStatusPPA INTEGER"
        glbSQL = glbSQL + "  )"
        glbSQL = glbSQL + " RETURNS BIT"
        glbSQL = glbSQL + " As"
        glbSQL = glbSQL + " BEGIN"
        glbSQL = glbSQL + "  Declare"
        glbSQL = glbSQL + "  @Retorno BIT,"
        glbSQL = glbSQL + "  @dtMaxAlteracao DATETIME;"
        glbSQL = glbSQL + "  "
        glbSQL = glbSQL + "     SET @Retorno = 0"
        ' If no PPAVersao row matches the reference year and chosen version, MAX gives NULL, every
        ' date comparison below is not true, and the result stays 0.
        glbSQL = glbSQL + "     SET @dtMaxAlteracao = ("
        glbSQL = glbSQL + "     SELECT MAX(dtAlteracao) AS dtAlteracao "
        glbSQL = glbSQL + "     FROM PPAVersao"
        glbSQL = glbSQL + "     WHERE dtAnoReferencia = @dtAnoReferencia AND nrVersao = dbo.FC_BuscaVersaoLDO(@dtAnoReferencia, @nrVersao, @cdPosicaoDados, @TodasAprovadas, @idStatusPPA))"
        glbSQL = glbSQL + "  "
        ' Inicial and Especifica accept only a record dated exactly at that latest change.
        glbSQL = glbSQL + "  IF @cdPosicaoDados IN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao IN ('Inicial', 'Especifica'))"
        glbSQL = glbSQL + "  BEGIN"
        glbSQL = glbSQL + "     IF @dtAlteracaoValidar = @dtMaxAlteracao"
        glbSQL = glbSQL + "        SET @Retorno = 1;"
        glbSQL = glbSQL + "  END;"
        ' The accumulated and updated positions accept records up to that date, then apply
        ' per-position status and version rules.
        glbSQL = glbSQL + "  ELSE IF @cdPosicaoDados IN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao IN ('EspecificaAcumulada', 'Atualizada', 'AtualizadaEspecial'))"
        glbSQL = glbSQL + "  BEGIN"
        glbSQL = glbSQL + "     IF @dtAlteracaoValidar <= @dtMaxAlteracao"
        glbSQL = glbSQL + "     BEGIN"
        ' For EspecificaAcumulada, a record of another version needs a status listed by
        ' FC_InStatusAL(@TodasAprovadas), while a record of the current version passes on version
        ' alone.
        glbSQL = glbSQL + "        IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada')"
        glbSQL = glbSQL + "           AND (@idStatusPPAValidar IN (SELECT cdStatus FROM FC_InStatusAL(@TodasAprovadas)) AND @nrVersaoValidar <> @nrVersao)"
        glbSQL = glbSQL + "           OR @nrVersaoValidar = @nrVersao"
        glbSQL = glbSQL + "           SET @Retorno = 1;"
        glbSQL = glbSQL + " "
        ' Checked only when the condition above is false; AtualizadaEspecial then needs an
        ' accepted status and a version different from @nrVersao.
        glbSQL = glbSQL + "        ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'AtualizadaEspecial')"
        glbSQL = glbSQL + "           AND @idStatusPPAValidar IN (SELECT cdStatus FROM FC_InStatusAL(@TodasAprovadas))"
        glbSQL = glbSQL + "           AND @nrVersaoValidar <> @nrVersao"
        glbSQL = glbSQL + "           SET @Retorno = 1;"
        glbSQL = glbSQL + " "
        ' Atualizada needs only an accepted status from FC_InStatusAL.
        glbSQL = glbSQL + "        ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada')"
        glbSQL = glbSQL + "           AND @idStatusPPAValidar IN (SELECT cdStatus FROM FC_InStatusAL(@TodasAprovadas))"
        glbSQL = glbSQL + "           SET @Retorno = 1;"
        glbSQL = glbSQL + "     END;"
        glbSQL = glbSQL + "  END;"
        glbSQL = glbSQL + "  "
        glbSQL = glbSQL + "  RETURN(@Retorno)"
        glbSQL = glbSQL + " End"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenStatic, glbPlataforma) = True Then
            fun_FC_ValidaPosicaoLDO = True
        End If

    End Function

End Module
