' Reads and writes fonte de recurso records through SQL built as strings and run on the global PPA
' and movement connections. The query builders return SQL text that other methods nest:
' ObterSQLFontesDeRecurso feeds ObterFontesdeRecursos and ObterSQLFonteRecursoTodosCampos, and the
' movement-or-usage union feeds ObterFontesDeRecursoMovimentadosOuUsadosNoPC. The instance flag
' glfObterApenasFontesAtivas is the only state kept between calls, and it must be set before the
' list SQL is built to change its filtering. Loaders fill caller-supplied collections or DTOs and
' report success as a Boolean, while GravarFontes writes and logs a container of rows one at a
' time.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class FonteRecursoDAO

    ''' <summary>
    ''' Defaults to True, so list queries carry the EXISTS filter until
    ''' AlteraFlagObterApenasFontesAtivas turns it off. The value lasts for the life of this DAO
    ''' instance and is read each time ObterSQLFontesDeRecurso builds its SQL.
    ''' </summary>
    Private glfObterApenasFontesAtivas As Boolean = True

    ''' <summary>
    ''' Asks for the next free value of the ID column of PPAFonteRecurso in the PPA database, the
    ''' same source GravarFontes uses when a row arrives with ID 0.
    ''' </summary>
    Function fugObterProximoCodigoFonteRecurso() As Integer

        fugObterProximoCodigoFonteRecurso = _
            fugRetornaProximoCodigoDisponivel("PPAFonteRecurso",
                                              "ID",
                                              enuBancoFinanceira.PPA)

    End Function

    ''' <summary>
    ''' Affects every later SQL build on this instance, including ObterFontesdeRecursos and
    ''' ObterSQLFonteRecursoTodosCampos, not only the next call.
    ''' </summary>
    Public Sub AlteraFlagObterApenasFontesAtivas(parObterApenasFontesAtivas As Boolean)
        glfObterApenasFontesAtivas = parObterApenasFontesAtivas
    End Sub

    ''' <summary>
    ''' Appends one FonteRecursoDTO per row (code, description, vigência) to the caller's collection
    ''' without clearing it first. The result is set to True after the loop, and on a failed load
    ''' the function returns without assigning a result. Id and cdFonteFormatada are left unset on
    ''' each DTO.
    ''' </summary>
    Public Function ObterFontesdeRecursos(parDtVigencia As Date, parFontesdeRecursos As Collection)
        Dim sccFontesdeRecursos = New clsContainer

        ' Runs the ordered list query on the PPA connection; an empty result still counts as
        ' success.
        If Not sccFontesdeRecursos.LoadFromSQL(ObterSQLFontesDeRecurso(parDtVigencia), glbDataBasePAODBC) Then
            GoTo EndFunction
        End If

        With sccFontesdeRecursos
            Do While Not .EOF
                Dim objFonte = New FonteRecursoDTO
                objFonte.cdFonte = .[get_FieldByName]("cdFonteRecurso").AsInteger
                objFonte.dsFonte = .[get_FieldByName]("dsFonteRecurso").AsString
                objFonte.dtVigencia = .[get_FieldByName]("dtVigencia").AsDate

                parFontesdeRecursos.Add(Item:=objFonte)
                .MoveNext()
            Loop
            ObterFontesdeRecursos = True
        End With
        Exit Function


EndFunction:
        sccFontesdeRecursos = Nothing
    End Function

    ''' <summary>
    ''' Wraps the unordered list query as a derived table and joins it back to PPAFONTERECURSO on
    ''' code and vigência to return every column of the matching rows. ORDER BY is switched off
    ''' because SQL Server rejects it inside a derived table without TOP.
    ''' </summary>
    Public Function ObterSQLFonteRecursoTodosCampos(parDtVigencia As Date) As String
        Return "SELECT PPAFONTE.* " & _
        String.Concat(" FROM ( ", ObterSQLFontesDeRecurso(parDtVigencia, parUsarOrderBy:=False), " ) T ") & _
        " JOIN PPAFONTERECURSO PPAFONTE " & _
        "   ON PPAFONTE.cdFonteRecurso = T.cdFonteRecurso " & _
        "  AND PPAFONTE.dtVigencia = T.dtVigencia "
    End Function

    ''' <summary>
    ''' Default overload: the list comes back ordered by cdFonteRecurso.
    ''' </summary>
    Public Function ObterSQLFontesDeRecurso(parDtVigencia As Date) As String
        Return ObterSQLFontesDeRecurso(parDtVigencia, True)
    End Function

    ''' <summary>
    ''' The UNION, not UNION ALL, merges the QueryFonteRecurso rows with the active rows of
    ''' FONTERECURSO_TODA_SITUACAO and drops rows that appear in both.
    ''' </summary>
    Public Function ObterSQLFontesDeRecurso(parDtVigencia As Date, parUsarOrderBy As Boolean) As String
        Dim daoDetalhamentoFonte As New DetalhamentoFonteDAO()
        Dim strSQL As String
        ' Database name for the vigência year. The last three characters of glbPrefixoSql are
        ' dropped, then the two-digit year, "_cpe" and the four-digit year are appended, so a date
        ' in 2024 yields the trimmed prefix followed by 24_cpe2024.
        Dim strExercicio As String = Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) & Right(CStr(parDtVigencia.Year), 2) & "_cpe" & CStr(parDtVigencia.Year)

        strSQL = "SELECT cdFonteRecurso                                                                             "
        strSQL = strSQL & "      ,dsFonteRecurso                                                                            "
        strSQL = strSQL & "      ,dtVigencia                                                                                "
        ' The first branch takes every row of QueryFonteRecurso. The situation, year and EXISTS
        ' filters that follow apply only to the second branch.
        strSQL = strSQL & " FROM " & strExercicio & ".dbo.QueryFonteRecurso                                             "
        strSQL = strSQL & " UNION                                                                                           "
        strSQL = strSQL & " SELECT fonteRecurso.cdFonteRecurso                                                              "
        strSQL = strSQL & "       ,fonteRecurso.dsFonteRecurso                                                              "
        strSQL = strSQL & "       ,fonteRecurso.dtVigencia                                                                  "
        strSQL = strSQL & " FROM " & strExercicio & ".dbo.FONTERECURSO_TODA_SITUACAO fonteRecurso                       "
        strSQL = strSQL & " WHERE fonteRecurso.idSituacao = " & enumSituacaoBPFonteRecurso.Ativo & "     "
        ' Keeps only rows whose dtVigencia is in the same calendar year as parDtVigencia; the day
        ' and month of the argument play no part.
        strSQL = strSQL & String.Format("  AND YEAR(dtVigencia) = {0}", parDtVigencia.Year)

        If glfObterApenasFontesAtivas Then
            ' The EXISTS fragment is appended to the second branch's WHERE, so it can refer to the
            ' fonteRecurso alias declared in that branch.
            strSQL = strSQL & " AND EXISTS (" & daoDetalhamentoFonte.ObterSQLExistsFonteMovimentadosOuUsados(False) & ") "
        End If

        ' ORDER BY follows the whole UNION and sorts the merged result.
        If parUsarOrderBy Then
            strSQL = strSQL & " ORDER BY cdFonteRecurso                                                                     "
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Looks the code up on the movement connection and copies Id, code and description from the
    ''' first row into the caller's DTO. When no row matches, the DTO is left as it was and the
    ''' result is still True. The result is False only when the query fails to load.
    ''' </summary>
    Public Function ObterFontedeRecurso(parCdFonteRecurso As Integer, parFonteRecursoDTO As FonteRecursoDTO) As Boolean
        Dim strSQL As New AutoStringBuilder
        Dim sccFonteRecurso = New clsContainer

        strSQL = "SELECT ID, cdFonteRecurso "
        strSQL &= "      ,dsFonteRecurso"
        strSQL &= " FROM QueryFonteRecurso"
        ' The integer code is concatenated as a number, so it needs no quoting.
        strSQL &= " WHERE cdFonteRecurso = " & parCdFonteRecurso

        If Not sccFonteRecurso.LoadFromSQL(CStr(strSQL), glbDatabaseMvtoODBC) Then
            ObterFontedeRecurso = False
            GoTo EndFunction
        End If

        ' Only the first row is read, even if several rows share the code.
        If Not sccFonteRecurso.EOF Then
            parFonteRecursoDTO.Id = sccFonteRecurso.[get_FieldByName]("id").AsInteger
            parFonteRecursoDTO.cdFonte = sccFonteRecurso.[get_FieldByName]("cdFonteRecurso").AsInteger
            parFonteRecursoDTO.dsFonte = sccFonteRecurso.[get_FieldByName]("dsFonteRecurso").AsString

        End If

        ObterFontedeRecurso = True

EndFunction:

    End Function

    ''' <summary>
    ''' Returns the ID of the PPAFonteRecurso row for one code and one exact vigência date, read as
    ''' an integer by supValorSQL from the PPA database.
    ''' </summary>
    Public Function ObterIdFontedeRecurso(parCdFonteRecurso As Integer, parDataVigencia As Date) As Integer
        Dim strSQL As New AutoStringBuilder

        strSQL = "SELECT ID FROM PPAFonteRecurso "
        strSQL &= " WHERE cdFonteRecurso = " & parCdFonteRecurso
        ' The date enters through its ToString text, so its format follows the current culture
        ' before funSQLAjustaDataHora_SQLSemConversao turns it into SQL.
        strSQL &= "   AND dtVigencia = " & funSQLAjustaDataHora_SQLSemConversao(parDataVigencia.ToString)
        ObterIdFontedeRecurso = supValorSQL(CStr(strSQL), giINTEGER, glbDataBasePAODBC, "ID")

    End Function

    ''' <summary>
    ''' Collects each distinct non-null cdFonteRecurso that appears in any movement or usage table
    ''' of the current exercise. It adds one FonteRecursoDetalhadaDTO per code, with cdAplicacao
    ''' left empty. The result is True after the loop even when nothing is found, and False when the
    ''' query fails.
    ''' </summary>
    Public Function ObterFontesDeRecursoMovimentadosOuUsadosNoPC(parFontesDetalhadas As Collection) As Boolean
        Dim strSQL As String = ""
        Dim sccFontesPC = New clsContainer

        strSQL &= " SELECT M.cdFonteRecurso "
        ' The inner union uses UNION ALL and repeats codes across tables, so the outer GROUP BY
        ' collapses them. IS NOT NULL removes the nulls the unfiltered branches can return.
        strSQL &= String.Format("  FROM ({0}) M ", ObterFontesDeRecursoMovimentadosOuUsadosNoPCsql())
        strSQL &= "   WHERE M.cdFonteRecurso IS NOT NULL "
        strSQL &= "  GROUP BY M.cdFonteRecurso "

        If Not sccFontesPC.LoadFromSQL(strSQL, glbDatabaseMvtoODBC) Then
            GoTo EndFunction
        End If

        With sccFontesPC
            Do While Not .EOF
                Dim objFonteSQL = New FonteRecursoDetalhadaDTO

                objFonteSQL.cdFonteRecurso = .[get_FieldByName]("cdFonteRecurso").AsInteger

                parFontesDetalhadas.Add(Item:=objFonteSQL)
                .MoveNext()
            Loop
            ObterFontesDeRecursoMovimentadosOuUsadosNoPC = True
        End With
        Exit Function

EndFunction:
        sccFontesPC = Nothing
        ObterFontesDeRecursoMovimentadosOuUsadosNoPC = False
    End Function

    ''' <summary>
    ''' Non-detailed form of the movement-or-usage union, selecting only cdFonteRecurso.
    ''' </summary>
    Public Function ObterFontesDeRecursoMovimentadosOuUsadosNoPCsql() As String
        Return _
            ObterSQLFonteDetalhamentosMovimentadosOuUsados(False)
    End Function

    ''' <summary>
    ''' Builds a UNION ALL of six grouped SELECTs over QueryContaContabil, MovimentoCC_TCE, Empenho,
    ''' Receita and Despesa of the current exercise database and over PPADIVIDAFUNDADA. With
    ''' parUsaDetalhamento, each branch returns code and cdAplicacao pairs instead of codes alone.
    ''' </summary>
    Public Function ObterSQLFonteDetalhamentosMovimentadosOuUsados(parUsaDetalhamento As Boolean) As String
        Dim campos As String = "cdFonteRecurso"
        Dim filto As String = "cdFonteRecurso IS NOT NULL"

        If parUsaDetalhamento Then
            campos &= ", cdAplicacao"
            filto &= " AND cdAplicacao IS NOT NULL"
        End If

        ' The exercise database name joins glbPrefixoSql, "CPE" and glbExercicio, unlike
        ' ObterSQLFontesDeRecurso, which derives it from a date. The funded-debt branch uses
        ' glbPrefixoPPA with the ppa database instead.
        Dim exercicio = glbPrefixoSql & "CPE" & glbExercicio & ".dbo."

        ' Only the PPADIVIDAFUNDADA branch applies the null filter. The other five branches can
        ' return null codes, which ObterFontesDeRecursoMovimentadosOuUsadosNoPC removes afterward.
        Return "" _
             & String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}QueryContaContabil CC   ", exercicio) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}MovimentoCC_TCE MVCC    ", exercicio) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}Empenho E               ", exercicio) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}Receita R               ", exercicio) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}Despesa D               ", exercicio) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}ppa.dbo.PPADIVIDAFUNDADA DF ", glbPrefixoPPA) & _
             String.Format("  WHERE {0}                                 ", filto) & _
             String.Format("  GROUP BY {0}                             ", campos)

    End Function

    ''' <summary>
    ''' Has the same six-branch shape as ObterSQLFonteDetalhamentosMovimentadosOuUsados, but every
    ''' branch is correlated to an outer query. The text therefore only works where that outer query
    ''' defines the alias fonteRecurso, or codigoAplicacao in detailed mode. Without detail, the
    ''' Despesa branch reads WHERE D.cdFonteRecurso = fonteRecurso.cdFonteRecurso.
    ''' </summary>
    Public Function ObterSQLExistsFonteMovimentadosOuUsados(parUsaDetalhamento As Boolean) As String
        Dim campos As String = "cdFonteRecurso"
        Dim filto As String = "cdFonteRecurso IS NOT NULL"
        Dim juncao As String = ".cdFonteRecurso = fonteRecurso.cdFonteRecurso"

        If parUsaDetalhamento Then
            campos &= ", cdAplicacao"
            filto &= " AND cdAplicacao IS NOT NULL"
            ' In detailed mode the correlation is replaced, not extended: branches match only on
            ' the aplicação id, while the column list and the funded-debt filter still include
            ' cdFonteRecurso.
            juncao = ".cdAplicacao = codigoAplicacao.idcodigoAplicacao"
        End If

        Dim exercicio = glbPrefixoSql & "CPE" & glbExercicio & ".dbo."

        Return "" _
             & String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}QueryContaContabil CC   ", exercicio) & _
             String.Format("  WHERE CC{0}                   ", juncao) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}MovimentoCC_TCE MVCC    ", exercicio) & _
             String.Format("  WHERE MVCC{0}                 ", juncao) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}Empenho E               ", exercicio) & _
             String.Format("  WHERE E{0}                    ", juncao) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}Receita R               ", exercicio) & _
             String.Format("  WHERE R{0}                    ", juncao) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}Despesa D               ", exercicio) & _
             String.Format("  WHERE D{0}                    ", juncao) & _
             String.Format("  GROUP BY {0}                             ", campos) & _
             "   UNION ALL                                        " & _
             String.Format(" SELECT {0}                                ", campos) & _
             String.Format("   FROM {0}ppa.dbo.PPADIVIDAFUNDADA DF ", glbPrefixoPPA) & _
             String.Format("  WHERE {0}                                 ", filto) & _
             String.Format("    AND DF{0}                   ", juncao) & _
             String.Format("  GROUP BY {0}                             ", campos)

    End Function

    Function funUltimaVigenciaFonteRecurso(parFonteRecurso As Long, parDataVigencia As Date) As Boolean

        'Retorna True em caso de ser a última vigência

        Dim rst As DAORecordset

        ' Searches for any PPAFONTERECURSO row of the same code whose vigência differs from the
        ' given date, so True means the given date is the code's only vigência. For example, a
        ' code with vigências 01/01/2023 and 01/01/2024, asked about 01/01/2024, finds the 2023
        ' row and returns False. A failed query also yields False.
        If Not supConsultaSQL("" _
                              & "SELECT TOP 1 1" _
                              & " FROM PPAFONTERECURSO" _
                              & " WHERE cdFonteRecurso = " & funSQLAjustaNumerico(parFonteRecurso) _
                              & " AND dtVigencia <> " & funSQLAjustaData_SQLSemConversao(parDataVigencia), 0, glbDataBasePAODBC, rst) Then
            funUltimaVigenciaFonteRecurso = False
        Else
            funUltimaVigenciaFonteRecurso = rst.EOF
        End If

    End Function

    ''' <summary>
    ''' Reads idSituacao from the code's latest vigência on or before the given date and treats 0 as
    ''' active. With vigências 01/01/2023 (situation 1) and 01/01/2024 (situation 0), a date of
    ''' 15/06/2024 picks the 2024 row and returns True, while 15/06/2023 picks the 2023 row and
    ''' returns False.
    ''' </summary>
    Function funFonteRecursoAtiva(parFonteRecurso As Long, parDataVigencia As Date) As Boolean
        Dim mdlVar_Situacao = supValorSQL("" _
                        & "SELECT fonte.idSituacao" _
                        & " FROM PPAFONTERECURSO fonte" _
                        & " WHERE fonte.cdFonteRecurso = " & funSQLAjustaNumerico(parFonteRecurso) _
                        & " AND fonte.dtVigencia = (SELECT MAX(vigencia2.dtVigencia) " _
                        & "                         FROM PPAFONTERECURSO vigencia2 " _
                        & "                         WHERE vigencia2.cdFonteRecurso = fonte.cdFonteRecurso " _
                        & "                           AND vigencia2.dtVigencia <= " & funSQLAjustaData_SQLSemConversao(parDataVigencia) & ")", giINTEGER, glbDataBasePAODBC, "idSituacao")

        funFonteRecursoAtiva = (mdlVar_Situacao = 0)
    End Function

    ''' <summary>
    ''' Lists the codes, with their aplicações, that are used in Despesa or Receita and have no
    ''' related destination in DATAVIEW_Fonte_Destinacao_Relacionada. The LEFT JOIN plus the IS NULL
    ''' test on FDR.ID_FONTE_DESTINACAO keeps only unmatched combinations. The inner JOIN drops
    ''' codes missing from QueryFonteRecurso. The query names no database, so it runs in whatever
    ''' database the caller's connection uses.
    ''' </summary>
    Public Function funObterSQLFonteRecursoSemRelacionamentoReceitaDespesa(parDataVigencia As Date) As String
        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Dim join As String

        ' In Fundeb mode, rows are grouped by code only, cdAplicacao comes back as NULL, and a
        ' related destination must carry CD_APLICACAO -1.
        If glbidUtilizaAplicacao = enuidAplicacao.Fundeb Then
            sqlSelect = "SELECT FR.cdFonteRecurso, NULL cdAplicacao, QFR.dsFonteRecurso dsDescricao"
            sqlGroupBy = "cdFonteRecurso"
            join = "       JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = FR.cdFonteRecurso "
            join &= " LEFT JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = FR.cdFonteRecurso "
            join &= "                                                    AND FDR.CD_APLICACAO = -1 "
            join &= String.Format("                                                   AND {0} BETWEEN FDR.DATA_INICIO_FONTE_DESTINACAO AND FDR.DATA_FINAL_FONTE_DESTINACAO ", funSQLAjustaData_SQLSemConversao(parDataVigencia))
            join &= String.Format("                                                   AND {0} BETWEEN FDR.DATA_INICIO_RELACIONAMENTO AND FDR.DATA_FINAL_RELACIONAMENTO ", funSQLAjustaData_SQLSemConversao(parDataVigencia))
        Else
            ' Otherwise the stored cdAplicacao is looked up in CodigoAplicacao by id. A missing
            ' aplicação becomes 0 both in the output and in the FDR match, and the description
            ' falls back to the fonte's own.
            sqlSelect = "SELECT FR.cdFonteRecurso, ISNULL(CA.cdAplicacao, 0) cdAplicacao, ISNULL(CA.nmAplicacao, QFR.dsFonteRecurso) dsDescricao "
            sqlGroupBy = "cdFonteRecurso, cdAplicacao"
            join = "       JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = FR.cdFonteRecurso "
            join &= " LEFT JOIN CodigoAplicacao CA ON CA.idCodigoAplicacao = FR.cdAplicacao "
            join &= " LEFT JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = FR.cdFonteRecurso "
            join &= "                                                    AND FDR.CD_APLICACAO = ISNULL(CA.cdAplicacao, 0) "
            join &= String.Format("                                                   AND {0} BETWEEN FDR.DATA_INICIO_FONTE_DESTINACAO AND FDR.DATA_FINAL_FONTE_DESTINACAO ", funSQLAjustaData_SQLSemConversao(parDataVigencia))
            join &= String.Format("                                                   AND {0} BETWEEN FDR.DATA_INICIO_RELACIONAMENTO AND FDR.DATA_FINAL_RELACIONAMENTO ", funSQLAjustaData_SQLSemConversao(parDataVigencia))
        End If

        ' Despesa and Receita rows are merged with UNION ALL and grouped, so each code, or code
        ' and aplicação pair, appears once before the joins. A destination counts as related only
        ' when the date lies inside both its fonte-destination period and its relationship period.
        Return sqlSelect &
            String.Format(" FROM ( SELECT {0} ", sqlGroupBy) &
            String.Format("          FROM ( SELECT {0} ", sqlGroupBy) &
            "                    FROM Despesa " &
            "                   UNION ALL " &
            String.Format("                 SELECT {0} ", sqlGroupBy) &
            "                    FROM Receita ) a " &
            String.Format("        GROUP BY {0} ) FR ", sqlGroupBy) &
            join &
            "  WHERE FDR.ID_FONTE_DESTINACAO IS NULL " &
            String.Format(" ORDER BY {0} ", sqlGroupBy)
    End Function

    ''' <summary>
    ''' Writes each record of parContainerFontes to PPAFonteRecurso with the enuUpdateInsert service
    ''' keyed by cdFonteRecurso and dtVigencia, one row per Executar call, and logs each successful
    ''' write. Returns True once all rows are written and logged, including for an empty container.
    ''' A write failure sets parMensagem and stops; a log failure returns False without a message.
    ''' Rows already written are not undone here.
    ''' </summary>
    Public Function GravarFontes(parContainerFontes As clsContainer, ByRef parMensagem As String) As Boolean

        Dim sccFonteRecurso As New clsContainerDB

        sccFonteRecurso.Inicializar("PPAFonteRecurso", [enum]:=enuBancoFinanceira.PPA)
        sccFonteRecurso.CamposChave = "cdFonteRecurso,dtVigencia"
        sccFonteRecurso.Servico = enumContainerDBServico.enuUpdateInsert

        With parContainerFontes

            ' Starts from the first record whatever the caller's position; on success the
            ' container is left at EOF.
            .MoveFirst()
            If Not .EOF Then
                Do While Not .EOF
                    ' Clearing the buffer before each insert keeps exactly one row in the DB
                    ' container, so each Executar writes only the current record.
                    sccFonteRecurso.Data.DeleteAll()
                    sccFonteRecurso.Data.Insert()
                    sccFonteRecurso.Data.LoadRecordFromContainer(parContainerFontes)

                    ' A record with ID 0 gets the next free ID from PPAFonteRecurso, while a
                    ' record that already carries an ID keeps it.
                    If sccFonteRecurso.Data.[get_FieldByName]("ID").AsInteger = 0 Then
                        sccFonteRecurso.Data.[get_FieldByName]("ID").AsInteger = fugRetornaProximoCodigoDisponivel("PPAFonteRecurso",
                                                                                                                    "ID",
                                                                                                                    enuBancoFinanceira.PPA)
                    End If

                    If Not sccFonteRecurso.Executar Then
                        parMensagem = "Erro ao gravar as Fontes de Recurso"
                        GravarFontes = False
                        Exit Function
                    Else
                        ' The log's function and service texts are stored in globals and passed to
                        ' funIncluiLog; they stay set after this method returns.
                        glbFuncao = "Fonte De Recursos"
                        glbServico = " Criação de Nova Vigência para Relacionamentos TC"

                        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico) Then
                            GravarFontes = False
                            GoTo EndFunction
                        End If
                    End If

                    .MoveNext()
                Loop
            End If

        End With

        GravarFontes = True
EndFunction:
    End Function


End Class
