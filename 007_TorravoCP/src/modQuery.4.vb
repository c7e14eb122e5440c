' Rebuilds SQL Server objects that other queries read: it can drop an index, and it drops and
' recreates a view and table function that map current-account codes to ledger accounts, plus four
' PPA functions for approved plans, versions and data positions. Each routine sends its DDL
' through supCreateRecordset, treating a False result as success and reading any rows from
' glbSnapShot. Drops run first and their outcome is ignored, so a missing object never blocks the
' create. The PPA objects go to the PA database, while the view goes to the movement database and
' reaches PPA tables by three-part names built from glbPrefixoPPA.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

  ''' <summary>
  ''' Returns True when no index with that name exists or the DROP succeeded, and False when either
  ''' the lookup or the DROP fails.
  ''' </summary>
  Private Function funExcluiIndice(ByVal parNomeIndice As String, ByVal parNomeTabela As String, ByVal parDatabaseODBC As DAODatabase) As Boolean

    ' The name is escaped with funSQLAjustaString for the lookup; on success the rows are read
    ' through glbSnapShot.
    If supCreateRecordset("SELECT name FROM sysindexes WHERE name = " & funSQLAjustaString(parNomeIndice), 0, Nothing, parDatabaseODBC, TipoRecordset.ADO, glbPlataforma) = False Then
      ' EOF on the first read means no index by that name exists, which counts as success without
      ' issuing any DROP.
      If glbSnapShot.EOF = True Then
        funExcluiIndice = True
      Else
        ' Index and table names are wrapped in brackets so names with spaces or reserved words
        ' still parse; the table is addressed in the dbo schema.
        If supCreateRecordset("DROP INDEX [" & parNomeIndice & "] ON [dbo].[" & parNomeTabela & "] WITH ( ONLINE = OFF )", 512, Nothing, parDatabaseODBC, TipoRecordset.DAO, glbPlataforma) = False Then
          funExcluiIndice = True
        End If
      End If
    End If

  End Function

  ''' <summary>
  ''' Returns True when both objects were created or when a source table or column is missing, and
  ''' False when either CREATE fails, so a skipped build and a finished one give the same result.
  ''' </summary>
  Private Function funCriaViewContaContabilCCR() As Boolean

    Dim vlSQL As String
    Dim intI As Short

    'Inicializa as variáveis e constantes
    vlSQL = ""
    ' False stays in place if a CREATE fails; the drops that follow remove old copies and ignore
    ' errors, so a first run where neither object exists still proceeds.
    funCriaViewContaContabilCCR = False

    'Apaga a View
    supCreateRecordset("DROP VIEW QueryContaContabilCCR", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.DAO, glbPlataforma)

    'Apaga a Função
    supCreateRecordset("DROP FUNCTION dbo.FC_ContaContabilCCR", 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma)

    'Verifica se as tabelas estão com objetos válidos
    glbSQL = "SELECT TOP 1 1 FROM PPACC_TCE"
    ' Each probe reads one row; a True result means the table is not usable, and the routine
    ' stops, reporting True, without building anything.
    If supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.ADO, glbPlataforma) = True Then
      funCriaViewContaContabilCCR = True
      Exit Function
    End If
    ' A successful probe leaves its recordset open in glbSnapShot, so it is closed before the next
    ' probe reuses it.
    glbSnapShot.Close()

    glbSQL = "SELECT TOP 1 1 FROM PPACC_TCE_Contas"
    If supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.ADO, glbPlataforma) = True Then
      funCriaViewContaContabilCCR = True
      Exit Function
    End If
    glbSnapShot.Close()

    ' Selecting a real column instead of a constant catches a PPACC_TCE_Contas without idtipo here
    ' rather than at CREATE time.
    glbSQL = "SELECT TOP 1 idtipo FROM PPACC_TCE_Contas"
    If supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.ADO, glbPlataforma) = True Then
      funCriaViewContaContabilCCR = True
      Exit Function
    End If
    glbSnapShot.Close()

    ' This probe runs against the movement database, where the view will live, not the PA
    ' database.
    glbSQL = "SELECT TOP 1 1 FROM DATAVIEW_CONTA_CONTABIL"
    If supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ADO, glbPlataforma) = True Then
      funCriaViewContaContabilCCR = True
      Exit Function
    End If
    glbSnapShot.Close()

    ' Pass 1 builds the view with cutoff date and fiscal year fixed at creation; pass 2 builds the
    ' same select as an inline function taking the cutoff and a flag for every situation, so both
    ' passes share one body and must stay in step.
    For intI = 1 To 2
      If intI = 1 Then
        vlSQL = " CREATE VIEW QueryContaContabilCCR AS "
      Else
        ' The parenthesis opened after RETURN is closed only at the end of pass 2, just before
        ' execution.
        vlSQL = " CREATE FUNCTION dbo.FC_ContaContabilCCR(@dtReferencia DATETIME, @TodaSituacao SMALLINT) RETURNS TABLE AS RETURN "
        vlSQL = vlSQL & "("
      End If

      vlSQL = vlSQL & "SELECT"
      vlSQL = vlSQL & "   *"
      vlSQL = vlSQL & " FROM "
      vlSQL = vlSQL & "   (SELECT"
      vlSQL = vlSQL & "      PPACC_TCE.cdContaCorrenteTCE AS cdContaCorrenteTCE,"
      vlSQL = vlSQL & "      PPACC_TCE.dtAlteracao        AS dtAlteracao,"
      vlSQL = vlSQL & "      PPACC_TCE.dsDescricao        AS dsDescricao,"
      vlSQL = vlSQL & "      PPACC_TCE.idTipo             AS idTipoCC,"
      vlSQL = vlSQL & "      Conta.cdContaContabil,"
      vlSQL = vlSQL & "      Conta.dsConta as dsContaContabil,"
      vlSQL = vlSQL & "      PPACC_TCE_Contas.idTipo"

      vlSQL = vlSQL & "    FROM"

      ' glbPrefixoPPA is prepended to the ppa database name so the statement, run from the
      ' movement database, reaches PPA tables by three-part name.
      vlSQL = vlSQL & "      " & glbPrefixoPPA & "ppa.dbo.PPACC_TCE_Contas as PPACC_TCE_Contas "

      vlSQL = vlSQL & "     INNER JOIN (SELECT"
      vlSQL = vlSQL & "                   *"
      vlSQL = vlSQL & "                 FROM"
      vlSQL = vlSQL & "                   " & glbPrefixoPPA & "ppa.dbo.PPACC_TCE AS PPACC_TCE_ORIGEM"
      ' The correlated subquery keeps, for each cdContaCorrenteTCE, only its latest revision dated
      ' on or before the cutoff. Example: revisions on days A and B with the cutoff between them
      ' leave only A.
      vlSQL = vlSQL & "                 WHERE  PPACC_TCE_ORIGEM.dtAlteracao = (SELECT"
      vlSQL = vlSQL & "                                                          MAX(dtAlteracao)"
      vlSQL = vlSQL & "                                                        FROM"
      vlSQL = vlSQL & "                                                          " & glbPrefixoPPA & "ppa.dbo.PPACC_TCE AS PPACC_TCE_Alteracao"
      vlSQL = vlSQL & "                                                        WHERE  PPACC_TCE_Alteracao.cdContaCorrenteTCE = PPACC_TCE_ORIGEM.cdContaCorrenteTCE"
      If intI = 1 Then
        vlSQL = vlSQL & "                                                       AND PPACC_TCE_Alteracao.dtAlteracao <= " & fugUltimoDiaExercicioSQL() & ") "
        ' The situation filter applies after the latest revision is chosen, so an account whose
        ' latest revision has a non-zero idSituacao is left out entirely instead of falling back
        ' to an older revision.
        vlSQL = vlSQL & "                AND PPACC_TCE_ORIGEM.idSituacao = 0"
      Else
        vlSQL = vlSQL & "                                                       AND PPACC_TCE_Alteracao.dtAlteracao <= @dtReferencia ) "
        ' When @TodaSituacao is 1 the CASE compares idSituacao with itself, matching every
        ' non-null situation; any other value restricts rows to situation 0, as in the view.
        vlSQL = vlSQL & "                AND PPACC_TCE_ORIGEM.idSituacao = (CASE WHEN @TodaSituacao = 1 Then idSituacao ELSE 0 End)"
      End If

      vlSQL = vlSQL & ") AS PPACC_TCE "
      vlSQL = vlSQL & "        ON PPACC_TCE.cdContaCorrenteTCE = PPACC_TCE_Contas.cdContaCorrenteTCE"
      ' Matching on dtAlteracao as well ties the account rows to the revision chosen above, not to
      ' mappings stored for older revisions.
      vlSQL = vlSQL & "           AND PPACC_TCE.dtAlteracao = PPACC_TCE_Contas.dtAlteracao"
      ' This branch takes only idTipo 3 mappings, whose cdCodigo is joined to the ledger account's
      ' idContaCorrente.
      vlSQL = vlSQL & "           AND PPACC_TCE_Contas.idTipo = 3"

      If intI = 1 Then
        ' The view bakes the current glbExercicio into the call, so its rows follow the year in
        ' force when it was built; the function passes its own parameters through instead.
        vlSQL = vlSQL & "      INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FC_PPAContaContabil(" & glbExercicio & ",0) Conta"
      Else
        vlSQL = vlSQL & "      INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FC_PPAContaContabil_Data(@dtReferencia, @TodaSituacao) Conta"
      End If

      vlSQL = vlSQL & "        ON Conta.idContaCorrente = PPACC_TCE_Contas.cdCodigo"

      ' The second branch is added only when PPAPlanoContaOcorrencia has cdIdentificadorMSC, since
      ' its join uses that column from the account function.
      If fugExisteCampoTabela("cdIdentificadorMSC", "PPAPlanoContaOcorrencia", enuBancoFinanceira.PPA) = True Then
        vlSQL = vlSQL & "    UNION ALL"
        vlSQL = vlSQL & "   SELECT"
        vlSQL = vlSQL & "      PPACC_TCE.cdContaCorrenteTCE AS cdContaCorrenteTCE,"
        vlSQL = vlSQL & "      PPACC_TCE.dtAlteracao        AS dtAlteracao,"
        vlSQL = vlSQL & "      PPACC_TCE.dsDescricao        AS dsDescricao,"
        vlSQL = vlSQL & "      PPACC_TCE.idTipo             AS idTipoCC,"
        vlSQL = vlSQL & "      Conta.cdContaContabil,"
        vlSQL = vlSQL & "      Conta.dsConta as dsContaContabil,"
        vlSQL = vlSQL & "      PPACC_TCE_Contas.idTipo"

        vlSQL = vlSQL & "    FROM"

        vlSQL = vlSQL & "      " & glbPrefixoPPA & "ppa.dbo.PPACC_TCE_Contas as PPACC_TCE_Contas "

        vlSQL = vlSQL & "     INNER JOIN (SELECT"
        vlSQL = vlSQL & "                   *"
        vlSQL = vlSQL & "                 FROM"
        vlSQL = vlSQL & "                   " & glbPrefixoPPA & "ppa.dbo.PPACC_TCE AS PPACC_TCE_ORIGEM"
        vlSQL = vlSQL & "                 WHERE  PPACC_TCE_ORIGEM.dtAlteracao = (SELECT"
        vlSQL = vlSQL & "                                                          MAX(dtAlteracao)"
        vlSQL = vlSQL & "                                                        FROM"
        vlSQL = vlSQL & "                                                          " & glbPrefixoPPA & "ppa.dbo.PPACC_TCE AS PPACC_TCE_Alteracao"
        vlSQL = vlSQL & "                                                        WHERE  PPACC_TCE_Alteracao.cdContaCorrenteTCE = PPACC_TCE_ORIGEM.cdContaCorrenteTCE"
        If intI = 1 Then
          vlSQL = vlSQL & "                                                       AND PPACC_TCE_Alteracao.dtAlteracao <= " & fugUltimoDiaExercicioSQL() & ") "
          vlSQL = vlSQL & "                AND PPACC_TCE_ORIGEM.idSituacao = 0"
        Else
          vlSQL = vlSQL & "                                                       AND PPACC_TCE_Alteracao.dtAlteracao <= @dtReferencia ) "
          vlSQL = vlSQL & "                AND PPACC_TCE_ORIGEM.idSituacao = (CASE WHEN @TodaSituacao = 1 Then idSituacao ELSE 0 End)"
        End If

        vlSQL = vlSQL & ") AS PPACC_TCE "
        vlSQL = vlSQL & "        ON PPACC_TCE.cdContaCorrenteTCE = PPACC_TCE_Contas.cdContaCorrenteTCE"
        vlSQL = vlSQL & "           AND PPACC_TCE.dtAlteracao = PPACC_TCE_Contas.dtAlteracao"
        ' Same body as the first branch except that it takes idTipo 4 rows and joins on
        ' cdIdentificadorMSC; UNION ALL keeps rows that appear in both branches.
        vlSQL = vlSQL & "           AND PPACC_TCE_Contas.idTipo = 4"

        If intI = 1 Then
          vlSQL = vlSQL & "      INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FC_PPAContaContabil(" & glbExercicio & ",0) Conta"
        Else
          vlSQL = vlSQL & "      INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FC_PPAContaContabil_Data(@dtReferencia, @TodaSituacao) Conta"
        End If

        vlSQL = vlSQL & "        ON Conta.cdIdentificadorMSC = PPACC_TCE_Contas.cdCodigo"
      End If
      ' Wrapping the union as derived table ContaContabilCC lets the outer SELECT * expose one
      ' column list whether or not the second branch exists.
      vlSQL = vlSQL & ") AS ContaContabilCC "

      If intI = 1 Then
        ' A True result here leaves the routine with False, so the function is never attempted
        ' after the view fails.
        If supCreateRecordset(vlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.DAO, glbPlataforma) = True Then
          Exit Function
        End If
      Else
        vlSQL = vlSQL & ")"
        ' The function is created in the PA database with its own DAO and ODBC handles, unlike the
        ' view in pass 1.
        If supCreateRecordset(vlSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma) = True Then
          Exit Function
        End If
      End If

    Next intI

    ' Reached only after both CREATE statements succeeded.
    funCriaViewContaContabilCCR = True

  End Function

  Private Function fun_FC_ValidaCondicaoPPA() As Boolean

    fun_FC_ValidaCondicaoPPA = False

    glbSQL = "DROP FUNCTION FC_ValidaCondicaoPPA"
    supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma)

    glbSQL = "CREATE FUNCTION FC_ValidaCondicaoPPA("
    glbSQL = glbSQL & " @cdTipoRegistroValidar INTEGER,"
    glbSQL = glbSQL & " @nrVersaoValidar INTEGER,"
    glbSQL = glbSQL & " @cdPPA INTEGER,"
    glbSQL = glbSQL & " @nrVersao INTEGER,"
    glbSQL = glbSQL & " @cdPosicaoDados INTEGER,"
    glbSQL = glbSQL & " @idStatusPPA INTEGER"
    glbSQL = glbSQL & " )"
    glbSQL = glbSQL & " RETURNS BIT"
    glbSQL = glbSQL & " AS"
    glbSQL = glbSQL & " BEGIN"
    glbSQL = glbSQL & "  DECLARE @Retorno BIT;"
    glbSQL = glbSQL & "  SET @Retorno = 0;"
    ' Codes are looked up by description in the DATAVIEW_ views on every call; a missing
    ' description yields NULL, the comparison is not true, and the result stays 0.
    glbSQL = glbSQL & "  IF (@cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Inicial'))"
    glbSQL = glbSQL & "  BEGIN"
    glbSQL = glbSQL & "     IF (@idStatusPPA <> 1)"
    glbSQL = glbSQL & "     BEGIN"
    glbSQL = glbSQL & "        IF (@cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO'))"
    glbSQL = glbSQL & "           SET @Retorno = 1;"
    glbSQL = glbSQL & "     END;"
    glbSQL = glbSQL & "     ELSE"
    glbSQL = glbSQL & "     BEGIN"
    glbSQL = glbSQL & "        IF (@cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
    glbSQL = glbSQL & "           SET @Retorno = 1;"
    glbSQL = glbSQL & "     END;"
    glbSQL = glbSQL & "  END;"
    glbSQL = glbSQL & "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada')"
    glbSQL = glbSQL & "  BEGIN"
    glbSQL = glbSQL & "     IF @idStatusPPA <> 1"
    glbSQL = glbSQL & "     BEGIN"
    ' Example: validating version 2 while the current version is 3 needs the approved type, while
    ' validating version 3 itself accepts the sent type.
    glbSQL = glbSQL & "        IF (@nrVersaoValidar <> @nrVersao AND @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
    glbSQL = glbSQL & "           OR (@nrVersaoValidar = @nrVersao AND @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO'))"
    glbSQL = glbSQL & "           SET @Retorno = 1;"
    glbSQL = glbSQL & "     END;"
    glbSQL = glbSQL & "     ELSE"
    glbSQL = glbSQL & "     BEGIN;"
    glbSQL = glbSQL & "        IF @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO')"
    glbSQL = glbSQL & "           SET @Retorno = 1;"
    glbSQL = glbSQL & "     END;"
    glbSQL = glbSQL & "  END;"
    glbSQL = glbSQL & "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'AtualizadaEspecial')"
    glbSQL = glbSQL & "  BEGIN;"
    glbSQL = glbSQL & "     IF @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO')"
    glbSQL = glbSQL & "        SET @Retorno = 1;"
    glbSQL = glbSQL & "  END;"
    glbSQL = glbSQL & "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada')"
    glbSQL = glbSQL & "  BEGIN;"
    glbSQL = glbSQL & "     IF @cdTipoRegistroValidar = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO')"
    glbSQL = glbSQL & "        SET @Retorno = 1;"
    glbSQL = glbSQL & "  End;  "
    glbSQL = glbSQL & "  RETURN(@Retorno);"
    glbSQL = glbSQL & " END"
    ' Only a successful CREATE turns the result to True; a failure leaves False and no function in
    ' place, since the old one was already dropped.
    If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma) = False Then
      fun_FC_ValidaCondicaoPPA = True
    End If

  End Function

  ''' <summary>
  ''' Creates scalar FC_MaiorVersaoAprovadaPPA, returning True only on a successful CREATE. For a
  ''' movement year it takes the plan chosen by FC_PPAAprovado and returns the nrVersao of its
  ''' approved version with the latest dtalteracao among those changed before that year or in its
  ''' first two months.
  ''' </summary>
  Private Function fun_FC_MaiorVersaoAprovadaPPA() As Boolean

    fun_FC_MaiorVersaoAprovadaPPA = False

    glbSQL = "DROP FUNCTION FC_MaiorVersaoAprovadaPPA"
    supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma)

    glbSQL = " CREATE FUNCTION FC_MaiorVersaoAprovadaPPA("
    glbSQL = glbSQL & "  @dtAnoMovimento INTEGER"
    glbSQL = glbSQL & " )"
    glbSQL = glbSQL & " RETURNS INTEGER"
    glbSQL = glbSQL & " AS "
    glbSQL = glbSQL & " BEGIN"
    glbSQL = glbSQL & " DECLARE @nrVersao INTEGER;"
    glbSQL = glbSQL & " DECLARE @dtAnoInicial INTEGER;"
    ' The plan's start year moves versions dated before it to January 1 of that year when year and
    ' month are tested.
    glbSQL = glbSQL & " SET @dtAnoInicial = (select dtInicioPPA from fc_ppaaprovado(@dtAnoMovimento));"
    glbSQL = glbSQL & ""
    ' If no version qualifies, the subquery yields NULL and the function returns NULL.
    glbSQL = glbSQL & " SET @nrVersao =  (SELECT  nrversao"
    glbSQL = glbSQL & " FROM   ppaversao"
    glbSQL = glbSQL & " WHERE  dtalteracao = (SELECT Max (dtalteracao) AS dataalteracao"
    glbSQL = glbSQL & "                      FROM   ppaversao vr"
    glbSQL = glbSQL & "                      WHERE  idstatusppa = 1"
    glbSQL = glbSQL & "                             AND cdchaveprimaria = (select cdChavePrimaria from fc_ppaaprovado(@dtAnoMovimento))"
    glbSQL = glbSQL & "                             AND ( ( Year (CASE"
    glbSQL = glbSQL & "                                             WHEN Year (vr.dtalteracao) < @dtAnoInicial THEN ( '01/01/' + CAST(@dtAnoInicial AS VARCHAR) + ' 00:00:00.000' )"
    glbSQL = glbSQL & "                                             ELSE vr.dtalteracao"
    glbSQL = glbSQL & "                                           END) = @dtAnoMovimento"
    ' Round(month / 2) on a float holds at most 1 only for months 1 and 2: month 1 gives 0.5,
    ' rounded to 1; month 3 gives 1.5, rounded to 2.
    glbSQL = glbSQL & "                                     AND Convert (INTEGER, Round ( Convert ( FLOAT, Month ( CASE WHEN Year ( vr.dtalteracao ) < @dtAnoInicial THEN ( '01/01/' + CAST(@dtAnoInicial AS VARCHAR) + ' 00:00:00.000' ) ELSE vr.dtalteracao END ) ) / 2, 0 )) <= 1 )"
    ' The '01/01/' prefix reads as January 1 whether the server parses dates day-first or
    ' month-first.
    glbSQL = glbSQL & "                                    OR ( vr.dtalteracao < '01/01/' + CAST (@dtAnoMovimento AS VARCHAR) ) ))"
    ' The outer filters repeat status 1 and the plan key so the latest date selects a version of
    ' this plan only.
    glbSQL = glbSQL & "       AND idstatusppa = 1"
    glbSQL = glbSQL & "       AND cdchaveprimaria = (select cdChavePrimaria from fc_ppaaprovado(@dtAnoMovimento)) );"
    glbSQL = glbSQL & " RETURN @nrVersao;"
    glbSQL = glbSQL & " END"
    If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma) = False Then
      fun_FC_MaiorVersaoAprovadaPPA = True
    End If

  End Function

  ''' <summary>
  ''' Creates inline table function FC_PPAAprovado, returning True only on a successful CREATE. It
  ''' returns one plan whose start and final years enclose the movement year and that has at least
  ''' one version with idstatusppa 1; the join yields a row per such version and TOP 1 keeps a
  ''' single one.
  ''' </summary>
  Private Function fun_FC_PPAAprovado() As Boolean

    fun_FC_PPAAprovado = False

    glbSQL = "DROP FUNCTION FC_PPAAprovado"
    supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma)

    glbSQL = " CREATE FUNCTION FC_PPAAprovado("
    glbSQL = glbSQL & "  @dtAnoMovimento INTEGER"
    glbSQL = glbSQL & " )"
    glbSQL = glbSQL & " RETURNS TABLE"
    glbSQL = glbSQL & " AS RETURN ("
    glbSQL = glbSQL & "       "
    glbSQL = glbSQL & " SELECT TOP 1 dtinicioppa,"
    glbSQL = glbSQL & "       dtfinalppa,"
    glbSQL = glbSQL & "       dsppa,"
    glbSQL = glbSQL & "       ppa.cdchaveprimaria"
    glbSQL = glbSQL & " FROM   ppa,"
    glbSQL = glbSQL & "       ppaversao"
    glbSQL = glbSQL & " WHERE  ppa.cdchaveprimaria = ppaversao.cdchaveprimaria"
    glbSQL = glbSQL & "       AND ppaversao.idstatusppa = 1"
    ' Both bounds are inclusive: a plan spanning years S to S+3 matches movement years S and S+3.
    glbSQL = glbSQL & "       AND dtinicioppa <= @dtAnoMovimento"
    glbSQL = glbSQL & "       AND dtfinalppa >= @dtAnoMovimento"
    glbSQL = glbSQL & " )   "
    If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma) = False Then
      fun_FC_PPAAprovado = True
    End If

  End Function

  ''' <summary>
  ''' Creates scalar FC_ValidaPosicaoPPA, returning True only on a successful CREATE. It takes the
  ''' latest dtAlteracao of the version FC_BuscaVersaoPPA picks for the plan, then decides whether a
  ''' version row with the given date, status and number belongs to the requested data position.
  ''' </summary>
  Private Function fun_FC_ValidaPosicaoPPA() As Boolean

    fun_FC_ValidaPosicaoPPA = False

    glbSQL = "DROP FUNCTION FC_ValidaPosicaoPPA"
    supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma)

    glbSQL = "CREATE FUNCTION FC_ValidaPosicaoPPA("
    glbSQL = glbSQL & "  @dtAlteracaoValidar DATE,"
    glbSQL = glbSQL & "  @idStatusPPAValidar INTEGER,"
    glbSQL = glbSQL & "  @nrVersaoValidar INTEGER,"
    glbSQL = glbSQL & "  @cdPPA INTEGER,"
    glbSQL = glbSQL & "  @nrVersao INTEGER,"
    glbSQL = glbSQL & "  @cdPosicaoDados INTEGER,"
    glbSQL = glbSQL & "  @TodasAprovadas BIT,"
    glbSQL = glbSQL & "  @idStatusPPA INTEGER"
    glbSQL = glbSQL & "  )"
    glbSQL = glbSQL & " RETURNS BIT"
    glbSQL = glbSQL & " AS"
    glbSQL = glbSQL & " BEGIN"
    glbSQL = glbSQL & "  DECLARE"
    glbSQL = glbSQL & "  @Retorno BIT,"
    glbSQL = glbSQL & "  @dtMaxAlteracao DATETIME;"
    glbSQL = glbSQL & "  "
    glbSQL = glbSQL & "     SET @Retorno = 0"
    ' With no matching PPAVersao row the maximum is NULL, every date test below is unknown, and
    ' the function returns 0.
    glbSQL = glbSQL & "     SET @dtMaxAlteracao = ("
    glbSQL = glbSQL & "     SELECT MAX(dtAlteracao) AS dtAlteracao "
    glbSQL = glbSQL & "     FROM PPAVersao"
    glbSQL = glbSQL & "     WHERE cdChavePrimaria = @cdPPA AND nrVersao = dbo.FC_BuscaVersaoPPA(@cdPPA, @nrVersao, @cdPosicaoDados, @TodasAprovadas, @idStatusPPA))"
    glbSQL = glbSQL & "  "
    ' Point-in-time positions accept only a row dated exactly at that maximum; the DATE argument
    ' compares as midnight against the DATETIME value.
    glbSQL = glbSQL & "  If @cdPosicaoDados IN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao IN ('Inicial', 'Especifica'))"
    glbSQL = glbSQL & "  BEGIN"
    glbSQL = glbSQL & "     IF @dtAlteracaoValidar = @dtMaxAlteracao"
    glbSQL = glbSQL & "        SET @Retorno = 1;"
    glbSQL = glbSQL & "  END;"
    ' Accumulated positions accept any row up to the maximum date, then apply per-position status
    ' and version rules.
    glbSQL = glbSQL & "  Else IF @cdPosicaoDados IN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao IN ('EspecificaAcumulada', 'Atualizada', 'AtualizadaEspecial'))"
    glbSQL = glbSQL & "  BEGIN"
    glbSQL = glbSQL & "     IF @dtAlteracaoValidar <= @dtMaxAlteracao"
    glbSQL = glbSQL & "     BEGIN"
    ' AND binds tighter than OR, so a row of the same version sets 1 under any of the three
    ' accumulated positions; the ELSE IF branches below only see rows of other versions.
    glbSQL = glbSQL & "        IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada')"
    ' FC_InStatusAL supplies the accepted status codes for the given @TodasAprovadas flag.
    glbSQL = glbSQL & "           AND (@idStatusPPAValidar IN (SELECT cdStatus FROM FC_InStatusAL(@TodasAprovadas)) AND @nrVersaoValidar <> @nrVersao)"
    glbSQL = glbSQL & "           OR @nrVersaoValidar = @nrVersao"
    glbSQL = glbSQL & "           SET @Retorno = 1;"
    glbSQL = glbSQL & "           "
    glbSQL = glbSQL & "        ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'AtualizadaEspecial')"
    glbSQL = glbSQL & "           AND @idStatusPPAValidar IN (SELECT cdStatus FROM FC_InStatusAL(@TodasAprovadas))"
    glbSQL = glbSQL & "           AND @nrVersaoValidar <> @nrVersao"
    glbSQL = glbSQL & "           SET @Retorno = 1;"
    glbSQL = glbSQL & " "
    glbSQL = glbSQL & "        ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada')"
    glbSQL = glbSQL & "           AND @idStatusPPAValidar IN (SELECT cdStatus FROM FC_InStatusAL(@TodasAprovadas))"
    glbSQL = glbSQL & "           SET @Retorno = 1;"
    glbSQL = glbSQL & "     END;"
    glbSQL = glbSQL & "  END;"
    glbSQL = glbSQL & "  "
    glbSQL = glbSQL & "  RETURN(@Retorno)"
    glbSQL = glbSQL & " End"

    ' A failed CREATE leaves False and no function in place, because the drop above already ran.
    If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAO, glbPlataforma) = False Then
      fun_FC_ValidaPosicaoPPA = True
    End If

  End Function

End Module
