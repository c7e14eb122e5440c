' Installs three SQL Server user-defined functions in the PA database. Each installer builds T-SQL
' in the shared glbSQL string and runs it through supCreateRecordset against glbDataBasePA. It
' first drops its function and ignores that result, so it can run whether or not the function
' already exists, then issues CREATE FUNCTION and reports success as a Boolean. FC_BuscaVersaoPPA
' picks a PPA version number for a data position. FC_PPAEstimativaReceita and
' FC_PPADefinicaoProjAtividade return, per business key, the revenue-estimate and project/activity
' rows of the version chosen for that position, and they call FC_idStatusPPA, FC_ValidaPosicaoPPA
' and FC_ValidaCondicaoPPA, which must exist in the database when they run.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils.Util
Imports GARMETIX.Financeira.RF.Dominio
Imports prDMParam = GARMETIX.Financeira.Dados.Parametros
Imports prDMArq = GARMETIX.Financeira.Dados.Arq
Imports prDMMov = GARMETIX.Financeira.Dados.Mov


Partial Public Module modQuery

#Region "  Funções  "
    ''' <summary>
    ''' Returns True only when the CREATE step succeeds; the outcome of the DROP step never affects
    ''' the result.
    ''' </summary>
    Private Function fun_FC_BuscaVersaoPPA() As Boolean
        Dim bOK As Boolean = False

        ' glbSQL is module-level state shared by all installers, so each one overwrites whatever
        ' statement was last stored there.
        glbSQL = "DROP FUNCTION FC_BuscaVersaoPPA"

        ' The DROP fails when the function does not exist yet, as on a first install; its result
        ' is discarded so the CREATE below still runs.
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
            'Nop
        End If

        ' @idStatusPPA is read only by the EspecificaAcumulada/AtualizadaEspecial branch, and
        ' @TodasAprovadas only by the Atualizada branch through FC_InStatusAL.
        glbSQL = "CREATE FUNCTION FC_BuscaVersaoPPA("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @nrVersao INTEGER,"
        glbSQL += "  @cdPosicaoDados INTEGER,"
        glbSQL += "  @TodasAprovadas BIT,"
        glbSQL += "  @idStatusPPA Integer"
        glbSQL += "  )"
        glbSQL += " RETURNS INTEGER"
        glbSQL += " AS"
        glbSQL += " BEGIN"
        glbSQL += "  DECLARE @Versao INTEGER;"
        glbSQL += " "
        ' Position codes are looked up by their description in DATAVIEW_POSICAO_DADOS. A code that
        ' matches none of the branches leaves @Versao unset, so the function returns NULL.
        glbSQL += "  If @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Inicial')"
        glbSQL += "     SET @Versao = 1;"
        glbSQL += " "
        glbSQL += "  Else IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Especifica')"
        glbSQL += "     SET @Versao = @nrVersao;"
        glbSQL += " "
        ' Atualizada takes two steps. It first finds the latest dtAlteracao among this PPA's
        ' versions whose status is in FC_InStatusAL(@TodasAprovadas), then the highest nrVersao
        ' carrying that same date and status. For example, versions 2 and 3 both stamped with the
        ' latest date yield 3. With no qualifying version, both MAX calls give NULL.
        glbSQL += "  Else IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada')"
        glbSQL += "     SET @Versao = ("
        glbSQL += "     SELECT MAX(nrVersao) "
        glbSQL += "     FROM PPAVersao"
        glbSQL += "     WHERE dtAlteracao = ("
        glbSQL += "        SELECT MAX(dtAlteracao) "
        glbSQL += "        FROM PPAVersao "
        glbSQL += "        WHERE cdChavePrimaria = @cdPPA "
        glbSQL += "        AND idStatusPPA IN ("
        glbSQL += "           SELECT * FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL += "     AND cdChavePrimaria = @cdPPA AND idStatusPPA IN (SELECT * FROM FC_InStatusAL(@TodasAprovadas)));"
        glbSQL += " "
        ' Uses the same two-level MAX as Atualizada, but limits statuses to the three named in
        ' DATAVIEW_STATUS_ALTERACAO_LEGAL. The CASE pins nrVersao to @nrVersao only when
        ' @idStatusPPA is itself one of those statuses. Otherwise it yields the row's own
        ' nrVersao, which matches every non-null version, so any version qualifies.
        glbSQL += "  Else IF @cdPosicaoDados IN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao IN ('EspecificaAcumulada', 'AtualizadaEspecial'))"
        glbSQL += "     SET @Versao = ("
        glbSQL += "     SELECT MAX(nrVersao) "
        glbSQL += "     FROM PPAVersao"
        glbSQL += "     WHERE dtAlteracao = ("
        glbSQL += "        SELECT MAX(dtAlteracao) "
        glbSQL += "        FROM PPAVersao"
        glbSQL += "        WHERE cdChavePrimaria = @cdPPA AND idStatusPPA IN ("
        glbSQL += "           SELECT cdStatus "
        glbSQL += "           FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "           WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO'))"
        glbSQL += "        AND nrVersao = (CASE WHEN @idStatusPPA IN ("
        glbSQL += "           SELECT cdStatus "
        glbSQL += "           FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "           WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO')) "
        glbSQL += "        THEN @nrVersao ELSE nrVersao END))"
        glbSQL += "     AND cdChavePrimaria = @cdPPA AND idStatusPPA IN ("
        glbSQL += "        SELECT cdStatus "
        glbSQL += "        FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "        WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO'))"
        glbSQL += "     AND nrVersao = (CASE WHEN @idStatusPPA IN ("
        glbSQL += "        SELECT cdStatus "
        glbSQL += "        FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "        WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO')) "
        glbSQL += "     THEN @nrVersao ELSE nrVersao END));"
        glbSQL += " "
        glbSQL += "  RETURN(@Versao)"
        glbSQL += " End"

        ' Not is applied to the call's result before the comparison with 0. For a Boolean result,
        ' this sets bOK to True exactly when the CREATE call returns True.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma)) = 0 Then
            bOK = True
        End If

        Return bOK
    End Function
 
    Private Function fun_FC_PPAEstimativaReceita() As Boolean
        Dim bOK As Boolean = False

        glbSQL = "DROP FUNCTION FC_PPAEstimativaReceita"

        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
            'Nop
        End If

        ' Creates an inline table-valued function. The inner FONTE query chooses one dtAlteracao
        ' per revenue key (year, managing unit, revenue nature, resource source, deduction type),
        ' then joins back to find the rows of the version stamped with that date.
        glbSQL = "CREATE FUNCTION FC_PPAEstimativaReceita("
        glbSQL += "      @cdPPA INTEGER,"
        glbSQL += "      @nrVersao INTEGER,"
        glbSQL += "      @cdPosicaoDados INTEGER,"
        glbSQL += "      @TodasAprovadas BIT"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " As"
        glbSQL += " RETURN"
        glbSQL += " ("
        ' The outer join back to PPAEstimativaReceita matches on the key columns, nrVersao and
        ' idTipoRegistro, so it returns the complete stored rows for each selected combination.
        ' The DISTINCT subquery serves only as the filter.
        glbSQL += "  Select Origem.*"
        glbSQL += "  FROM PPAEstimativaReceita Origem"
        glbSQL += "  INNER JOIN ( "
        glbSQL += "     SELECT DISTINCT PPAEstimativaReceita.* "
        glbSQL += "     FROM ("
        glbSQL += "        SELECT ER.cdChavePrimaria,"
        glbSQL += "        "
        ' Normally the chosen date is the newest version date among the key's qualifying rows. In
        ' the EspecificaAcumulada position, when FC_idStatusPPA for the requested version is not
        ' one of the listed codes, it instead takes the newest date of a matching legislative row
        ' for the same key in @nrVersao. COALESCE falls back to the MAX when that lookup finds no
        ' row.
        glbSQL += "        (CASE "
        glbSQL += "           WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND "
        glbSQL += "           dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) Then"
        glbSQL += "              COALESCE ((SELECT TOP 1 dtAlteracao "
        glbSQL += "              FROM PPAEstimativaReceita PPAERSS "
        glbSQL += "              INNER JOIN PPAVersao PPAVSS ON PPAERSS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPAERSS.nrVersao = PPAVSS.nrVersao"
        glbSQL += "              WHERE PPAERSS.cdChavePrimaria = ER.cdChavePrimaria "
        glbSQL += "                 AND PPAERSS.dtAnoExercicio = ER.dtAnoExercicio "
        glbSQL += "                 AND PPAERSS.cdUnidadeGestora = ER.cdUnidadeGestora"
        glbSQL += "                 AND PPAERSS.idNaturezaReceita = ER.idNaturezaReceita"
        glbSQL += "                 AND PPAERSS.cdFonteRecurso = ER.cdFonteRecurso "
        glbSQL += "                 AND PPAERSS.idTipoDeducao = 0 "
        glbSQL += "                 AND ((PPAVSS.nrVersao <> @nrVersao "
        glbSQL += "                 AND PPAERSS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL += "                 OR (PPAVSS.nrVersao = @nrVersao"
        glbSQL += "                 AND PPAERSS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO'))) "
        glbSQL += "                 AND PPAERSS.cdChavePrimaria = @cdPPA      "
        glbSQL += "                 AND PPAERSS.nrVersao = @nrVersao "
        glbSQL += "              ORDER BY DtAlteracao DESC), MAX(PPAV.dtAlteracao)) "
        glbSQL += "           ELSE"
        glbSQL += "              MAX(PPAV.dtAlteracao)"
        glbSQL += "        END) AS dtAlteracao,"
        glbSQL += "        ER.dtAnoExercicio, ER.cdUnidadeGestora, ER.idNaturezaReceita, ER.cdFonteRecurso, ER.idTipoDeducao "
        glbSQL += "        FROM PPAEstimativaReceita ER "
        glbSQL += "        INNER JOIN PPAVersao PPAV ON ER.cdChavePrimaria = PPAV.cdChavePrimaria AND ER.nrVersao = PPAV.nrVersao "
        glbSQL += "        WHERE ER.cdChavePrimaria = @cdPPA "
        ' FC_ValidaPosicaoPPA decides which versions take part for the given position, so the MAX
        ' in each group sees only those versions. Only rows with deduction type 0 are grouped.
        glbSQL += "        AND dbo.FC_ValidaPosicaoPPA(PPAV.dtAlteracao, PPAV.idStatusPPA, PPAV.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, @TodasAprovadas, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += "        AND ER.idTipoDeducao = 0 "
        glbSQL += "        GROUP BY ER.cdChavePrimaria, ER.dtAnoExercicio, ER.cdUnidadeGestora, ER.idNaturezaReceita, "
        glbSQL += "        ER.cdFonteRecurso, ER.idTipoDeducao"
        glbSQL += "     ) FONTE"
        ' Because this joins on the chosen dtAlteracao, rows from every version sharing that date
        ' pass on to the FC_ValidaCondicaoPPA filter when several versions share it.
        glbSQL += "     INNER JOIN PPAEstimativaReceita ON PPAEstimativaReceita.cdChavePrimaria = FONTE.cdChavePrimaria"
        glbSQL += "        AND PPAEstimativaReceita.dtAnoExercicio = FONTE.dtAnoExercicio "
        glbSQL += "        AND PPAEstimativaReceita.cdUnidadeGestora = FONTE.cdUnidadeGestora "
        glbSQL += "        AND PPAEstimativaReceita.idNaturezaReceita = FONTE.idNaturezaReceita"
        glbSQL += "        AND PPAEstimativaReceita.cdFonteRecurso = FONTE.cdFonteRecurso "
        glbSQL += "        AND PPAEstimativaReceita.idTipoDeducao = 0 "
        glbSQL += "     INNER JOIN PPAVersao ON PPAEstimativaReceita.cdChavePrimaria = PPAVersao.cdChavePrimaria "
        glbSQL += "        AND PPAEstimativaReceita.nrVersao = PPAVersao.nrVersao "
        glbSQL += "        AND PPAVersao.dtAlteracao = FONTE.dtAlteracao "
        ' FC_ValidaCondicaoPPA filters on record type against the requested version and position,
        ' so for a given key and version only some idTipoRegistro rows survive.
        glbSQL += "     WHERE dbo.FC_ValidaCondicaoPPA(PPAEstimativaReceita.idTipoRegistro, PPAVersao.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += "  ) Consulta ON Consulta.cdChavePrimaria = Origem.cdChavePrimaria "
        glbSQL += "  AND Consulta.nrVersao = Origem.nrVersao "
        glbSQL += "  AND Consulta.dtAnoExercicio = Origem.dtAnoExercicio "
        glbSQL += "  AND Consulta.cdUnidadeGestora = Origem.cdUnidadeGestora "
        glbSQL += "  AND Consulta.idNaturezaReceita = Origem.idNaturezaReceita"
        glbSQL += "  AND Consulta.cdFonteRecurso = Origem.cdFonteRecurso "
        glbSQL += "  AND Consulta.idTipoRegistro = Origem.idTipoRegistro "
        glbSQL += " );"

        ' Success is judged the same way as for FC_BuscaVersaoPPA.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma)) = 0 Then
            bOK = True
        End If

        Return bOK
    End Function

    Private Function fun_FC_PPADefinicaoProjAtividade() As Boolean
        Dim bOK As Boolean = False

        glbSQL = "DROP FUNCTION FC_PPADefinicaoProjAtividade"

        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
            'Nop
        End If

        ' Follows the same FONTE, filter and join-back pattern as FC_PPAEstimativaReceita. The key
        ' here is organ, unit, department, program, destination, project/activity, sub-project,
        ' function, sub-function and exercise year, and the function adds the column
        ' cdUGClassificacaoInstitucional.
        glbSQL = "CREATE FUNCTION FC_PPADefinicaoProjAtividade("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @nrVersao INTEGER,"
        glbSQL += "  @cdPosicaoDados INTEGER,"
        glbSQL += "  @TodasAprovadas BIT"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " As"
        glbSQL += " RETURN"
        glbSQL += " ("
        glbSQL += "  SELECT DISTINCT PPADefinicaoProjAtividade.*,"
        ' cdUGClassificacaoInstitucional takes the cdUnidadeGestora of the PPAOrgaoUnidade entry
        ' with cdChavePrimaria 0 for the same organ, unit and department. It uses the newest such
        ' entry dated no later than the exercise year; for exercise year Y, entries from Y-2 and
        ' Y+1 resolve to the Y-2 one. COALESCE turns a null unit into -1, but when no entry exists
        ' at all the subquery itself yields NULL.
        glbSQL += "     (SELECT coalesce(cdUnidadeGestora, -1)"
        glbSQL += "     FROM PPAOrgaoUnidade PPAOU1 "
        glbSQL += "     WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = PPADefinicaoProjAtividade.cdOrgao "
        glbSQL += "     AND PPAOU1.cdUnidade = PPADefinicaoProjAtividade.cdUnidade "
        glbSQL += "     AND PPAOU1.cdDepartamento = PPADefinicaoProjAtividade.cdDepartamento "
        glbSQL += "     AND PPAOU1.dtAlteracao = ("
        glbSQL += "        SELECT MAX(dtAlteracao)"
        glbSQL += "        FROM PPAOrgaoUnidade PPAOU2 "
        glbSQL += "        WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = PPADefinicaoProjAtividade.cdOrgao "
        glbSQL += "        AND PPAOU2.cdUnidade = PPADefinicaoProjAtividade.cdUnidade "
        glbSQL += "        AND PPAOU2.cdDepartamento = PPADefinicaoProjAtividade.cdDepartamento "
        ' YEAR() compares only the year, so an entry dated anywhere within the exercise year still
        ' counts.
        glbSQL += "        AND YEAR(PPAOU2.dtAlteracao) <= PPADefinicaoProjAtividade.dtExercicio)"
        glbSQL += "     ) AS cdUGClassificacaoInstitucional"
        glbSQL += "  FROM ("
        glbSQL += "     SELECT DPA.cdChavePrimaria,"
        glbSQL += "        (CASE"
        glbSQL += "           WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND "
        ' Applies the same EspecificaAcumulada override as the revenue function: the latest
        ' matching legislative date for the key in @nrVersao, or else the group's MAX version
        ' date.
        glbSQL += "           dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) THEN"
        glbSQL += "              COALESCE((SELECT TOP 1 dtAlteracao"
        glbSQL += "              FROM PPADefinicaoProjAtividade PPADPASS"
        glbSQL += "              INNER JOIN PPAVersao PPAVSS ON (PPADPASS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPADPASS.nrVersao = PPAVSS.nrVersao)"
        glbSQL += "              WHERE PPADPASS.cdChavePrimaria = DPA.cdChavePrimaria "
        glbSQL += "                 AND PPADPASS.cdOrgao = DPA.cdOrgao "
        glbSQL += "                 AND PPADPASS.cdUnidade = DPA.cdUnidade "
        glbSQL += "                 AND PPADPASS.cdDepartamento = DPA.cdDepartamento "
        glbSQL += "                 AND PPADPASS.cdPrograma = DPA.cdPrograma "
        glbSQL += "                 AND PPADPASS.cdDestino = DPA.cdDestino "
        glbSQL += "                 AND PPADPASS.cdProjetoAtividade = DPA.cdProjetoAtividade "
        glbSQL += "                 AND PPADPASS.cdSubProjetoSubAtividade = DPA.cdSubProjetoSubAtividade "
        glbSQL += "                 AND PPADPASS.cdFuncao = DPA.cdFuncao "
        glbSQL += "                 AND PPADPASS.cdSubFuncao = DPA.cdSubFuncao "
        glbSQL += "                 AND PPADPASS.dtExercicio = DPA.dtExercicio "
        glbSQL += "                 AND ((PPAVSS.nrVersao <> @nrVersao "
        glbSQL += "                 AND PPADPASS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL += "                 OR (PPAVSS.nrVersao = @nrVersao "
        glbSQL += "                 AND PPADPASS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO'))) "
        glbSQL += "                 AND PPADPASS.cdChavePrimaria = @cdPPA "
        glbSQL += "                 AND PPADPASS.nrVersao = @nrVersao"
        glbSQL += "              ORDER BY dtAlteracao DESC), MAX(PPAV.dtAlteracao)) "
        glbSQL += "           ELSE"
        glbSQL += "              MAX(PPAV.dtAlteracao) "
        glbSQL += "        END) AS dtAlteracao,"
        glbSQL += "        DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, DPA.cdPrograma, DPA.cdDestino, "
        glbSQL += "        DPA.cdProjetoAtividade, DPA.cdSubProjetoSubAtividade, DPA.cdFuncao, DPA.cdSubFuncao, "
        glbSQL += "        DPA.dtExercicio "
        glbSQL += "     FROM PPADefinicaoProjAtividade DPA"
        glbSQL += "     INNER JOIN PPAVersao PPAV ON (DPA.cdChavePrimaria = PPAV.cdChavePrimaria AND DPA.nrVersao = PPAV.nrVersao)"
        glbSQL += "     WHERE DPA.cdchaveprimaria = @cdPPA"
        ' Unlike the revenue function, this query has no deduction filter. Every definition row of
        ' the PPA whose version passes FC_ValidaPosicaoPPA is grouped.
        glbSQL += "        AND dbo.FC_ValidaPosicaoPPA(PPAV.dtAlteracao, PPAV.idStatusPPA, PPAV.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, @TodasAprovadas, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += "     GROUP BY DPA.cdChavePrimaria, DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, "
        glbSQL += "        DPA.cdPrograma, DPA.cdDestino, "
        glbSQL += "        DPA.cdProjetoAtividade, DPA.cdSubProjetoSubAtividade, "
        glbSQL += "        DPA.cdFuncao, DPA.cdSubFuncao, "
        glbSQL += "        DPA.dtExercicio"
        glbSQL += "  ) FONTE"
        glbSQL += "  INNER JOIN PPADefinicaoProjAtividade ON (PPADefinicaoProjAtividade.cdChavePrimaria = FONTE.cdChavePrimaria "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdOrgao = FONTE.cdOrgao "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdUnidade = FONTE.cdUnidade "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdDepartamento = FONTE.cdDepartamento "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdPrograma = FONTE.cdPrograma "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdDestino = FONTE.cdDestino "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdFuncao = FONTE.cdFuncao "
        glbSQL += "     AND PPADefinicaoProjAtividade.cdSubFuncao = FONTE.cdSubFuncao "
        glbSQL += "     AND PPADefinicaoProjAtividade.dtExercicio = FONTE.dtExercicio)"
        ' Joining on FONTE.dtAlteracao restricts each key to the versions stamped with the chosen
        ' date. The DISTINCT in the outer SELECT collapses duplicate rows produced by these joins.
        glbSQL += "  INNER JOIN PPAVersao ON (PPADefinicaoProjAtividade.cdChavePrimaria = PPAVersao.cdChavePrimaria "
        glbSQL += "     AND PPADefinicaoProjAtividade.nrVersao = PPAVersao.nrVersao "
        glbSQL += "     AND PPAVersao.dtAlteracao = FONTE.dtAlteracao)"
        glbSQL += "  WHERE dbo.FC_ValidaCondicaoPPA(PPADefinicaoProjAtividade.idTipoRegistro, PPAVersao.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += " );"

        ' Returns True under the same rule as the other two installers; callers receive only this
        ' Boolean.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma)) = 0 Then
            bOK = True
        End If

        Return bOK
    End Function
 
#End Region

#Region " Classes auxiliares e estrutura de dados "

#End Region

End Module
