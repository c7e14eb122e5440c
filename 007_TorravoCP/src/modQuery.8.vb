' Recreates two SQL Server user-defined functions in the database addressed by glbDataBasePA. Each
' routine first drops the existing function and ignores whether that works. It then builds the
' CREATE FUNCTION text in the shared global glbSQL, runs it through supCreateRecordset, and
' returns True only if the create call succeeds. FC_BuscaVersaoLDO is a scalar function that turns
' a data position code into a PPAVersao version number. FC_LDOEstimativaReceita is an inline table
' function that returns LDOEstimativaReceita rows tied to one chosen change date per revenue key.
' Both routines overwrite glbSQL, so each statement must run before another routine reuses it.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports SULibrary
Imports SUControls

Partial Public Module modQuery

    Private Function fun_FC_BuscaVersaoLDO() As Boolean

        ' The return value starts as False, so the early exit after a failed create reports
        ' failure.
        fun_FC_BuscaVersaoLDO = False

        glbSQL = "DROP FUNCTION FC_BuscaVersaoLDO"

        ' The empty If discards the result, so a failed drop, for instance when the function does
        ' not exist yet, does not stop the CREATE below.
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_BuscaVersaoLDO("
        glbSQL += "  @dtAnoReferencia INTEGER,"
        glbSQL += "  @nrVersao INTEGER,"
        glbSQL += "  @cdPosicaoDados INTEGER,"
        glbSQL += "  @TodasAprovadas BIT,"
        glbSQL += "  @idStatusPPA Integer"
        glbSQL += "  )"
        glbSQL += " RETURNS Integer"
        glbSQL += " AS"
        glbSQL += " BEGIN"
        glbSQL += "  DECLARE @Versao INTEGER;"
        glbSQL += " "
        ' Inicial yields 1 regardless of @nrVersao and without reading PPAVersao.
        glbSQL += "  IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Inicial')"
        glbSQL += "     SET @Versao = 1;"
        glbSQL += " "
        ' Especifica returns the caller's @nrVersao unchecked, so a version number with no
        ' PPAVersao row still comes back as given.
        glbSQL += "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Especifica')"
        glbSQL += "     SET @Versao = @nrVersao;"
        glbSQL += " "
        ' Atualizada finds the latest dtAlteracao among the year's versions whose status is in
        ' FC_InStatusAL(@TodasAprovadas), then the highest nrVersao carrying that date under the
        ' same filters. For example, if versions 2 and 3 share the latest qualifying date and
        ' version 5 has an earlier one, the result is 3.
        glbSQL += "  ELSE IF @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada')"
        glbSQL += "     SET @Versao = ("
        glbSQL += "     SELECT MAX(nrVersao) "
        glbSQL += "     FROM PPAVersao"
        glbSQL += "     WHERE dtAlteracao = ("
        glbSQL += "        SELECT MAX(dtAlteracao) "
        glbSQL += "        FROM PPAVersao "
        glbSQL += "        WHERE dtAnoReferencia = @dtAnoReferencia "
        glbSQL += "        AND idStatusPPA IN ("
        glbSQL += "           SELECT * FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL += "     AND dtAnoReferencia = @dtAnoReferencia AND idStatusPPA IN (SELECT * FROM FC_InStatusAL(@TodasAprovadas)));"
        glbSQL += " "
        ' This branch uses IN, so either of the two descriptions selects it. Status is limited to
        ' the three named entries of DATAVIEW_STATUS_ALTERACAO_LEGAL instead of FC_InStatusAL, and
        ' @TodasAprovadas plays no part.
        glbSQL += "  ELSE IF @cdPosicaoDados IN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao IN ('EspecificaAcumulada', 'AtualizadaEspecial'))"
        glbSQL += "     SET @Versao = ("
        glbSQL += "     SELECT MAX(nrVersao) "
        glbSQL += "     FROM PPAVersao"
        glbSQL += "     WHERE dtAlteracao = ("
        glbSQL += "        SELECT MAX(dtAlteracao) "
        glbSQL += "        FROM PPAVersao"
        glbSQL += "        WHERE dtAnoReferencia = @dtAnoReferencia " & " AND idStatusPPA IN ("
        glbSQL += "           SELECT cdStatus "
        glbSQL += "           FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "           WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO'))"
        ' When @idStatusPPA is one of those three statuses, the CASE pins nrVersao to @nrVersao.
        ' The result is then @nrVersao if that version exists for the year with a listed status,
        ' and NULL otherwise. For any other status, the CASE compares nrVersao with itself, and
        ' the branch behaves like Atualizada with the fixed status list.
        glbSQL += "        AND nrVersao = (CASE WHEN @idStatusPPA IN ("
        glbSQL += "           SELECT cdStatus "
        glbSQL += "           FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "           WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO')) "
        glbSQL += "        THEN @nrVersao ELSE nrVersao END))"
        ' The outer filters repeat the inner ones, so the chosen nrVersao both carries the maximum
        ' date and satisfies the same year, status and version rules.
        glbSQL += "     AND dtAnoReferencia = @dtAnoReferencia AND idStatusPPA IN ("
        glbSQL += "        SELECT cdStatus "
        glbSQL += "        FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "        WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO'))"
        glbSQL += "     AND nrVersao = (CASE WHEN @idStatusPPA IN ("
        glbSQL += "        SELECT cdStatus "
        glbSQL += "        FROM DATAVIEW_STATUS_ALTERACAO_LEGAL "
        glbSQL += "        WHERE dsStatus IN ('APROVADAS', 'EM_PROCESSO_DE_INCLUSAO_EMENDAS', 'EM_PROCESSO_DE_REVISAO')) "
        glbSQL += "     THEN @nrVersao ELSE nrVersao END));"
        glbSQL += " "
        ' If @cdPosicaoDados matches none of the branches, @Versao is never set and the function
        ' returns NULL.
        glbSQL += "  RETURN(@Versao)"
        glbSQL += " End"

        ' If this create fails after a successful drop, the database is left without the function
        ' and the routine returns False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
            Exit Function
        End If

        fun_FC_BuscaVersaoLDO = True

    End Function
    Private Function fun_FC_LDOEstimativaReceita() As Boolean

        fun_FC_LDOEstimativaReceita = False

        ' Same drop-then-create sequence as fun_FC_BuscaVersaoLDO, with the drop result again
        ' ignored.
        glbSQL = "DROP FUNCTION FC_LDOEstimativaReceita"

        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_LDOEstimativaReceita("
        glbSQL += "    @cdPPA INTEGER,"
        glbSQL += "      @dtAnoReferencia INTEGER,"
        glbSQL += "      @nrVersao INTEGER,"
        glbSQL += "      @cdPosicaoDados INTEGER"
        glbSQL += " )"
        ' RETURNS TABLE with AS RETURN makes this an inline table function whose single SELECT is
        ' expanded into the caller's query.
        glbSQL += " RETURNS TABLE"
        glbSQL += " AS RETURN "
        glbSQL += " ("
        glbSQL += " Select"
        glbSQL += " Origem.*"
        glbSQL += " FROM       LDOEstimativaReceita Origem"
        glbSQL += " INNER JOIN (SELECT"
        glbSQL += "        LDOEstimativaReceita.*"
        glbSQL += "        FROM       (SELECT"
        glbSQL += "                 ER.dtAnoReferencia,"
        ' The dtAlteracao for each key depends on the position. Only for EspecificaAcumulada, and
        ' only when dbo.FC_idStatusPPA(@cdPPA, @nrVersao) falls outside 1, 3 and 1300, is a
        ' specific approved record looked up; @cdPPA is used nowhere else.
        glbSQL += "                 CASE WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND "
        glbSQL += "                dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) Then"
        glbSQL += "                              COALESCE ("
        ' The subquery takes the dtAlteracao of the version-@nrVersao record for the same key
        ' whose idTipoRegistro is the APROVADO_LEGISLATIVO code, restricted to deduction type 0
        ' and @DtAnoReferencia.
        glbSQL += "                    (SELECT dtAlteracao FROM LDOEstimativaReceita LDOERSS INNER JOIN PPAVersao PPAVSS "
        glbSQL += "                          ON LDOERSS.dtAnoReferencia = PPAVSS.dtAnoReferencia AND LDOERSS.nrVersao = PPAVSS.nrVersao"
        glbSQL += "                       Where LDOERSS.dtAnoReferencia = ER.dtAnoReferencia "
        glbSQL += "                       AND LDOERSS.dtAnoExercicio = ER.dtAnoExercicio "
        glbSQL += "                       AND LDOERSS.cdUnidadeGestora = ER.cdUnidadeGestora "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel1 = ER.cdCategoriaNivel1 "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel2 = ER.cdCategoriaNivel2 "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel3 = ER.cdCategoriaNivel3 "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel4 = ER.cdCategoriaNivel4 "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel5 = ER.cdCategoriaNivel5 "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel6 = ER.cdCategoriaNivel6 "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel7 = ER.cdCategoriaNivel7 "
        glbSQL += "                       AND LDOERSS.cdCategoriaNivel8 = ER.cdCategoriaNivel8 "
        glbSQL += "                       AND LDOERSS.cdFonteRecurso = ER.cdFonteRecurso "
        glbSQL += "                       AND LDOERSS.idTipoDeducao = 0 "
        glbSQL += "                       AND ((PPAVSS.nrVersao <> @nrVersao"
        glbSQL += "                       AND LDOERSS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL += "                       OR (PPAVSS.nrVersao = @nrVersao "
        glbSQL += "                       AND LDOERSS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO')))"
        glbSQL += "                       AND LDOERSS.dtAnoReferencia = @DtAnoReferencia "
        glbSQL += "                       AND LDOERSS.nrVersao = @nrVersao ),"
        ' COALESCE falls back to the group's MAX date when no such record exists, so every key
        ' still gets a date.
        glbSQL += "                       MAX ( PPAV.dtAlteracao )) "
        glbSQL += "                 Else"
        ' Because the WHERE below keeps only versions carrying one date, this MAX always equals
        ' that date.
        glbSQL += "                       MAX(PPAV.dtAlteracao) "
        glbSQL += "                 END AS  dtAlteracao,"
        glbSQL += "                 ER.dtAnoExercicio,"
        glbSQL += "                 ER.cdUnidadeGestora,"
        glbSQL += "                 ER.cdCategoriaNivel1,"
        glbSQL += "                 ER.cdCategoriaNivel2,"
        glbSQL += "                 ER.cdCategoriaNivel3,"
        glbSQL += "                 ER.cdCategoriaNivel4,"
        glbSQL += "                 ER.cdCategoriaNivel5,"
        glbSQL += "                 ER.cdCategoriaNivel6,"
        glbSQL += "                 ER.cdCategoriaNivel7,"
        glbSQL += "                 ER.cdCategoriaNivel8,"
        glbSQL += "                 ER.cdFonteRecurso,"
        glbSQL += "                 ER.idTipoDeducao"
        glbSQL += "                 FROM       LDOEstimativaReceita ER"
        glbSQL += "                 INNER JOIN PPAVersao PPAV"
        glbSQL += "                       ON ER.dtAnoReferencia = PPAV.dtAnoReferencia"
        glbSQL += "                          AND ER.nrVersao = PPAV.nrVersao"
        glbSQL += "                 WHERE"
        glbSQL += "                 ER.dtAnoReferencia = @dtAnoReferencia"
        ' Rows are limited to versions whose dtAlteracao equals the latest change date of version
        ' 1 for the year. For example, if version 1's latest date is D and versions 1 and 4 both
        ' carry D, rows from both versions feed the groups.
        glbSQL += "                 AND PPAV.dtAlteracao = (SELECT"
        glbSQL += "                                   MAX (dtAlteracao)"
        glbSQL += "                                   FROM   PPAversao"
        glbSQL += "                                   WHERE  PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL += "                                   AND    PPAVersao.nrVersao = 1)"
        glbSQL += "                 AND ER.idTipoDeducao = 0"
        ' Grouping yields one FONTE row per year, exercise year, unit, eight category levels and
        ' resource source, since idTipoDeducao is fixed at 0.
        glbSQL += "                 GROUP      BY"
        glbSQL += "                 ER.dtAnoReferencia,"
        glbSQL += "                 ER.dtAnoExercicio,"
        glbSQL += "                 ER.cdUnidadeGestora,"
        glbSQL += "                 ER.cdCategoriaNivel1,"
        glbSQL += "                 ER.cdCategoriaNivel2,"
        glbSQL += "                 ER.cdCategoriaNivel3,"
        glbSQL += "                 ER.cdCategoriaNivel4,"
        glbSQL += "                 ER.cdCategoriaNivel5,"
        glbSQL += "                 ER.cdCategoriaNivel6,"
        glbSQL += "                 ER.cdCategoriaNivel7,"
        glbSQL += "                 ER.cdCategoriaNivel8,"
        glbSQL += "                 ER.cdFonteRecurso,"
        glbSQL += "                 ER.idTipoDeducao) FONTE"
        ' FONTE is joined back to the detail rows of the same key, so each key's chosen date
        ' decides which versions' records remain.
        glbSQL += "        INNER JOIN LDOEstimativaReceita"
        glbSQL += "              ON LDOEstimativaReceita.dtAnoReferencia = FONTE.dtAnoReferencia"
        glbSQL += "                 AND LDOEstimativaReceita.dtAnoExercicio = FONTE.dtAnoExercicio"
        glbSQL += "                 AND LDOEstimativaReceita.cdUnidadeGestora = FONTE.cdUnidadeGestora"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel1 = FONTE.cdCategoriaNivel1"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel2 = FONTE.cdCategoriaNivel2"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel3 = FONTE.cdCategoriaNivel3"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel4 = FONTE.cdCategoriaNivel4"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel5 = FONTE.cdCategoriaNivel5"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel6 = FONTE.cdCategoriaNivel6"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel7 = FONTE.cdCategoriaNivel7"
        glbSQL += "                 AND LDOEstimativaReceita.cdCategoriaNivel8 = FONTE.cdCategoriaNivel8"
        glbSQL += "                 AND LDOEstimativaReceita.cdFonteRecurso = FONTE.cdFonteRecurso"
        glbSQL += "                 AND LDOEstimativaReceita.idTipoDeducao = 0"
        glbSQL += "        INNER JOIN PPAVersao"
        glbSQL += "              ON LDOEstimativaReceita.dtAnoReferencia = PPAVersao.dtAnoReferencia"
        glbSQL += "                 AND LDOEstimativaReceita.nrVersao = PPAVersao.nrVersao"
        ' Matching PPAVersao on FONTE.dtAlteracao keeps only records whose version carries the
        ' chosen date; a key whose date belongs to no version drops out.
        glbSQL += "                 AND PPAVersao.dtAlteracao = FONTE.dtAlteracao"
        glbSQL += "        WHERE"
        ' Only records with idTipoRegistro 5 form Consulta, and through the final join the result
        ' inherits that restriction.
        glbSQL += "        LDOEstimativaReceita.idTipoRegistro = 5) Consulta"
        ' The outer join returns full Origem rows that match a Consulta row on year, version, key
        ' and idTipoRegistro. idTipoDeducao is not part of this join, so Origem rows of any
        ' deduction type sharing those values are returned. An Origem row can appear once per
        ' matching Consulta row.
        glbSQL += "     ON Consulta.dtAnoReferencia = Origem.dtAnoReferencia"
        glbSQL += "        AND Consulta.nrVersao = Origem.nrVersao"
        glbSQL += "        AND Consulta.dtAnoExercicio = Origem.dtAnoExercicio"
        glbSQL += "        AND Consulta.cdUnidadeGestora = Origem.cdUnidadeGestora"
        glbSQL += "        AND Consulta.cdCategoriaNivel1 = Origem.cdCategoriaNivel1"
        glbSQL += "        AND Consulta.cdCategoriaNivel2 = Origem.cdCategoriaNivel2"
        glbSQL += "        AND Consulta.cdCategoriaNivel3 = Origem.cdCategoriaNivel3"
        glbSQL += "        AND Consulta.cdCategoriaNivel4 = Origem.cdCategoriaNivel4"
        glbSQL += "        AND Consulta.cdCategoriaNivel5 = Origem.cdCategoriaNivel5"
        glbSQL += "        AND Consulta.cdCategoriaNivel6 = Origem.cdCategoriaNivel6"
        glbSQL += "        AND Consulta.cdCategoriaNivel7 = Origem.cdCategoriaNivel7"
        glbSQL += "        AND Consulta.cdCategoriaNivel8 = Origem.cdCategoriaNivel8"
        glbSQL += "        AND Consulta.cdFonteRecurso = Origem.cdFonteRecurso"
        glbSQL += "        AND Consulta.idTipoRegistro = Origem.idTipoRegistro "
        glbSQL += " "
        glbSQL += " );"

        ' Creates the table function; on failure the routine returns False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
            Exit Function
        End If

        fun_FC_LDOEstimativaReceita = True

    End Function

End Module
